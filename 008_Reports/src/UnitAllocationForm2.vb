' Lets a user allocate units to one booking in one of three modes, 1, 2 or 3, which the check-in,
' reservation and booking buttons switch between. The caller fills the form's state through the
' Set methods. Load then builds a RateImporter from that state, fills the building, floor, unit
' type and plan lookups, and loads two grids: units that can be allocated, and units already held
' for the booking. Edits in the available grid go through controls laid over the clicked cell, and
' their results are written back into that row's cells. OK either passes the available grid to
' RateImporter or processes the checked held rows, and then refreshes TapeChartForm. The
' value-change handlers share the blnLoading flag and return at once while it is False, so code
' that sets a control's value itself clears the flag first and restores it afterwards.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIA.Controls

Public Class UnitAllocationForm2
    '******** Declaration ********
    Private pstrProgName As String = Resources2.StringTable.GetString2(150196)
    ''' <summary>
    ''' Created in Load before LoadReferenceData runs, because LoadAvailableUnit in mode 3 already
    ''' calls CalculateRemainingRooms on it. It also does the final remaining-room check in
    ''' CheckGridValue and the saving in ButtonOK_Click. The close button sets it to Nothing.
    ''' </summary>
    Private _objRateManagement As RateImporter
    Private pintBookingID As Integer
    Private pdtmInDate As DateTime
    Private pdtmOutDate As DateTime
    Private pdtmInDateTime As DateTime
    Private pdtmOutDateTime As DateTime
    ''' <summary>
    ''' Initial number of nights, and also the largest value nduNoOfDays allows, so the user can
    ''' shorten the stay but not lengthen it.
    ''' </summary>
    Private pintNoOfDays As Integer
    ''' <summary>
    ''' True once Load has finished, and while no code is setting a control itself. The handlers
    ''' that test it exit when it is False, so the value is the reverse of what the name suggests.
    ''' </summary>
    Private blnLoading As Boolean
    ''' <summary>
    ''' Current mode: 1, 2 or 3. It comes from SetMode and is replaced by the mode buttons, and it
    ''' selects the queries, columns, titles and checks throughout the form.
    ''' </summary>
    Private pintCheckType As Integer
    ''' <summary>
    ''' Set to -1 while a row click updates a header check box, so the box's CheckedChanged handler
    ''' does not push that state to every row; 0 otherwise.
    ''' </summary>
    Private intSetChk As Integer
    Private pstrRemark As String
    Private pintGuestCount As Integer
    Private pintExtraCount As Integer
    Private pdblDiscount As Double
    Private pshtPaymentTerm As Short
    Private pdblDeposit As Double
    Private pdblTax As Double
    Private pdblSurcharge As Double
    Private pdblExtraCharge As Double
    Private pblnHasDiscount As Boolean
    Private pintExtendDays As Integer
    Private pintPlanID As Integer
    ''' <summary>
    ''' Last in date that passed validation; datetimepicker_indate_ValueChanged restores it when a
    ''' new date would run past pdtmOutDate.
    ''' </summary>
    Private dtmCurrCheckInDate As DateTime
    ''' <summary>
    ''' Row and column of the cell an overlay editor was opened on; CellClick records them before it
    ''' reads the cell's value into the editor.
    ''' </summary>
    Private intSelRowIndex As Integer
    Private intSelColIndex As Integer
    ''' <summary>
    ''' Last accepted night count, restored when a new value in nduNoOfDays is rejected.
    ''' </summary>
    Private intMaxNoOfDays As Integer
    ''' <summary>
    ''' Last accepted per-row day count, restored when ndugridNoOfDays is rejected.
    ''' </summary>
    Private intMaxNoOfDaysGrid As Integer
    ''' <summary>
    ''' Last accepted per-row in date, restored when dtpGridDateIn is rejected.
    ''' </summary>
    Private dtpGridCurrDateIn As DateTime
    Private pblnIsHourly As Boolean
    Private pblnAutoConfirm As Boolean
    Private pstrStatusCode As String
    Private pblnAskConfirm As Boolean
    ''' <summary>
    ''' Row icons, one for each combination of the four AppState lists checked in the icon loops;
    ''' they are loaded from manifest resources in LoadReferenceData.
    ''' </summary>
    Private bmpAvaiHalfFull As Bitmap
    Private bmpAvaiBooking As Bitmap
    Private bmpAvaiReservation As Bitmap
    Private bmpAvaiCheckIn As Bitmap
    Private bmpAvaiHalfFullReservation As Bitmap
    Private bmpAvaiHalfFullCheckIn As Bitmap
    Private bmpAvaiBookingReservation As Bitmap
    Private bmpAvaiBookingCheckIn As Bitmap
    Private bmpAvaiReservationCheckIn As Bitmap
    Private bmpAvaiHalfFullReservationCheckIn As Bitmap
    Private bmpAvaiBookingReservationCheckIn As Bitmap
    Private pblnHourlyRate As Boolean
    ''' <summary>
    ''' Per-period values that Load passes to RateImporter, and that LoadAvailableUnit passes to
    ''' ApplyRateAdjustments when both hourly flags are on.
    ''' </summary>
    Private pdctRateByPeriod As Dictionary(Of Integer, Double)
    Private pdctCountByPeriod As Dictionary(Of Integer, Integer)
    '***** multiple
    Private _keyValueStore As KeyValueStore
    ''' <summary>
    ''' Created only when OK processes held rows, and released when the form closes.
    ''' </summary>
    Private _objRoomList As CheckInInfoLoader
    Private pstrPlanText As String = ""
    Private pblnIsPriceLocked As Boolean
    ''' <summary>
    ''' True while the charge column 12 is being entered and False for column 10; the key filter
    ''' receives it to decide which characters a cell accepts.
    ''' </summary>
    Private blnChargeField As Boolean = False
    ''' <summary>
    ''' Day count that ResolveDateRangeDays returns for the start date and pintPlanID; when it is
    ''' above 1, a change of nights sets pintExtendDays to 1.
    ''' </summary>
    Private intRangeDays As Integer = 1
    ''' <summary>
    ''' Start of the occupied-unit query in mode 1 only; the other modes start that query at
    ''' pdtmInDate.
    ''' </summary>
    Private pdtmOccupiedInDate As DateTime

#Region "1. Property (Public)"
    ''' <summary>
    ''' Plain accessors. Load and LoadReferenceData read the dates, times, night count, plan, mode,
    ''' status and rate fields, and ButtonOK_Click reads the rest. Only pintCheckType and
    ''' pintExtendDays are rewritten inside the form.
    ''' </summary>
    Public Function GetAskConfirm() As Boolean
        Return pblnAskConfirm
    End Function
    ''' <summary>
    ''' When the booking has a discount, this flag decides whether OK asks about applying it. If it
    ''' is False, the discount is not applied at all.
    ''' </summary>
    Public Sub SetAskConfirm(ByVal value As Boolean)
        pblnAskConfirm = value
    End Sub
    Public Function GetAutoConfirm() As Boolean
        Return pblnAutoConfirm
    End Function
    Public Sub SetAutoConfirm(ByVal value As Boolean)
        pblnAutoConfirm = value
    End Sub
    Public Function GetStatusCode() As String
        Return pstrStatusCode
    End Function
    ''' <summary>
    ''' LoadReferenceData compares this with a string-table value. On a match the mode buttons are
    ''' hidden and the mode from SetMode is kept; otherwise a button click chooses the mode.
    ''' </summary>
    Public Sub SetStatusCode(ByVal value As String)
        pstrStatusCode = value
    End Sub
    Public Function GetPlanId() As Integer
        Return pintPlanID
    End Function
    Public Sub SetPlanId(ByVal value As Integer)
        pintPlanID = value
    End Sub
    Public Function GetExtendDays() As Integer
        Return pintExtendDays
    End Function
    Public Sub SetExtendDays(ByVal value As Integer)
        pintExtendDays = value
    End Sub
    Public Function GetDeposit() As Double
        Return pdblDeposit
    End Function
    Public Sub SetDeposit(ByVal value As Double)
        pdblDeposit = value
    End Sub
    Public Function GetTax() As Double
        Return pdblTax
    End Function
    Public Sub SetTax(ByVal value As Double)
        pdblTax = value
    End Sub
    Public Function GetSurcharge() As Double
        Return pdblSurcharge
    End Function
    Public Sub SetSurcharge(ByVal value As Double)
        pdblSurcharge = value
    End Sub
    Public Function GetExtraCharge() As Double
        Return pdblExtraCharge
    End Function
    Public Sub SetExtraCharge(ByVal value As Double)
        pdblExtraCharge = value
    End Sub
    Public Function GetDiscount() As Double
        Return pdblDiscount
    End Function
    Public Sub SetDiscount(ByVal value As Double)
        pdblDiscount = value
    End Sub
    Public Function GetPaymentTerm() As Short
        Return pshtPaymentTerm
    End Function
    Public Sub SetPaymentTerm(ByVal value As Short)
        pshtPaymentTerm = value
    End Sub
    Public Function GetHasDiscount() As Boolean
        Return pblnHasDiscount
    End Function
    Public Sub SetHasDiscount(ByVal value As Boolean)
        pblnHasDiscount = value
    End Sub
    Public Function GetGuestCount() As Integer
        Return pintGuestCount
    End Function
    Public Sub SetGuestCount(ByVal value As Integer)
        pintGuestCount = value
    End Sub
    Public Function GetExtraCount() As Integer
        Return pintExtraCount
    End Function
    Public Sub SetExtraCount(ByVal value As Integer)
        pintExtraCount = value
    End Sub
    Public Function GetRemark() As String
        Return pstrRemark
    End Function
    Public Sub SetRemark(ByVal value As String)
        pstrRemark = value
    End Sub
    Public Function GetBookingId() As Integer
        Return pintBookingID
    End Function
    Public Sub SetBookingId(ByVal value As Integer)
        pintBookingID = value
    End Sub
    Public Function GetEarliestDate() As DateTime
        Return pdtmInDate
    End Function
    ''' <summary>
    ''' Becomes the value and the minimum of dtpInDate, and the minimum of the per-row date editor,
    ''' so no stay can start before it.
    ''' </summary>
    Public Sub SetEarliestDate(ByVal value As DateTime)
        pdtmInDate = value
    End Sub
    Public Function GetLatestDate() As DateTime
        Return pdtmOutDate
    End Function
    ''' <summary>
    ''' Upper bound for every stay. Each date or length check rejects an in date plus nights that
    ''' goes past it, and it is the MaxDate of dtpInDate and dtpOutTime.
    ''' </summary>
    Public Sub SetLatestDate(ByVal value As DateTime)
        pdtmOutDate = value
    End Sub
    Public Function GetInTimeDefault() As DateTime
        Return pdtmInDateTime
    End Function
    Public Sub SetInTimeDefault(ByVal value As DateTime)
        pdtmInDateTime = value
    End Sub
    Public Function GetOutTimeDefault() As DateTime
        Return pdtmOutDateTime
    End Function
    Public Sub SetOutTimeDefault(ByVal value As DateTime)
        pdtmOutDateTime = value
    End Sub
    Public Function GetMaxDays() As Integer
        Return pintNoOfDays
    End Function
    ''' <summary>
    ''' Becomes both the starting value and the maximum of nduNoOfDays.
    ''' </summary>
    Public Sub SetMaxDays(ByVal value As Integer)
        pintNoOfDays = value
    End Sub
    Public Function GetMode() As Integer
        Return pintCheckType
    End Function
    ''' <summary>
    ''' Used as the mode only on the status-code path of LoadReferenceData; on the other path
    ''' PerformClick on a mode button replaces it.
    ''' </summary>
    Public Sub SetMode(ByVal value As Integer)
        pintCheckType = value
    End Sub
    Public Function GetIsHourly() As Boolean
        Return pblnIsHourly
    End Function
    Public Sub SetIsHourly(ByVal value As Boolean)
        pblnIsHourly = value
    End Sub
    Public Function GetHourlyRate() As Boolean
        Return pblnHourlyRate
    End Function
    Public Sub SetHourlyRate(ByVal value As Boolean)
        pblnHourlyRate = value
    End Sub
    Public Function GetRateByPeriod() As Dictionary(Of Integer, Double)
        Return pdctRateByPeriod
    End Function
    Public Sub SetRateByPeriod(ByVal value As Dictionary(Of Integer, Double))
        pdctRateByPeriod = value
    End Sub
    Public Function GetCountByPeriod() As Dictionary(Of Integer, Integer)
        Return pdctCountByPeriod
    End Function
    Public Sub SetCountByPeriod(ByVal value As Dictionary(Of Integer, Integer))
        pdctCountByPeriod = value
    End Sub
    Public Function GetPlanText() As String
        Return pstrPlanText
    End Function
    Public Sub SetPlanText(ByVal value As String)
        pstrPlanText = value
    End Sub
    Public Function GetIsPriceLocked() As Boolean
        Return pblnIsPriceLocked
    End Function
    Public Sub SetIsPriceLocked(ByVal value As Boolean)
        pblnIsPriceLocked = value
    End Sub
    Public Function GetOccupiedInDate() As DateTime
        Return pdtmOccupiedInDate
    End Function
    ''' <summary>
    ''' Only mode 1 uses this, as the start date of the occupied list.
    ''' </summary>
    Public Sub SetOccupiedInDate(ByVal value As DateTime)
        pdtmOccupiedInDate = value
    End Sub
#End Region

#Region "2. Sub (Public)"
    ''' <summary>
    ''' Only builds the designer controls; all data loading waits for the Load event.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub
#End Region

#Region "3. Sub & Function (Private)"

    ''' <summary>
    ''' Runs from Load while blnLoading is still False, so setting pickers and combo boxes here does
    ''' not start the reload handlers. The lookups depend on each other and are filled in order:
    ''' building, floor, unit type, plan.
    ''' </summary>
    Private Sub LoadReferenceData()
        Try
            With dtpInDate
                'create custom format into datetimepicker
                .Format = DateTimePickerFormat.Custom
                'define format
                .CustomFormat = AppState.dateFormat
                ' The picker starts at pdtmInDate and has it as its minimum, so the in date can
                ' only move forward, up to pdtmOutDate.
                .Value = pdtmInDate
                .Enabled = True
                .MinDate = pdtmInDate
                .MaxDate = pdtmOutDate
            End With
            With dtpInTime
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.ShortTimePattern
                .Value = pdtmInDateTime
            End With
            With dtpOutDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .Value = pdtmOutDate
            End With
            With dtpOutTime
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.ShortTimePattern
                ' MaxDate is set before Value. An out time later than pdtmOutDate makes the
                ' assignment raise, and the Catch then skips the rest of the setup.
                ' nduGridNoOfHours later uses this MaxDate as the end of the stay.
                .MaxDate = pdtmOutDate
                .Value = pdtmOutDateTime
            End With
            With dtpGridDateIn
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' Hidden here; dgAvailableList_CellClick shows it over a column-4 cell.
                .Visible = False
            End With
            ndugridNoOfDays.Visible = False
            intSetChk = 0
            dtmCurrCheckInDate = dtpInDate.Value
            ' The maximum is set to the same count, so nights can only go down from the value the
            ' caller set.
            nduNoOfDays.Value = pintNoOfDays
            nduNoOfDays.Minimum = 1
            ' Taken from the start date and the booking's plan; a value above 1 changes how
            ' ndunumbernights_ValueChanged treats pintExtendDays.
            intRangeDays = SalesHelpers.ResolveDateRangeDays(dtpInDate.Value.Date, pintPlanID)
            nduNoOfDays.Increment = 1
            nduNoOfDays.Maximum = CDec(pintNoOfDays)
            ' Seeds the rollback value for the nights spinner with the starting count.
            intMaxNoOfDays = nduNoOfDays.Value

            'adjust the select-all check boxes to the grid headers
            chkAvailableAll.Top = dgAvailableList.Location.Y + dgAvailableList.ColumnHeadersHeight / 2 - 7
            chkAvailableAll.Left = dgAvailableList.Location.X + 3
            chkOccupied.Top = dgOccupiedList.Location.Y + dgOccupiedList.ColumnHeadersHeight / 2 - 7
            chkOccupied.Left = dgOccupiedList.Location.X + 3

            'Building
            LoadBuilding()
            'Floor
            LoadFloor()
            'Unit Type
            LoadUnitType()
            'Plan
            LoadPlan()

            cboPlanType.Visible = False
            LoadFormTitleBtnText()

            ' Each icon stream is named by a string-table entry; a missing resource makes the
            ' Bitmap constructor raise and ends the setup in the Catch.
            bmpAvaiHalfFull = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(150576)))
            bmpAvaiBooking = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(150580)))
            bmpAvaiReservation = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(150584)))
            bmpAvaiCheckIn = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(150588)))
            bmpAvaiHalfFullReservation = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(150592)))
            bmpAvaiHalfFullCheckIn = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(150596)))
            bmpAvaiBookingReservation = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(150600)))
            bmpAvaiBookingCheckIn = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(150604)))
            bmpAvaiReservationCheckIn = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(150608)))
            bmpAvaiHalfFullReservationCheckIn = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(150612)))
            bmpAvaiBookingReservationCheckIn = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(150616)))

            ' On a status-code match, the form keeps the caller's mode and fills both grids
            ' directly. In mode 3 the unit type filter is hidden and the booking comment is shown
            ' instead.
            If pstrStatusCode = Resources2.StringTable.GetString2(150620) Then
                btnBooking.Visible = False
                btnReservation.Visible = False
                btnCheckIn.Visible = False
                If pintCheckType = 3 Then
                    cboUnitType.Visible = False
                    lblUnitType.Visible = cboUnitType.Visible
                    dtpInDate.Enabled = True
                End If
                lblBookingComment.Visible = Not cboUnitType.Visible
                LoadAvailableUnit()
                LoadOccupiedUnit()
            Else
                ' Otherwise the AppState flags decide which mode buttons show, and the start date
                ' picks the mode. A stay starting after AppState.ReferenceDate goes to reservation
                ' with check-in hidden; any other stay goes to check-in. PerformClick routes
                ' through the click handlers, which set the mode and title and fill both grids.
                btnBooking.Visible = AppState.aany
                btnReservation.Visible = AppState.aaca
                'determine which button setting to be applied
                If pdtmInDate.Date > AppState.ReferenceDate.Date Then
                    btnReservation.PerformClick()
                    btnCheckIn.Visible = False
                Else
                    btnCheckIn.PerformClick()
                End If
            End If
            ' Clears the secondary heading, then writes the in–out date range into the
            ' description.
            hgStayInfo.ValuesSecondary.Heading = ""
            LoadButtonTextDateShow()
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(150624), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills cboBuilding from a fixed lookup query kept in the string table.
    ''' </summary>
    Private Sub LoadBuilding()
        Dim strBuilding As String
        Try
            strBuilding = Resources2.StringTable.GetString2(150628)
            DatabaseModule.BindLookupControl(strBuilding, cboBuilding, False, False)
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(150632), ex.Message, "")
        End Try
    End Sub

    Private Sub LoadFloor()
        Dim strSQL As String = ""
        Try
            ' Restricts floors to the selected building, and appends an extra clause when print
            ' preview is on and the QueryInt check returns a true value. Selecting the first floor
            ' gives LoadUnitType a floor to filter on; an empty list leaves the selection as it
            ' was.
            strSQL = Resources2.StringTable.GetString2(150636) & cboBuilding.SelectedValue & Resources2.StringTable.GetString2(150640)
            If AppState.IsPrintPreview And DatabaseModule.QueryInt(Resources2.StringTable.GetString2(150644), Resources2.StringTable.GetString2(150648)) Then
                strSQL = strSQL & Resources2.StringTable.GetString2(150652) & AppState.AppName & Resources2.StringTable.GetString2(150656)
            End If

            DatabaseModule.BindLookupControl(strSQL, cboFloor, False, False)
            If cboFloor.Items.Count > 0 Then
                cboFloor.SelectedIndex = 0
            End If
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(150660), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the unit type query around the chosen building. Outside print preview the floor
    ''' clause is added only for a floor value above 0. In print preview, a floor of 0 or less gets
    ''' a separate clause. The outer prefix is added last, after all filters are in place, and then
    ''' the closing text is appended.
    ''' </summary>
    Private Sub LoadUnitType()
        Dim strSQL As String = ""
        Try
            strSQL = Resources2.StringTable.GetString2(150664)
            strSQL = strSQL & Resources2.StringTable.GetString2(150668) & cboBuilding.SelectedValue & Resources2.StringTable.GetString2(150672)
            If AppState.IsPrintPreview Then
                If cboFloor.SelectedValue > 0 Then
                    strSQL = strSQL & Resources2.StringTable.GetString2(150676) & cboFloor.SelectedValue & Resources2.StringTable.GetString2(150680)
                Else
                    strSQL = strSQL & Resources2.StringTable.GetString2(150684)
                End If
            Else
                If cboFloor.SelectedValue > 0 Then
                    strSQL = strSQL & Resources2.StringTable.GetString2(150688) & cboFloor.SelectedValue & Resources2.StringTable.GetString2(150692)
                End If
            End If
            strSQL = Resources2.StringTable.GetString2(150696) & strSQL

            strSQL = strSQL & Resources2.StringTable.GetString2(150700)

            DatabaseModule.BindLookupControl(strSQL, cboUnitType, False, False)
            If cboUnitType.Items.Count > 0 Then cboUnitType.SelectedIndex = 0
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(150704), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills dgAvailableList for the current mode and pickers, then sets up its columns, icons,
    ''' hourly charges and remaining-room counts. Every mode button, every date or nights change,
    ''' the unit type chain and OK call it again.
    ''' </summary>
    Private Sub LoadAvailableUnit()
        Dim objSQLCommand As SqlCommand
        Dim objSQLReader As SqlDataReader
        Dim dctParam As Dictionary(Of String, String)
        Dim objRoomList As CheckInInfoLoader
        Dim strInDate As String
        Dim strSQL As String = ""
        Dim strStayUnitList As String = ""

        strInDate = ""
        objSQLCommand = Nothing
        objSQLReader = Nothing
        Try
            chkAvailableAll.Checked = False
            objRoomList = New CheckInInfoLoader
            dctParam = New Dictionary(Of String, String)

            ' Reloads each AppState list whose flag is on, so the icon loop below checks current
            ' membership.
            If AppState.IsCodeVisible Then
                AppState.LoadAnoCollection()
            End If
            If AppState.IsCodeValid Then
                AppState.LoadAnpCollection()
            End If
            If AppState.IsContactActive Then
                AppState.LoadApnCollection()
            End If
            If AppState.aapl Then
                AppState.LoadApmCollection()
            End If
            ' Modes 1 and 2 share one query. In mode 1 the in date is locked, so check-in always
            ' starts on the loaded date.
            If pintCheckType = 2 Or pintCheckType = 1 Then
                If pintCheckType = 1 Then
                    dtpInDate.Enabled = False
                Else
                    dtpInDate.Enabled = True
                End If
                ' The text that BuildReportQuery leaves in strSQL is what runs below as the
                ' command, so this call has to come first.
                objRoomList.BuildReportQuery(dtpInDate.Value.Date, dtpOutDate.Value.Date, cboUnitType.SelectedValue, cboBuilding.SelectedValue, cboFloor.SelectedValue, Nothing, pintCheckType, dtpInTime.Value, dtpOutTime.Value, 0, Resources2.StringTable.GetString2(150708), False, strSQL, 0)

                objSQLCommand = New SqlCommand
                With objSQLCommand
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.Clear()
                    ' The two last parameters bound the stay by nights. The in date is the first
                    ' night and the out date minus one day is the last; for example, in on the
                    ' 10th and out on the 13th gives nights of the 10th to the 12th.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(150712), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(150716), AppState.aadi)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(150720), DateFormatting.FormatDateRange(dtpInDate.Value.Date, dtpInTime.Value))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(150724), DateFormatting.FormatDateRange(dtpOutDate.Value.Date, dtpOutTime.Value))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(150728), DateFormatting.FormatDate(CStr(dtpInDate.Value.Date), False, True, True))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(150732), DateFormatting.FormatDate(CStr(dtpOutDate.Value.Date.AddDays(-1)), False, True, True))
                    objSQLReader = .ExecuteReader()
                End With
                ' Joins one column from each returned row, with a separator after each value. The
                ' final character is then dropped and the list is wrapped in a string-table prefix
                ' and suffix, so that it can be placed inside the second query.
                If objSQLReader.HasRows Then
                    Do While objSQLReader.Read
                        strStayUnitList = strStayUnitList + objSQLReader(Resources2.StringTable.GetString2(150736)).ToString + Resources2.StringTable.GetString2(150740)
                    Loop
                    strStayUnitList = Mid(strStayUnitList, 1, strStayUnitList.Length - 1)
                    strStayUnitList = Resources2.StringTable.GetString2(150744) + strStayUnitList + Resources2.StringTable.GetString2(150748)
                End If
                ' Closed as soon as the list is built. The Finally block also closes the reader if
                ' an exception skips this line.
                objSQLReader.Close()
                ' With no rows the list is empty, and a string-table fallback takes its place so
                ' the second query still has a complete clause.
                If strStayUnitList = "" Then strStayUnitList = Resources2.StringTable.GetString2(150752)

                ' Second query, built around the unit list from the first one. Its named
                ' parameters come from dctParam below.
                strSQL = Resources2.StringTable.GetString2(150756) + strStayUnitList + Resources2.StringTable.GetString2(150760)
                strInDate = DateFormatting.FormatDate(CStr(dtpInDate.Value.Date), False, True, True)
                strSQL = strSQL + Resources2.StringTable.GetString2(150764)
                strSQL = strSQL + Resources2.StringTable.GetString2(150768)
                strSQL = strSQL + Resources2.StringTable.GetString2(150772)

                'assign the value for the initial search
                dctParam.Add(Resources2.StringTable.GetString2(150776), CStr(dtpInDate.Value.Date))
                dctParam.Add(Resources2.StringTable.GetString2(150780), CStr(nduNoOfDays.Value))
                dctParam.Add(Resources2.StringTable.GetString2(150784), CStr(dtpOutDate.Value.Date))
                dctParam.Add(Resources2.StringTable.GetString2(150788), CStr(pintExtendDays))
                dctParam.Add(Resources2.StringTable.GetString2(150792), strInDate)
            ElseIf pintCheckType = 3 Then
                'means blocking
                strSQL = Resources2.StringTable.GetString2(150796)
                ' Mode 3 uses its own query, and its parameters also include the chosen building
                ' and floor.
                strInDate = DateFormatting.FormatDate(CStr(dtpInDate.Value.Date), False, True, True)
                strSQL = strSQL + Resources2.StringTable.GetString2(150800)
                strSQL = strSQL + Resources2.StringTable.GetString2(150804)

                'assign the value for the initial search
                dctParam.Add(Resources2.StringTable.GetString2(150808), CStr(dtpInDate.Value.Date))
                dctParam.Add(Resources2.StringTable.GetString2(150812), CStr(nduNoOfDays.Value))
                dctParam.Add(Resources2.StringTable.GetString2(150816), CStr(dtpOutDate.Value.Date))
                dctParam.Add(Resources2.StringTable.GetString2(150820), CStr(pintExtendDays))
                dctParam.Add(Resources2.StringTable.GetString2(150824), CStr(cboBuilding.SelectedValue))
                dctParam.Add(Resources2.StringTable.GetString2(150828), CStr(cboFloor.SelectedValue))
                dctParam.Add(Resources2.StringTable.GetString2(150832), strInDate)
            End If

            ' Binds the grid. Every column index used below counts the image column inserted next.
            DatabaseModule.BindGridWithParameters(strSQL, dgAvailableList, dctParam, True)

            With dgAvailableList
                ' The inserted image column moves every bound column one place to the right, so
                ' column 2 here is the first bound column.
                .Columns.Insert(1, New DataGridViewImageColumn With {.Image = Nothing})
                .Columns(1).Width = 60
                ' The icon column shows only when at least one of the four lists is active. It is
                ' then hidden again in mode 3 or when AppState.IsRestricted() returns False.
                If AppState.IsCodeVisible Or AppState.IsCodeValid Or AppState.aapl Or AppState.IsContactActive Then
                    .Columns(1).Visible = True
                Else
                    .Columns(1).Visible = False
                End If
                If pintCheckType = 3 Or Not AppState.IsRestricted() Then
                    .Columns(1).Visible = False
                End If
                ' These columns stay hidden but carry data used elsewhere. Column 3 receives the
                ' selected plan value, 13 the plan id for day rules, 15 the hourly flag, and 16
                ' the id passed to the rate and remaining-room calls.
                .Columns(3).Visible = False
                .Columns(13).Visible = False
                .Columns(15).Visible = False
                .Columns(16).Visible = False
                .Columns(17).Visible = False
                .Columns(18).Visible = False

                ' In mode 3 the editable column 10 holds the count to allocate and column 9 shows
                ' how many remain. Check boxes and the select-all box are hidden because no rows
                ' are picked. The other modes hide both count columns and show column 14 only when
                ' AppState.IsBorderless is set.
                If pintCheckType = 3 Then
                    .Columns(8).Visible = False
                    .Columns(14).Visible = False
                    .Columns(10).ReadOnly = False
                    chkAvailableAll.Visible = False
                    .Columns(0).Visible = False
                Else
                    .Columns(9).Visible = False
                    .Columns(10).Visible = False
                    .Columns(14).Visible = AppState.IsBorderless
                End If

                .Columns(4).Width = 100
                .Columns(5).Width = 45
                .Columns(6).Width = 100
                .Columns(11).Width = 80
                .Columns(12).Width = 80
                .Columns(14).Width = 45
                .Columns(9).Width = 55
                .Columns(10).Width = 55
                ' The name column, 7 in mode 3 and 8 otherwise, takes whatever width the fixed
                ' columns leave.
                If pintCheckType = 3 Then
                    .Columns(7).Width = SalesHelpers.CalculateGridRemainingWidth(dgAvailableList, 7, 9)
                Else
                    .Columns(7).Width = 80
                    .Columns(8).Width = SalesHelpers.CalculateGridRemainingWidth(dgAvailableList, 8, 9)
                End If

                .Columns(4).HeaderText = MessageCatalog.GetMessage(60, Resources2.StringTable.GetString2(150836))
                .Columns(5).HeaderText = MessageCatalog.GetMessage(93, Resources2.StringTable.GetString2(150840))
                .Columns(6).HeaderText = MessageCatalog.GetMessage(61, Resources2.StringTable.GetString2(150844))
                .Columns(7).HeaderText = Replace(Resources2.StringTable.GetString2(150848), Resources2.StringTable.GetString2(150852), AppState.AppName)
                .Columns(8).HeaderText = AppState.AppName
                .Columns(11).HeaderText = AppState.ContactEmail
                .Columns(12).HeaderText = MessageCatalog.GetMessage(25, Resources2.StringTable.GetString2(150856))
                .Columns(14).HeaderText = MessageCatalog.GetMessage(596, Resources2.StringTable.GetString2(150860))
                .Columns(9).HeaderText = MessageCatalog.GetMessage(597, Resources2.StringTable.GetString2(150864))
                .Columns(10).HeaderText = MessageCatalog.GetMessage(598, Resources2.StringTable.GetString2(150868))

                With .Columns(12)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(5)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(9)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(10)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                ' The charge can be typed over only with an EditRateRight of 1.
                If AppState.EditRateRight = 1 Then
                    .Columns(12).ReadOnly = False 'Charge
                Else
                    .Columns(12).ReadOnly = True
                End If
                .Columns(14).ReadOnly = False
                .Columns(15).ReadOnly = False

                ' Runs in modes 1 and 2 only. It sets up the 24-hour column and chooses a row icon
                ' from the unit id in column 2.
                If pintCheckType = 1 Or pintCheckType = 2 Then
                    For intRow As Integer = 0 To dgAvailableList.RowCount - 1
                        ' A row that arrives with the 24-hour flag set is shown cleared but stays
                        ' editable. A row that arrives without it is locked, and clicking it later
                        ' gives a warning.
                        If .Rows(intRow).Cells(14).Value = True Then
                            .Rows(intRow).Cells(14).Value = False
                        Else
                            .Rows(intRow).Cells(14).ReadOnly = True
                        End If

                        ' set to blank resolve 'default icon' problem
                        .Rows(intRow).Cells(1).Value = New Bitmap(1, 1)
                        ' Each test below can overwrite the icon set by the one before it, so the
                        ' later, combined tests win. For example, with IsCodeVisible and aapl on
                        ' and the unit in both PendingItems and ContactList, the icon goes
                        ' bmpAvaiHalfFull, then bmpAvaiReservation, then
                        ' bmpAvaiHalfFullReservation.
                        If AppState.IsCodeVisible Then
                            If AppState.PendingItems.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiHalfFull
                                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            End If
                        End If
                        If AppState.IsCodeValid Then
                            ' This single test marks units missing from CompletedItems. The
                            ' combined tests further down look for units that are present in it.
                            If Not AppState.CompletedItems.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiBooking
                                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            End If
                        End If
                        If AppState.aapl Then
                            If AppState.ContactList.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiReservation
                            End If
                        End If
                        If AppState.IsContactActive Then
                            If AppState.ContactHistory.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiCheckIn
                            End If
                        End If
                        ' Pair tests come before triple tests, so a unit found in all three lists
                        ' of an active triple ends with the triple icon.
                        If AppState.IsCodeVisible And AppState.aapl Then
                            If AppState.PendingItems.Contains(CStr(.Rows(intRow).Cells(2).Value)) And AppState.ContactList.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiHalfFullReservation
                            End If
                        End If
                        If AppState.IsCodeValid And AppState.aapl Then
                            If AppState.CompletedItems.Contains(CStr(.Rows(intRow).Cells(2).Value)) And AppState.ContactList.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiBookingReservation
                            End If
                        End If
                        If AppState.IsCodeVisible And AppState.IsContactActive Then
                            If AppState.PendingItems.Contains(CStr(.Rows(intRow).Cells(2).Value)) And AppState.ContactHistory.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiHalfFullCheckIn
                            End If
                        End If
                        If AppState.IsCodeValid And AppState.IsContactActive Then
                            If AppState.CompletedItems.Contains(CStr(.Rows(intRow).Cells(2).Value)) And AppState.ContactHistory.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiBookingCheckIn
                            End If
                        End If
                        If AppState.IsContactActive And AppState.aapl Then
                            If AppState.ContactHistory.Contains(CStr(.Rows(intRow).Cells(2).Value)) And AppState.ContactList.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiReservationCheckIn
                            End If
                        End If
                        If AppState.IsCodeVisible And AppState.aapl And AppState.IsContactActive Then
                            If AppState.PendingItems.Contains(CStr(.Rows(intRow).Cells(2).Value)) And AppState.ContactList.Contains(CStr(.Rows(intRow).Cells(2).Value)) And AppState.ContactHistory.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiHalfFullReservationCheckIn
                            End If
                        End If
                        If AppState.IsCodeValid And AppState.aapl And AppState.IsContactActive Then
                            If AppState.CompletedItems.Contains(CStr(.Rows(intRow).Cells(2).Value)) And AppState.ContactList.Contains(CStr(.Rows(intRow).Cells(2).Value)) And AppState.ContactHistory.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiBookingReservationCheckIn
                            End If
                        End If
                    Next
                End If

                .Columns(1).Resizable = DataGridViewTriState.False
            End With

            ' Only when both hourly flags are on, each row's charge is passed through
            ' ApplyRateAdjustments with the extra guest count and in date, and the value left in
            ' dblCharge is written back.
            If pblnIsHourly And pblnHourlyRate Then
                For intRow As Integer = 0 To dgAvailableList.RowCount - 1
                    Dim dblCharge As Double = dgAvailableList.Rows(intRow).Cells(12).Value
                    SalesHelpers.ApplyRateAdjustments(pintExtraCount, dtpInDate.Value, pdctRateByPeriod, pdctCountByPeriod, dblCharge, 0, 0, 0, 0, 0)
                    dgAvailableList.Rows(intRow).Cells(12).Value = dblCharge
                Next
            End If

            ' Fills the remaining count in column 9 for every row. The call takes the row's id, in
            ' and out dates, the picker times and the chosen building and floor.
            If pintCheckType = 3 Then
                With dgAvailableList
                    For intRow As Integer = 0 To .RowCount - 1
                        .Item(9, intRow).Value = _objRateManagement.CalculateRemainingRooms(.Item(16, intRow).Value, .Item(4, intRow).Value, dtpInTime.Value, .Item(6, intRow).Value, dtpOutTime.Value, cboBuilding.SelectedValue, cboFloor.SelectedValue)
                    Next
                End With
            End If
            ' Updates the count heading and whether OK is enabled, but only while this tab is
            ' selected.
            LoadTotalCount()

            If dgAvailableList.Rows.Count > 0 Then
                chkAvailableAll.Enabled = True
            Else
                chkAvailableAll.Enabled = False
            End If
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(150872), ex.Message, "")
        Finally
            ' Releases the reader and command even when the load failed partway.
            If Not IsNothing(objSQLReader) Then
                If objSQLReader.IsClosed = False Then objSQLReader.Close()
                objSQLReader = Nothing
            End If
            If Not IsNothing(objSQLCommand) Then
                objSQLCommand.Parameters.Clear()
                objSQLCommand = Nothing
            End If
            dctParam = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Fills dgOccupiedList with the units already held in the current mode and adds the same icon
    ''' column as the available grid. Its date window comes from the form's stored dates, not from
    ''' the pickers, so changing the in date does not move it.
    ''' </summary>
    Private Sub LoadOccupiedUnit()
        Dim dctParam As Dictionary(Of String, String)
        Dim strKey As String
        Dim strSQL As String = ""
        strKey = ""
        Try
            dctParam = New Dictionary(Of String, String)
            If AppState.IsCodeVisible Then
                AppState.LoadAnoCollection()
            End If
            If AppState.IsCodeValid Then
                AppState.LoadAnpCollection()
            End If
            If AppState.IsContactActive Then
                AppState.LoadApnCollection()
            End If
            If AppState.aapl Then
                AppState.LoadApmCollection()
            End If

            chkOccupied.Checked = False

            ' One string-table key is placed between a mode-specific head and a shared tail. Mode
            ' 3 uses a different tail from modes 1 and 2.
            strKey = Resources2.StringTable.GetString2(150876)
            If pintCheckType = 3 Then
                strSQL = Resources2.StringTable.GetString2(150880) + strKey + Resources2.StringTable.GetString2(150884)
            ElseIf pintCheckType = 2 Then
                strSQL = Resources2.StringTable.GetString2(150888) + strKey + Resources2.StringTable.GetString2(150892)
            ElseIf pintCheckType = 1 Then
                strSQL = Resources2.StringTable.GetString2(150896) + strKey + Resources2.StringTable.GetString2(150900)
            End If

            If pintCheckType = 3 Then
                strSQL = strSQL + Resources2.StringTable.GetString2(150904)
            Else
                strSQL = strSQL + Resources2.StringTable.GetString2(150908)
            End If

            ' Mode 1 starts the window at pdtmOccupiedInDate, and the others at pdtmInDate; all
            ' modes end it at pdtmOutDate.
            If pintCheckType = 1 Then
                dctParam.Add(Resources2.StringTable.GetString2(150912), DateFormatting.FormatDate(CStr(pdtmOccupiedInDate), False, True, True))
            Else
                dctParam.Add(Resources2.StringTable.GetString2(150916), DateFormatting.FormatDate(CStr(pdtmInDate), False, True, True))
            End If
            dctParam.Add(Resources2.StringTable.GetString2(150920), DateFormatting.FormatDate(CStr(pdtmOutDate), False, True, True))

            DatabaseModule.BindGridWithParameters(strSQL, dgOccupiedList, dctParam, True)

            With dgOccupiedList
                ' As in the available grid, the inserted column moves all bound indexes right by
                ' one.
                .Columns.Insert(1, New DataGridViewImageColumn With {.Image = Nothing}) 'insert image column
                .Columns(1).Width = 60
                If AppState.IsCodeVisible Or AppState.IsCodeValid Or AppState.aapl Or AppState.IsContactActive Then
                    .Columns(1).Visible = True
                Else
                    .Columns(1).Visible = False
                End If
                If pintCheckType = 3 Or Not AppState.IsRestricted() Then
                    .Columns(1).Visible = False
                End If
                ' Column 2 holds the unit id used for the icons, and column 3 holds the stay id
                ' that OK collects from checked rows.
                .Columns(2).Visible = False
                .Columns(3).Visible = False
                .Columns(5).Width = 110
                .Columns(6).Width = 110
                .Columns(7).Width = 140
                .Columns(8).Width = 140
                .Columns(4).Width = SalesHelpers.CalculateGridRemainingWidth(dgOccupiedList, 4, 9)

                .Columns(5).HeaderText = MessageCatalog.GetMessage(60, Resources2.StringTable.GetString2(150924))
                .Columns(6).HeaderText = MessageCatalog.GetMessage(61, Resources2.StringTable.GetString2(150928))
                If pintCheckType = 3 Then
                    .Columns(4).HeaderText = Replace(Resources2.StringTable.GetString2(150932), Resources2.StringTable.GetString2(150936), AppState.AppName)
                Else
                    .Columns(4).HeaderText = AppState.AppName
                End If
                .Columns(1).HeaderText = ""
                .Columns(7).HeaderText = MessageCatalog.GetMessage(42, Resources2.StringTable.GetString2(150940))
                .Columns(8).HeaderText = MessageCatalog.GetMessage(44, Resources2.StringTable.GetString2(150944))
                ' Runs after the mode-specific header above, so any remaining placeholder is
                ' replaced with AppState.AppName in every mode.
                .Columns(4).HeaderText = Replace(.Columns(4).HeaderText, Resources2.StringTable.GetString2(150948), AppState.AppName)

                ' Same icon rules and order as in LoadAvailableUnit, applied to the held units.
                If pintCheckType = 1 Or pintCheckType = 2 Then
                    For intRow As Integer = 0 To .RowCount - 1
                        ' set to blank resolve 'default icon' problem
                        .Rows(intRow).Cells(1).Value = New Bitmap(1, 1)
                        If AppState.IsCodeVisible Then
                            If AppState.PendingItems.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiHalfFull
                                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            End If
                        End If
                        If AppState.IsCodeValid Then
                            If Not AppState.CompletedItems.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiBooking
                                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            End If
                        End If
                        If AppState.aapl Then
                            If AppState.ContactList.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiReservation
                            End If
                        End If
                        If AppState.IsContactActive Then
                            If AppState.ContactHistory.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiCheckIn
                            End If
                        End If
                        If AppState.IsCodeVisible And AppState.aapl Then
                            If AppState.PendingItems.Contains(CStr(.Rows(intRow).Cells(2).Value)) And AppState.ContactList.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiHalfFullReservation
                            End If
                        End If
                        If AppState.IsCodeValid And AppState.aapl Then
                            If AppState.CompletedItems.Contains(CStr(.Rows(intRow).Cells(2).Value)) And AppState.ContactList.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiBookingReservation
                            End If
                        End If
                        If AppState.IsCodeVisible And AppState.IsContactActive Then
                            If AppState.PendingItems.Contains(CStr(.Rows(intRow).Cells(2).Value)) And AppState.ContactHistory.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiHalfFullCheckIn
                            End If
                        End If
                        If AppState.IsCodeValid And AppState.IsContactActive Then
                            If AppState.CompletedItems.Contains(CStr(.Rows(intRow).Cells(2).Value)) And AppState.ContactHistory.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiBookingCheckIn
                            End If
                        End If
                        If AppState.IsContactActive And AppState.aapl Then
                            If AppState.ContactHistory.Contains(CStr(.Rows(intRow).Cells(2).Value)) And AppState.ContactList.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiReservationCheckIn
                            End If
                        End If
                        If AppState.IsCodeVisible And AppState.aapl And AppState.IsContactActive Then
                            If AppState.PendingItems.Contains(CStr(.Rows(intRow).Cells(2).Value)) And AppState.ContactList.Contains(CStr(.Rows(intRow).Cells(2).Value)) And AppState.ContactHistory.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiHalfFullReservationCheckIn
                            End If
                        End If
                        If AppState.IsCodeValid And AppState.aapl And AppState.IsContactActive Then
                            If AppState.CompletedItems.Contains(CStr(.Rows(intRow).Cells(2).Value)) And AppState.ContactList.Contains(CStr(.Rows(intRow).Cells(2).Value)) And AppState.ContactHistory.Contains(CStr(.Rows(intRow).Cells(2).Value)) Then
                                .Rows(intRow).Cells(1).Value = bmpAvaiBookingReservationCheckIn
                            End If
                        End If
                    Next
                End If
            End With

            ' The select-all box is usable only when there are rows.
            If dgOccupiedList.Rows.Count = 0 Then
                chkOccupied.Enabled = False
            Else
                chkOccupied.Enabled = True
            End If
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(150952), ex.Message, "")
        Finally
            dctParam = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Fills the hidden plan combo with plans for the picker dates, which are inlined into the
    ''' query text. It is not rerun when the dates change later.
    ''' </summary>
    Private Sub LoadPlan()
        Dim strInDate As String
        Dim strOutDate As String
        Dim strSQL As String = ""
        strInDate = ""
        strOutDate = ""
        Try
            strInDate = DateFormatting.FormatDate(CStr(dtpInDate.Value.Date), False, True, True)
            strOutDate = DateFormatting.FormatDate(CStr(dtpOutDate.Value.Date), False, True, True)
            strSQL = Resources2.StringTable.GetString2(150956)
            strSQL = strSQL & Resources2.StringTable.GetString2(150960) & strInDate & Resources2.StringTable.GetString2(150964) & strOutDate & Resources2.StringTable.GetString2(150968)
            DatabaseModule.BindLookupControl(strSQL, cboPlanType, False, False)
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(150972), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the row count of the visible tab's grid in the heading, and enables OK only when that
    ''' grid has rows. A tab index other than 0 or 1 changes nothing.
    ''' </summary>
    Private Sub LoadTotalCount()
        'its the tab available unit
        If tbMain.SelectedIndex = 0 Then
            hgCenter.ValuesSecondary.Heading = dgAvailableList.RowCount & MessageCatalog.GetMessage(105, Resources2.StringTable.GetString2(150976))
            If dgAvailableList.RowCount = 0 Then
                btnOk.Enabled = False
            Else
                btnOk.Enabled = True
            End If
        ElseIf tbMain.SelectedIndex = 1 Then
            hgCenter.ValuesSecondary.Heading = dgOccupiedList.RowCount & MessageCatalog.GetMessage(105, Resources2.StringTable.GetString2(150980))
            If dgOccupiedList.RowCount = 0 Then
                btnOk.Enabled = False
            Else
                btnOk.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Formats both picker dates with string-table patterns and writes them into the stay header
    ''' joined by a separator.
    ''' </summary>
    Private Sub LoadButtonTextDateShow()
        Dim strInDate As String
        Dim strOutDate As String
        Try
            strInDate = Format(dtpInDate.Value.Date, Resources2.StringTable.GetString2(150984))
            strOutDate = Format(dtpOutDate.Value.Date, Resources2.StringTable.GetString2(150988))
            hgStayInfo.ValuesSecondary.Description = strInDate & Resources2.StringTable.GetString2(150992) & strOutDate
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(150996), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the window title, OK caption and second tab caption for the mode; a mode outside 1 to 3
    ''' leaves them as they were.
    ''' </summary>
    Private Sub LoadFormTitleBtnText()
        If pintCheckType = 3 Then
            Me.Text = MessageCatalog.GetMessage(600, Resources2.StringTable.GetString2(151000))
            btnOk.Text = MessageCatalog.GetMessage(601, Resources2.StringTable.GetString2(151004))
            tbMain.Pages(1).Text = MessageCatalog.GetMessage(602, Resources2.StringTable.GetString2(151008))
        ElseIf pintCheckType = 2 Then
            Me.Text = MessageCatalog.GetMessage(603, Resources2.StringTable.GetString2(151012))
            btnOk.Text = MessageCatalog.GetMessage(486, Resources2.StringTable.GetString2(151016))
            tbMain.Pages(1).Text = MessageCatalog.GetMessage(604, Resources2.StringTable.GetString2(151020))
        ElseIf pintCheckType = 1 Then
            Me.Text = MessageCatalog.GetMessage(605, Resources2.StringTable.GetString2(151024))
            btnOk.Text = MessageCatalog.GetMessage(95, Resources2.StringTable.GetString2(151028))
            tbMain.Pages(1).Text = MessageCatalog.GetMessage(606, Resources2.StringTable.GetString2(151032))
        End If
    End Sub

    ''' <summary>
    ''' Validates the available grid before OK saves it. Each failure shows one warning and returns
    ''' False, and an exception also returns False. In mode 3 the rows are checked for counts; in
    ''' the other modes at least one row must be checked.
    ''' </summary>
    Private Function CheckGridValue() As Boolean
        Dim intIndex As Integer = 0
        Dim strMsg As String = ""
        Dim rowCounter As Integer
        Try
            If pintCheckType = 3 Then
                For rowCounter = 0 To dgAvailableList.RowCount - 1
                    ' Val turns blank or non-numeric cells into 0, so only a real negative fails
                    ' this pass.
                    If Val(dgAvailableList.Item(10, rowCounter).Value) < 0 Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(609, Resources2.StringTable.GetString2(151096)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        CheckGridValue = False
                        Exit Function
                    End If
                Next
                ' At least one row must ask for more than 0 units; if every count is 0, nothing
                ' would be saved.
                For rowCounter = 0 To dgAvailableList.RowCount - 1
                    If Val(dgAvailableList.Item(10, rowCounter).Value) > 0 Then
                        intIndex = 1
                        Exit For
                    End If
                Next
                If intIndex = 0 Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(610, Resources2.StringTable.GetString2(151100)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    CheckGridValue = False
                    Exit Function
                End If
                For rowCounter = 0 To dgAvailableList.RowCount - 1
                    ' Compares each count with the remaining figure shown in column 9. For
                    ' example, 4 requested against 3 remaining fails.
                    If Val(dgAvailableList.Item(10, rowCounter).Value) > Val(dgAvailableList.Item(9, rowCounter).Value) Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(611, Resources2.StringTable.GetString2(151104)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        CheckGridValue = False
                        Exit Function
                    End If
                Next
                For rowCounter = 0 To dgAvailableList.RowCount - 1
                    ' Calculates the remaining rooms again, because column 9 was filled when the
                    ' grid loaded and may no longer be current.
                    If Val(dgAvailableList.Item(10, rowCounter).Value) > _objRateManagement.CalculateRemainingRooms(dgAvailableList(16, rowCounter).Value, dgAvailableList(4, rowCounter).Value, dtpInTime.Value, dgAvailableList(6, rowCounter).Value, dtpOutTime.Value, cboBuilding.SelectedValue, cboFloor.SelectedValue) Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(611, Resources2.StringTable.GetString2(151108)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        CheckGridValue = False
                        Exit Function
                    End If
                Next
            ElseIf SalesHelpers.CountCheckedRows(dgAvailableList) = 0 Then
                ' Modes 1 and 2 need at least one checked row, and the warning text depends on the
                ' mode.
                If pintCheckType = 2 Then
                    strMsg = MessageCatalog.GetMessage(612, Resources2.StringTable.GetString2(151112))
                ElseIf pintCheckType = 1 Then
                    strMsg = MessageCatalog.GetMessage(613, Resources2.StringTable.GetString2(151116))
                End If
                strMsg = Replace(strMsg, Resources2.StringTable.GetString2(151120), LCase(AppState.AppName))
                zaldetiaMsgBox.Show(strMsg, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                CheckGridValue = False
                Exit Function
            End If
            CheckGridValue = True
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151124), ex.Message, "")
            CheckGridValue = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces a string-table placeholder with AppState.AppName in tab captions, the unit type
    ''' label and the criteria heading.
    ''' </summary>
    Private Sub Format_Room_Label()
        tbpAvailableUnit.Text = Replace(tbpAvailableUnit.Text, Resources2.StringTable.GetString2(151332), AppState.AppName)
        tbpOccupiedUnit.Text = Replace(tbpOccupiedUnit.Text, Resources2.StringTable.GetString2(151336), AppState.AppName)
        lblUnitType.Text = Replace(lblUnitType.Text, Resources2.StringTable.GetString2(151340), AppState.AppName)
        hgCriteria.ValuesPrimary.Heading = Replace(hgCriteria.ValuesPrimary.Heading, Resources2.StringTable.GetString2(151344), AppState.AppName)
    End Sub

    ''' <summary>
    ''' Called once from Load. The handler it attaches re-hooks the key filter each time an editing
    ''' control is shown.
    ''' </summary>
    Private Sub AttachGridEditingHandler()
        AddHandler dgAvailableList.EditingControlShowing, AddressOf dgAvailableList_EditingControlShowing
    End Sub

    ''' <summary>
    ''' Used by OK in mode 1 when AppState.IsCodeChanged is set. Each checked row gets a code from
    ''' CalculateRoomCharge. Codes 2 and 3 block the action, and codes 4 and 5 need a Yes from the
    ''' user. Any other code, including the 0 returned on failure, passes.
    ''' </summary>
    Private Function CheckDateLastNightContinuous() As Boolean
        Dim intRow As Integer = 0
        Dim intCheckControl As Integer
        Dim strIDLast As String = ""
        Dim strIDLastNight As String = ""
        Dim strMsg As String = ""
        Dim blnHasLastNight As Boolean = False
        Try
            For intRow = 0 To dgAvailableList.Rows.Count - 1
                If dgAvailableList.Rows(intRow).Cells(0).Value = True Then
                    ' A booking id of -1 makes CalculateRoomCharge run its query without a
                    ' booking, keyed on unit and in date only.
                    intCheckControl = CalculateRoomCharge(dgAvailableList.Rows(intRow).Cells(2).Value, -1, dgAvailableList.Rows(intRow).Cells(4).Value)
                    If intCheckControl = 4 Or intCheckControl = 5 Then
                        strIDLast = strIDLast & dgAvailableList.Rows(intRow).Cells(8).Value & Resources2.StringTable.GetString2(151352)
                    End If
                    If intCheckControl = 2 Or intCheckControl = 3 Then
                        blnHasLastNight = True
                        strIDLastNight = strIDLastNight & dgAvailableList.Rows(intRow).Cells(8).Value & Resources2.StringTable.GetString2(151356)
                    End If
                End If
            Next
            ' Blocking rows take priority: one warning lists their names from column 8 after the
            ' trailing separator is removed, and no confirmation is asked.
            If blnHasLastNight Then
                If strIDLastNight <> "" Then strIDLastNight = strIDLastNight.Remove(strIDLastNight.LastIndexOf(Resources2.StringTable.GetString2(151360)), 1)
                strMsg = Resources2.StringTable.GetString2(151364) & strIDLastNight & ""
                strMsg = Replace(strMsg, Resources2.StringTable.GetString2(151368), AppState.AppName)
                zaldetiaMsgBox.Show(strMsg, AppState.AppTitle, MessageBoxIcon.Warning)
                CheckDateLastNightContinuous = False
                Exit Function
            End If
            ' Rows needing confirmation are listed in one Yes/No question with AppState contact
            ' details; No cancels the action.
            If strIDLast <> "" Then
                strIDLast = strIDLast.Remove(strIDLast.LastIndexOf(Resources2.StringTable.GetString2(151372)), 1)
                strMsg = Resources2.StringTable.GetString2(151376) & strIDLast & Resources2.StringTable.GetString2(151380) _
                    & AppState.ContactAddress & Resources2.StringTable.GetString2(151384) & AppState.aape & Resources2.StringTable.GetString2(151388)
                strMsg = Replace(strMsg, Resources2.StringTable.GetString2(151392), AppState.AppName)
                If zaldetiaMsgBox.Show(strMsg, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No Then
                    CheckDateLastNightContinuous = False
                    Exit Function
                End If
            End If
            CheckDateLastNightContinuous = True
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151396), ex.Message, "")
            CheckDateLastNightContinuous = False
        End Try
    End Function

    ''' <summary>
    ''' Returns a status code for a unit on a date. A positive booking id runs a query that includes
    ''' that booking; zero or a negative id runs the one without it. Non-numeric results become 0
    ''' through Val, and a failure returns 0.
    ''' </summary>
    Public Function CalculateRoomCharge(ByVal intUnitID As Integer, ByVal intBookID As Integer, ByVal dtmDate As Date) As Integer
        Dim dctParam As Dictionary(Of String, String)
        Dim strSQL As String = ""
        Try
            dctParam = New Dictionary(Of String, String)
            If intBookID > 0 Then
                strSQL = Resources2.StringTable.GetString2(151400)
                dctParam.Add(Resources2.StringTable.GetString2(151404), DateFormatting.FormatDate(CStr(dtmDate.Date), False, True, True))
                dctParam.Add(Resources2.StringTable.GetString2(151408), CStr(intUnitID))
                dctParam.Add(Resources2.StringTable.GetString2(151412), CStr(intBookID))
                CalculateRoomCharge = CInt(Val(DatabaseModule.ExecuteScalarString(strSQL, dctParam)))
                Exit Function
            End If
            strSQL = Resources2.StringTable.GetString2(151416)
            dctParam.Add(Resources2.StringTable.GetString2(151420), DateFormatting.FormatDate(CStr(dtmDate.Date), False, True, True))
            dctParam.Add(Resources2.StringTable.GetString2(151424), CStr(intUnitID))
            CalculateRoomCharge = CInt(Val(DatabaseModule.ExecuteScalarString(strSQL, dctParam)))
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151428), ex.Message, "")
            CalculateRoomCharge = 0
        Finally
            dctParam = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Only in mode 3 on the first tab: selects the count cell of the first selected row and
    ''' focuses the grid. DoEvents lets the focus change finish before SendKeys sends a string-table
    ''' key sequence to the grid.
    ''' </summary>
    Private Sub SetFocusFirstRowAvailableUnit()
        Try
            If pintCheckType = 3 Then
                If tbMain.SelectedIndex = 0 Then
                    If dgAvailableList.SelectedRows.Count > 0 Then
                        dgAvailableList.SelectedRows(0).Cells(10).Selected = True
                        dgAvailableList.Select()
                        blnChargeField = False
                        Application.DoEvents()
                        SendKeys.Send(Resources2.StringTable.GetString2(151432))
                    End If
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151436), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "5. Event (Others)"
    Private Sub ThisForm_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Drops the loader created by OK, if there was one.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            If _objRoomList IsNot Nothing Then
                _objRoomList = Nothing
            End If
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151036), ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Order matters here. blnLoading stays False while RateImporter is built from the hourly and
    ''' period fields and LoadReferenceData fills the form. The flag is set True only at the end, so
    ''' control changes made during setup start no reloads.
    ''' </summary>
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome
            blnLoading = False
            ' Must exist before LoadReferenceData, which can call LoadAvailableUnit in mode 3.
            _objRateManagement = New RateImporter
            _objRateManagement.SetIsSeasonal(pblnHourlyRate)
            _objRateManagement.SetSurchargeByDay(pdctRateByPeriod)
            _objRateManagement.SetCountByDay(pdctCountByPeriod)
            _keyValueStore = New KeyValueStore

            LoadReferenceData()
            AttachGridEditingHandler()
            Format_Room_Label()
            SetFocusFirstRowAvailableUnit()

            blnLoading = True
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151040), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "User Code - [Control Level] Event"
    ''' <summary>
    ''' Changing the building reloads floors and then continues down the chain to unit types and
    ''' available units. It does nothing before Load finishes or when AppState.aams is set.
    ''' </summary>
    Private Sub Combobox_Building_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBuilding.SelectedIndexChanged
        Try
            If Not blnLoading Or AppState.aams Then Exit Sub
            LoadFloor()
            ' Calling the floor handler directly keeps the chain going even when LoadFloor's
            ' selection of index 0 did not change the index and so raised no event.
            Combobox_Floor_SelectedIndexChanged(sender, e)
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151044), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reloads unit types for the new floor and then the available units through the unit type
    ''' handler.
    ''' </summary>
    Private Sub Combobox_Floor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFloor.SelectedIndexChanged
        Try
            If Not blnLoading Or AppState.aams Then Exit Sub
            LoadUnitType()
            Combobox_Unittype_SelectedIndexChanged(sender, e)
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151048), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Any change of unit type reloads the available grid for the current mode and pickers.
    ''' </summary>
    Private Sub Combobox_Unittype_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnitType.SelectedIndexChanged
        Try
            If Not blnLoading Or AppState.aams Then Exit Sub
            LoadAvailableUnit()
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151052), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Releases the RateImporter and closes the form.
    ''' </summary>
    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        _objRateManagement = Nothing
        Me.Close()
    End Sub

    Private Sub Checkbox_selectallStay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAvailableAll.CheckedChanged
        Try
            ' Skipped while a row click is updating this box. Otherwise the box's CheckState, as
            ' 0, 1 or 2, is applied to column 0 of every row.
            If intSetChk <> 0 Then Exit Sub
            SalesHelpers.SetColumnChecked(dgAvailableList, CInt(chkAvailableAll.CheckState), 0)
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151056), ex.Message, "")
        End Try
    End Sub

    Private Sub dgAvailableList_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgAvailableList.CellClick
        Try
            ' Every click first hides all four overlay editors, so at most one is shown, over the
            ' cell just clicked.
            If Not blnLoading Or e.RowIndex = -1 Then Exit Sub

            cboPlanType.Visible = False
            dtpGridDateIn.Visible = False
            ndugridNoOfDays.Visible = False
            nduGridNoOfHours.Visible = False

            Select Case e.ColumnIndex
                Case 0 ' Selected CheckBox
                    ' intSetChk holds off the select-all handler while the header box is synced.
                    ' If the row's edited value reads True, the box is cleared. Otherwise it is
                    ' ticked when the checked count plus this row reaches the row count; for
                    ' example, 4 counted plus 1 against 5 rows ticks it.
                    intSetChk = -1
                    If dgAvailableList(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAvailableAll.Checked = False
                    ElseIf SalesHelpers.CountCheckedRows(dgAvailableList) + 1 >= dgAvailableList.Rows.Count Then
                        chkAvailableAll.Checked = True
                    Else
                        chkAvailableAll.Checked = False
                    End If
                    intSetChk = 0
                    Exit Sub
                Case 11
                    ' Plan editing is off when ChangePlanTypeRight is 0, and it is never offered on
                    ' 24-hour rows.
                    If AppState.ChangePlanTypeRight = 0 Then Exit Sub
                    If dgAvailableList.Rows(e.RowIndex).Cells(14).Value = True Then Exit Sub
                    'assign edit location
                    Dim ordRectangle As Rectangle
                    ' The cell rectangle is relative to the grid, so the grid's Left and Top are
                    ' added to place the combo over the cell in the shared parent.
                    ordRectangle = dgAvailableList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
                    cboPlanType.Location = New Point(dgAvailableList.Left + ordRectangle.X, dgAvailableList.Top + ordRectangle.Y)
                    cboPlanType.Width = ordRectangle.Width
                    cboPlanType.Visible = True
                    intSelRowIndex = dgAvailableList.CurrentRow.Index
                    intSelColIndex = dgAvailableList.CurrentCell.ColumnIndex
                    ' blnLoading is off while the combo takes the cell's text, so
                    ' cboPlanType_SelectedIndexChanged does not reprice the row just because it
                    ' was opened.
                    blnLoading = False
                    cboPlanType.Text = dgAvailableList.Rows(intSelRowIndex).Cells(intSelColIndex).Value
                    blnLoading = True
                Case 4
                    ' The date overlay is not offered in mode 1, where the in date is fixed.
                    If pintCheckType = 1 Then Exit Sub 'means checkin
                    Dim ordRectangle As Rectangle
                    ordRectangle = dgAvailableList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
                    dtpGridDateIn.Location = New Point(dgAvailableList.Left + ordRectangle.X, dgAvailableList.Top + ordRectangle.Y)
                    dtpGridDateIn.Width = ordRectangle.Width
                    dtpGridDateIn.Visible = True
                    intSelRowIndex = dgAvailableList.CurrentRow.Index
                    intSelColIndex = dgAvailableList.CurrentCell.ColumnIndex
                    blnLoading = False
                    With dtpGridDateIn
                        .Format = DateTimePickerFormat.Custom
                        .CustomFormat = AppState.dateFormat
                        .Value = dgAvailableList.Rows(intSelRowIndex).Cells(intSelColIndex).Value
                        ' The range is set after Value, so the cell's date must already lie
                        ' between pdtmInDate and pdtmOutDate. The accepted date is kept for
                        ' rollback.
                        .MinDate = pdtmInDate
                        .MaxDate = pdtmOutDate
                    End With
                    blnLoading = True
                    dtpGridCurrDateIn = dtpGridDateIn.Value.Date 'for change checkout date when check-in date changed.
                Case 5
                    Dim ordRectangle As Rectangle
                    ordRectangle = dgAvailableList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
                    ' Rows with the 24-hour flag get an hours spinner; the others get a days
                    ' spinner.
                    If dgAvailableList.Rows(e.RowIndex).Cells(14).Value = True Then
                        nduGridNoOfHours.Location = New Point(dgAvailableList.Left + ordRectangle.X, dgAvailableList.Top + ordRectangle.Y)
                        nduGridNoOfHours.Width = ordRectangle.Width
                        nduGridNoOfHours.Visible = True
                        intSelRowIndex = dgAvailableList.CurrentRow.Index
                        intSelColIndex = dgAvailableList.CurrentCell.ColumnIndex
                        blnLoading = False
                        Dim intHourDays As Integer = SalesHelpers.ResolveDateRangeDays(dtpInDate.Value.Date, dgAvailableList.Rows(intSelRowIndex).Cells(13).Value)
                        With nduGridNoOfHours
                            .Value = dgAvailableList.Rows(intSelRowIndex).Cells(intSelColIndex).Value
                            .Minimum = 1
                            .Increment = 1
                            ' The largest number of hours is the current hours plus the hours from
                            ' the row's out time to dtpOutTime.MaxDate. For example, 3 hours
                            ' ending at 14:00, with a limit of 00:00 the next day, allows up to 3
                            ' + 10 = 13.
                            .Maximum = .Value + DateDiff(DateInterval.Hour, dgAvailableList.Rows(dgAvailableList.CurrentCell.RowIndex).Cells(6).Value, dtpOutTime.MaxDate)
                        End With
                        blnLoading = True
                    Else
                        ndugridNoOfDays.Location = New Point(dgAvailableList.Left + ordRectangle.X, dgAvailableList.Top + ordRectangle.Y)
                        ndugridNoOfDays.Width = ordRectangle.Width
                        ndugridNoOfDays.Visible = True
                        intSelRowIndex = dgAvailableList.CurrentRow.Index
                        intSelColIndex = dgAvailableList.CurrentCell.ColumnIndex
                        blnLoading = False
                        Dim intDays As Integer = SalesHelpers.ResolveDateRangeDays(dtpInDate.Value.Date, dgAvailableList.Rows(intSelRowIndex).Cells(13).Value)
                        With ndugridNoOfDays
                            .Value = dgAvailableList.Rows(intSelRowIndex).Cells(intSelColIndex).Value
                            ' Days move in steps of the row plan's day count, and cannot go below
                            ' one step or above the form's nights. With a 7-day plan and 14
                            ' nights, only 7 or 14 can be chosen.
                            .Minimum = intDays
                            .Increment = intDays
                            .Maximum = nduNoOfDays.Value
                        End With
                        blnLoading = True
                        intMaxNoOfDaysGrid = ndugridNoOfDays.Value
                    End If
            End Select

        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151060), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles the 24-hour check box in column 14, switching a row between a stay by days and a
    ''' stay by hours.
    ''' </summary>
    Private Sub dgAvailableList_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgAvailableList.CellContentClick
        Dim strMsg As String
        Dim strType As String = ""
        strMsg = ""
        Try
            If Not blnLoading Or e.RowIndex = -1 Then Exit Sub
            Dim intColIndex As Integer = e.ColumnIndex

            Select Case intColIndex
                Case 14 '24Hr
                    intSelRowIndex = dgAvailableList.CurrentRow.Index
                    ' A locked cell comes from a row that arrived without the 24-hour flag; it
                    ' gets a warning and no change.
                    If dgAvailableList.Rows(intSelRowIndex).Cells(14).ReadOnly Then
                        strMsg = MessageCatalog.GetMessage(607, Resources2.StringTable.GetString2(151064))
                        strMsg = Replace(strMsg, Resources2.StringTable.GetString2(151068), LCase(AppState.AppName))
                        zaldetiaMsgBox.Show(strMsg, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                    ' Column 15 tracks whether the row is hourly. On the first switch, it becomes
                    ' 1, the plan combo text is set to AppState.AlertTitle, and the row becomes a
                    ' one-hour stay starting at the in time.
                    If dgAvailableList.Rows(intSelRowIndex).Cells(15).Value = 0 Then
                        cboPlanType.Text = AppState.AlertTitle
                        dgAvailableList.Rows(intSelRowIndex).Cells(15).Value = 1
                        dgAvailableList.Rows(intSelRowIndex).Cells(4).Value = dgAvailableList.Rows(intSelRowIndex).Cells(4).Value & Resources2.StringTable.GetString2(151072) & DateFormatting.FormatTime(CStr(dtpInTime.Value), False)
                        dgAvailableList.Rows(intSelRowIndex).Cells(5).Value = 1
                        strType = dtpInTime.Value.AddHours(1).ToString
                        strType = dtpInTime.Value.AddHours(1).ToString
                        ' The out value is rebuilt from the in date and the part of the in time
                        ' plus one hour that follows the first occurrence of a string-table
                        ' separator.
                        dgAvailableList.Rows(intSelRowIndex).Cells(6).Value = dtpInDate.Value & Resources2.StringTable.GetString2(151076) & strType.Substring(strType.ToString.IndexOf(Resources2.StringTable.GetString2(151080)) + 1)
                    Else
                        ' Switching back resets the row to the form's in date, nights and out
                        ' date.
                        dgAvailableList.Rows(intSelRowIndex).Cells(15).Value = 0
                        dgAvailableList.Rows(intSelRowIndex).Cells(4).Value = dtpInDate.Value.Date
                        dgAvailableList.Rows(intSelRowIndex).Cells(5).Value = nduNoOfDays.Value
                        dgAvailableList.Rows(intSelRowIndex).Cells(6).Value = dtpOutDate.Value.Date
                    End If
            End Select

        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151084), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the user changes the number of nights. The stay must end by pdtmOutDate. For
    ''' example, in on the 10th with 6 nights gives the 16th, and against an out date of the 15th
    ''' the change is undone and the last accepted count restored.
    ''' </summary>
    Private Sub ndunumbernights_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nduNoOfDays.ValueChanged
        Try
            If blnLoading = False Then Exit Sub
            If DateAdd(DateInterval.Day, CDbl(nduNoOfDays.Value), dtpInDate.Value.Date) > pdtmOutDate Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(608, Resources2.StringTable.GetString2(151088)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' blnLoading is off while the old count is put back, so this handler does not run
                ' again for the rollback.
                blnLoading = False
                nduNoOfDays.Value = intMaxNoOfDays
                blnLoading = True
                Exit Sub
            End If
            ' Once the plan's day count is above 1, any accepted change of nights sets
            ' pintExtendDays to 1.
            If intRangeDays > 1 Then
                pintExtendDays = 1
            End If

            ' Moves the out date, reloads the available units, then records the new count as the
            ' rollback value and updates the header dates.
            dtpOutDate.Value = dtpInDate.Value.AddDays(nduNoOfDays.Value)
            LoadAvailableUnit()
            intMaxNoOfDays = CInt(nduNoOfDays.Value)
            LoadButtonTextDateShow()
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151092), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' OK acts on the visible tab. The first tab validates and saves the available grid through
    ''' RateImporter. The second runs the booking procedure for each checked held row and then one
    ''' batch command. Either way, it reloads its grid and refreshes TapeChartForm.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim blnApplyDiscount As Boolean
        Dim intStayCheckInOutID As Integer
        intStayCheckInOutID = 0
        Dim dlgResult As MsgBoxResult
        Dim lstStayCheckInOut As String
        Dim strSQL As String
        Try
            If tbMain.SelectedIndex = 0 Then
                If Not CheckGridValue() Then Exit Sub
                ' The last-night check applies only in mode 1 when AppState.IsCodeChanged is set;
                ' a failed check stops OK before any state is passed on.
                If AppState.IsCodeChanged AndAlso pintCheckType = 1 AndAlso Not CheckDateLastNightContinuous() Then
                    Exit Sub
                End If

                ' Copies the mode, dates, times, building, floor, booking and guest data into
                ' RateImporter just before SaveGridRates reads them.
                With _objRateManagement
                    .SetReportMode(pintCheckType)
                    .SetSearchStart(dtpInDate.Value.Date)
                    .SetSearchEnd(dtpOutDate.Value.Date)
                    .SetRangeStart(dtpInTime.Value)
                    .SetRangeEnd(dtpOutTime.Value)
                    .SetExtraChargeA(cboBuilding.SelectedValue)
                    .SetExtraChargeB(cboFloor.SelectedValue)
                    .SetOperatorId(pintBookingID)
                    .SetPriorityA(pintGuestCount)
                    .SetPriorityB(pintExtraCount)
                    .SetPromotional(pblnIsHourly)
                    .SetRemarks(pstrPlanText)
                    .SetSendNotice(pblnIsPriceLocked)
                    blnApplyDiscount = False
                    ' Asks only when the booking has a discount and asking is enabled. No is the
                    ' default button. Cancel stops OK, Yes applies the discount, and No saves
                    ' without it. The result is compared as MsgBoxResult, whose Yes and Cancel
                    ' values equal DialogResult's.
                    If pblnHasDiscount AndAlso pblnAskConfirm Then
                        dlgResult = zaldetiaMsgBox.Show(MessageCatalog.GetMessage(614, Resources2.StringTable.GetString2(151128)), AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                        If dlgResult = MsgBoxResult.Cancel Then
                            Exit Sub
                        End If
                        If dlgResult = MsgBoxResult.Yes Then
                            blnApplyDiscount = True
                        End If
                    End If
                    ' Without the discount every discount setting is reset to zero, so values from
                    ' an earlier OK are not reused.
                    If blnApplyDiscount Then
                        .SetHasDiscount(pblnHasDiscount)
                        .SetFixedDiscount(pdblDiscount)
                        .SetDiscountKind(pshtPaymentTerm)
                        .SetDiscountRateA(pdblDeposit)
                        .SetDiscountRateB(pdblTax)
                        .SetDiscountRateC(pdblSurcharge)
                        .SetDiscountRateD(pdblExtraCharge)
                    Else
                        .SetHasDiscount(False)
                        .SetFixedDiscount(0)
                        .SetDiscountKind(0)
                        .SetDiscountRateA(0)
                        .SetDiscountRateB(0)
                        .SetDiscountRateC(0)
                        .SetDiscountRateD(0)
                    End If
                    .SetOverride(pblnAutoConfirm)
                    .SetRoomTypeCode(pstrRemark)
                End With

                ' The success message depends on the mode. The grid is reloaded whether the save
                ' worked or not.
                If _objRateManagement.SaveGridRates(dgAvailableList) Then
                    If pintCheckType = 3 Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(615, Resources2.StringTable.GetString2(151132)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ElseIf pintCheckType = 2 Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(616, Resources2.StringTable.GetString2(151136)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ElseIf pintCheckType = 1 Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(617, Resources2.StringTable.GetString2(151140)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
                LoadAvailableUnit()
                cboPlanType.Visible = False
                dtpGridDateIn.Visible = False
                ndugridNoOfDays.Visible = False
            ElseIf tbMain.SelectedIndex = 1 Then
                strSQL = ""
                ' At least one held row must be checked.
                If SalesHelpers.CountCheckedRows(dgOccupiedList) = 0 Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(151144), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                ' Joins the stay ids from column 3 of the checked rows; the list is built into one
                ' mode-specific command with the booking id.
                lstStayCheckInOut = SalesHelpers.JoinCheckedValues(dgOccupiedList, 3, 0, True)
                If pintCheckType = 3 Then
                    strSQL = Resources2.StringTable.GetString2(151148) & pintBookingID & Resources2.StringTable.GetString2(151152) & lstStayCheckInOut & Resources2.StringTable.GetString2(151156)
                ElseIf pintCheckType = 2 Then
                    strSQL = Resources2.StringTable.GetString2(151160) & pintBookingID & Resources2.StringTable.GetString2(151164) & lstStayCheckInOut & Resources2.StringTable.GetString2(151168)
                ElseIf pintCheckType = 1 Then
                    strSQL = Resources2.StringTable.GetString2(151172) & pintBookingID & Resources2.StringTable.GetString2(151176) & lstStayCheckInOut & Resources2.StringTable.GetString2(151180)
                End If

                ' SendSummaryRequests gets the same arguments in all three branches; a mode
                ' outside 1 to 3 skips it.
                _objRoomList = New CheckInInfoLoader
                If pintCheckType = 3 Then
                    _objRoomList.SendSummaryRequests(pintCheckType, pintBookingID)
                ElseIf pintCheckType = 2 Then
                    _objRoomList.SendSummaryRequests(pintCheckType, pintBookingID)
                ElseIf pintCheckType = 1 Then
                    _objRoomList.SendSummaryRequests(pintCheckType, pintBookingID)
                End If

                _objRateManagement.SetOperatorId(pintBookingID)
                ' Runs the booking procedure for each checked stay before the batch command below.
                For intRow As Integer = 0 To dgOccupiedList.Rows.Count - 1
                    If dgOccupiedList(0, intRow).Value = True Then
                        intStayCheckInOutID = CInt(dgOccupiedList(3, intRow).Value.ToString)
                        _objRateManagement.RunBookingProcedure(pintCheckType, intStayCheckInOutID, True)
                    End If
                Next
                ' The success message appears only when the batch command reports success; the
                ' held list is reloaded either way.
                If DatabaseModule.ExecuteCommand(strSQL) Then
                    If pintCheckType = 3 Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(615, Resources2.StringTable.GetString2(151184)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ElseIf pintCheckType = 2 Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(616, Resources2.StringTable.GetString2(151188)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ElseIf pintCheckType = 1 Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(617, Resources2.StringTable.GetString2(151192)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
                LoadOccupiedUnit()
            End If

            ' Runs after either tab is processed, including when the tab index is neither 0 nor 1.
            My.Forms.TapeChartForm.RefreshFloorView()
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151196), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles a new in date. Check-in is disabled for dates after AppState.ReferenceDate. The stay
    ''' must still end by pdtmOutDate; otherwise the last accepted date is restored with blnLoading
    ''' off. An accepted date moves the out date, reloads the grid and becomes the new rollback
    ''' value.
    ''' </summary>
    Private Sub datetimepicker_indate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpInDate.ValueChanged
        Try
            If blnLoading = False Then Exit Sub
            If dtpInDate.Value.Date > AppState.ReferenceDate.Date Then
                btnCheckIn.Enabled = ButtonEnabled.False
            Else
                btnCheckIn.Enabled = ButtonEnabled.True
            End If
            ' Only the date parts are compared here, whereas the nights handler compares with the
            ' full pdtmOutDate.
            If DateAdd(DateInterval.Day, CDbl(nduNoOfDays.Value), dtpInDate.Value.Date) > pdtmOutDate.Date Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(618, Resources2.StringTable.GetString2(151200)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                blnLoading = False
                dtpInDate.Value = dtmCurrCheckInDate
                blnLoading = True
                Exit Sub
            End If

            dtpOutDate.Value = dtpInDate.Value.AddDays(nduNoOfDays.Value)
            LoadAvailableUnit()
            dtmCurrCheckInDate = dtpInDate.Value
            LoadButtonTextDateShow()
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151204), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the overlay plan combo changes for the current row. It rejects a plan whose days
    ''' go past the out date, or whose days do not divide the row's stay. Otherwise it asks the
    ''' database for the charge and writes the plan and charge into the row.
    ''' </summary>
    Private Sub cboPlanType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPlanType.SelectedIndexChanged
        Dim dblCharge As Double
        Dim dctParam As Dictionary(Of String, String)
        Dim dtmCheckInDate As Date
        Dim dtmCheckOutDate As Date
        Dim intPlanID As Integer
        Dim intPlanDays As Integer
        Dim intOccID As Integer
        Dim intRow As Integer
        Dim strSQL As String = ""
        Try
            If blnLoading = False Then Exit Sub
            dctParam = New Dictionary(Of String, String)
            intRow = dgAvailableList.CurrentCell.RowIndex
            ' Turns the selected plan value into a plan id with a query, and then into a day count
            ' for the in date.
            intPlanID = CInt(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(151208) & cboPlanType.SelectedValue & Resources2.StringTable.GetString2(151212))))
            intPlanDays = SalesHelpers.ResolveDateRangeDays(dtpInDate.Value.Date, intPlanID)
            dtmCheckInDate = dgAvailableList.Rows(intRow).Cells(4).Value
            dtmCheckOutDate = dgAvailableList.Rows(intRow).Cells(6).Value
            Dim intUnitID As Integer = CInt(Val(dgAvailableList.Rows(intRow).Cells(2).Value))
            intOccID = CInt(Val(dgAvailableList.Rows(intRow).Cells(16).Value))
            ' For example, a 7-day plan on a row starting the 10th is rejected when the form's out
            ' date is before the 17th.
            If dtmCheckInDate.AddDays(intPlanDays) > dtpOutDate.Value.Date Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(19, Resources2.StringTable.GetString2(151216)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                cboPlanType.Visible = False
                Exit Sub
            End If
            Dim intStayDays As Integer = DateDiff(DateInterval.Day, dtmCheckInDate, dtmCheckOutDate)
            ' The stay length must be a whole number of plan periods: 14 days with a 7-day plan
            ' passes, 10 days does not. A plan that resolves to 0 days makes the Mod raise, which
            ' lands in the Catch.
            If intStayDays Mod intPlanDays <> 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(19, Resources2.StringTable.GetString2(151220)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                cboPlanType.Visible = False
                Exit Sub
            End If
            ' The hourly query also takes the extra guest count, and both queries are keyed on the
            ' row's in date, column 16 id and selected plan.
            If pblnIsHourly Then
                strSQL = Resources2.StringTable.GetString2(151224)
                dctParam.Add(Resources2.StringTable.GetString2(151228), DateFormatting.FormatDate(CStr(dtmCheckInDate), False, True, True))
                dctParam.Add(Resources2.StringTable.GetString2(151232), CStr(intOccID))
                dctParam.Add(Resources2.StringTable.GetString2(151236), CStr(cboPlanType.SelectedValue))
                dctParam.Add(Resources2.StringTable.GetString2(151240), CStr(pintExtraCount))
            Else
                strSQL = Resources2.StringTable.GetString2(151244)
                dctParam.Add(Resources2.StringTable.GetString2(151248), DateFormatting.FormatDate(CStr(dtmCheckInDate), False, True, True))
                dctParam.Add(Resources2.StringTable.GetString2(151252), CStr(intOccID))
                dctParam.Add(Resources2.StringTable.GetString2(151256), CStr(cboPlanType.SelectedValue))
            End If
            dblCharge = Val(DatabaseModule.ExecuteScalarString(strSQL, dctParam))
            ' Column 3 takes the plan value, 11 the plan name, 13 the plan id and 12 the new
            ' charge.
            dgAvailableList.Rows(intRow).Cells(3).Value = cboPlanType.SelectedValue
            dgAvailableList.Rows(intRow).Cells(11).Value = cboPlanType.Text
            dgAvailableList.Rows(intRow).Cells(13).Value = intPlanID
            dgAvailableList.Rows(intRow).Cells(12).Value = dblCharge
            ' The days spinner is re-stepped to the new plan, so later day edits stay in whole
            ' plan periods.
            ndugridNoOfDays.Minimum = intPlanDays
            ndugridNoOfDays.Increment = intPlanDays
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151260), ex.Message, "")
        Finally
            dctParam = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The overlays are placed at a cell's screen position, so scrolling hides them instead of
    ''' leaving them over the wrong cell.
    ''' </summary>
    Private Sub dgAvailableList_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles dgAvailableList.Scroll
        cboPlanType.Visible = False
        dtpGridDateIn.Visible = False
        ndugridNoOfDays.Visible = False
    End Sub

    ''' <summary>
    ''' Entering the charge or count cell sets which key rule the filter uses and sends a
    ''' string-table key sequence to the grid.
    ''' </summary>
    Private Sub dgAvailableList_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgAvailableList.CellEnter
        Try
            If dgAvailableList.CurrentRow.Index = -1 Then Exit Sub
            Select Case e.ColumnIndex
                Case 12
                    blnChargeField = True
                    SendKeys.Send(Resources2.StringTable.GetString2(151264))
                Case 10
                    blnChargeField = False
                    SendKeys.Send(Resources2.StringTable.GetString2(151268))
            End Select
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151272), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sorting would move rows under an open overlay, so a header click hides them.
    ''' </summary>
    Private Sub dgAvailableList_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgAvailableList.ColumnHeaderMouseClick
        cboPlanType.Visible = False
        dtpGridDateIn.Visible = False
        ndugridNoOfDays.Visible = False
    End Sub

    ''' <summary>
    ''' Same as the available select-all box, applied to column 0 of the held grid.
    ''' </summary>
    Private Sub chkOccupied_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOccupied.CheckedChanged
        Try
            If intSetChk <> 0 Then Exit Sub
            SalesHelpers.SetColumnChecked(dgOccupiedList, CInt(chkOccupied.CheckState), 0)
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151276), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the held grid's select-all box in step with row clicks, using the same rule as the
    ''' available grid.
    ''' </summary>
    Private Sub dgOccupiedList_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgOccupiedList.CellClick
        Try
            If Not blnLoading Or e.RowIndex = -1 Then Exit Sub
            Dim intColIndex As Integer = e.ColumnIndex
            If intColIndex = 0 Then
                intSetChk = -1
                If dgOccupiedList(0, e.RowIndex).EditedFormattedValue = True Then
                    chkOccupied.Checked = False
                ElseIf SalesHelpers.CountCheckedRows(dgOccupiedList) + 1 >= dgOccupiedList.Rows.Count Then
                    chkOccupied.Checked = True
                Else
                    chkOccupied.Checked = False
                End If
                intSetChk = 0
            End If
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151280), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Switching tabs updates the count and whether OK is enabled, and in mode 3 moves focus back
    ''' to the first count cell.
    ''' </summary>
    Private Sub tbMain_SelectedPageChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tbMain.SelectedPageChanged
        If Not blnLoading Then Exit Sub
        LoadTotalCount()
        SetFocusFirstRowAvailableUnit()
    End Sub

    ''' <summary>
    ''' Runs when the per-row date overlay changes. The row is stretched from the new date to
    ''' pdtmOutDate, not kept at its old length, and then repriced. For example, with an out date of
    ''' the 15th, a new in date of the 12th gives 3 days, ending on the 15th.
    ''' </summary>
    Private Sub dtpGridDateIn_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpGridDateIn.ValueChanged
        Dim drValueCode As Dictionary(Of String, String)
        Dim dtmCheckInDate As Date
        Dim intCountDay As Integer
        Dim intRow As Integer = 0
        intCountDay = 0
        Dim intAverageTotal As Integer
        Dim intUnitID As Integer
        Dim intOccID As Integer
        Dim strDate As String
        Dim strCriteria As String
        Try
            If blnLoading = False Then Exit Sub
            drValueCode = New Dictionary(Of String, String)

            intRow = dgAvailableList.CurrentCell.RowIndex 'find row
            dtmCheckInDate = dgAvailableList.Rows(intRow).Cells(4).Value
            intCountDay = dgAvailableList.Rows(intRow).Cells(5).Value
            ' At least one night must remain before pdtmOutDate. Otherwise the previous date is
            ' put back with blnLoading off.
            If DateAdd(DateInterval.Day, 1, dtpGridDateIn.Value.Date) > pdtmOutDate Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(608, Resources2.StringTable.GetString2(151284)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                blnLoading = False
                dtpGridDateIn.Value = dtpGridCurrDateIn
                blnLoading = True
                Exit Sub
            End If
            intCountDay = DateDiff(DateInterval.Day, dtpGridDateIn.Value.Date, pdtmOutDate.Date)
            dgAvailableList.Rows(intRow).Cells(4).Value = dtpGridDateIn.Value.Date
            dgAvailableList.Rows(intRow).Cells(6).Value = dtpGridDateIn.Value.AddDays(intCountDay)
            dgAvailableList.Rows(intRow).Cells(5).Value = intCountDay
            strCriteria = ""
            intUnitID = dgAvailableList.Rows(intRow).Cells(2).Value
            intOccID = dgAvailableList.Rows(intRow).Cells(16).Value
            ' The charge query takes the row's column 16 id, the column 3 value and the new date;
            ' the result goes into column 12.
            intAverageTotal = dgAvailableList.Rows(intRow).Cells(3).Value
            strDate = DateFormatting.FormatDate(CStr(dtpGridDateIn.Value.Date), False, True, True)
            strCriteria = Resources2.StringTable.GetString2(151288)
            drValueCode.Add(Resources2.StringTable.GetString2(151292), CStr(intOccID))
            drValueCode.Add(Resources2.StringTable.GetString2(151296), CStr(intAverageTotal))
            drValueCode.Add(Resources2.StringTable.GetString2(151300), strDate)
            dgAvailableList.Rows(intRow).Cells(12).Value = Val(DatabaseModule.ExecuteScalarString(strCriteria, drValueCode))
            ' Records the accepted date as the rollback value.
            dtpGridCurrDateIn = dtpGridDateIn.Value.Date
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151304), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the per-row days spinner changes. The new length must end by pdtmOutDate or the
    ''' last accepted count is restored. Otherwise the row's days and out date follow it, and the
    ''' value becomes the new rollback point.
    ''' </summary>
    Private Sub nduGridNoOfDays_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ndugridNoOfDays.ValueChanged
        Try
            If blnLoading = False Then Exit Sub
            Dim DtDays As Date
            Dim introw As Integer = dgAvailableList.CurrentCell.RowIndex 'find row
            DtDays = dgAvailableList.Rows(introw).Cells(4).Value
            If DateAdd(DateInterval.Day, CDbl(ndugridNoOfDays.Value), DtDays) > pdtmOutDate Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1181, Resources2.StringTable.GetString2(151308)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                blnLoading = False
                ndugridNoOfDays.Value = intMaxNoOfDaysGrid
                blnLoading = True
                Exit Sub
            End If
            dgAvailableList.Rows(introw).Cells(5).Value = ndugridNoOfDays.Value
            dgAvailableList.Rows(introw).Cells(6).Value = DtDays.AddDays(ndugridNoOfDays.Value)
            intMaxNoOfDaysGrid = ndugridNoOfDays.Value
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151312), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each mode button sets the mode, the title, the three toggle states and the unit type
    ''' visibility, then reloads both grids. Reservation leaves the in date editable.
    ''' </summary>
    Private Sub btnReservation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReservation.Click
        pintCheckType = 2
        dtpInDate.Enabled = True
        LoadFormTitleBtnText()
        btnBooking.Checked = ButtonCheckState.Unchecked
        btnCheckIn.Checked = ButtonCheckState.Unchecked
        btnReservation.Checked = ButtonCheckState.Checked
        cboUnitType.Visible = True
        lblUnitType.Visible = cboUnitType.Visible
        lblBookingComment.Visible = Not cboUnitType.Visible
        LoadAvailableUnit()
        LoadOccupiedUnit()
    End Sub

    Private Sub btnCheckIn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCheckIn.Click
        pintCheckType = 1
        ' Check-in locks the in date, matching the lock LoadAvailableUnit applies in mode 1.
        dtpInDate.Enabled = False
        LoadFormTitleBtnText()
        btnBooking.Checked = ButtonCheckState.Unchecked
        btnReservation.Checked = ButtonCheckState.Unchecked
        btnCheckIn.Checked = ButtonCheckState.Checked
        cboUnitType.Visible = True
        lblUnitType.Visible = cboUnitType.Visible
        lblBookingComment.Visible = Not cboUnitType.Visible
        LoadAvailableUnit()
        LoadOccupiedUnit()
    End Sub

    Private Sub btnBooking_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBooking.Click
        pintCheckType = 3
        dtpInDate.Enabled = True
        LoadFormTitleBtnText()
        btnReservation.Checked = ButtonCheckState.Unchecked
        btnCheckIn.Checked = ButtonCheckState.Unchecked
        btnBooking.Checked = ButtonCheckState.Checked
        ' Booking hides the unit type filter and shows the booking comment instead.
        cboUnitType.Visible = False
        lblUnitType.Visible = cboUnitType.Visible
        lblBookingComment.Visible = Not cboUnitType.Visible
        LoadAvailableUnit()
        LoadOccupiedUnit()
    End Sub

    ''' <summary>
    ''' Runs when the per-row hours spinner changes; the row's out time is its in time plus the
    ''' hours.
    ''' </summary>
    Private Sub nduGridNoOfHours_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nduGridNoOfHours.ValueChanged
        Dim dtmCheckIn As Date
        Dim introw As Integer = 0
        Try
            If blnLoading = False Then Exit Sub
            ToolTip1.RemoveAll()
            introw = dgAvailableList.CurrentCell.RowIndex 'find row
            dtmCheckIn = dgAvailableList.Rows(introw).Cells(4).Value
            dgAvailableList.Rows(introw).Cells(6).Value = dtmCheckIn.AddHours(nduGridNoOfHours.Value)
            dgAvailableList.Rows(introw).Cells(5).Value = nduGridNoOfHours.Value
            ' A balloon tip appears for 5 seconds when the hours reach a maximum other than 24.
            ' For example, at 13 of 13 the tip shows, and at 24 of 24 it does not.
            If nduGridNoOfHours.Value = nduGridNoOfHours.Maximum And nduGridNoOfHours.Maximum <> 24 Then
                ToolTip1.IsBalloon = True
                ToolTip1.InitialDelay = 0
                ToolTip1.Show(MessageCatalog.GetMessage(619, Resources2.StringTable.GetString2(151316)) & Resources2.StringTable.GetString2(151320) & MessageCatalog.GetMessage(620, Resources2.StringTable.GetString2(151324)), nduGridNoOfHours, New Point(20, -50), 5000)
            End If
        Catch ex As Exception
            AppState.HandleError(pstrProgName & Resources2.StringTable.GetString2(151328), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' A double click is handled as a single content click on the same cell.
    ''' </summary>
    Private Sub dgAvailableList_CellContentDoubleClick(ByVal sender As System.Object, ByVal e As DataGridViewCellEventArgs) Handles dgAvailableList.CellContentDoubleClick
        dgAvailableList_CellContentClick(sender, e)
    End Sub

    ''' <summary>
    ''' The handler is removed before it is added again, so the key filter is attached once however
    ''' often the grid shows its editing control.
    ''' </summary>
    Private Sub dgAvailableList_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        RemoveHandler e.Control.KeyPress, AddressOf dgAvailableList_CurrencyTextBox_KeyPress
        AddHandler e.Control.KeyPress, AddressOf dgAvailableList_CurrencyTextBox_KeyPress
    End Sub

    ''' <summary>
    ''' Reads the editing control's text through a property named in the string table, and passes it
    ''' with the key and blnChargeField to SalesHelpers.IsKeyAllowedForText. The result goes
    ''' straight into e.Handled, and a True value keeps the key out of the cell.
    ''' </summary>
    Private Sub dgAvailableList_CurrencyTextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        e.Handled = SalesHelpers.IsKeyAllowedForText(e.KeyChar, CStr(CallByName(sender, Resources2.StringTable.GetString2(151348), CallType.Get)), blnChargeField, False, False)
    End Sub
#End Region

End Class
