Imports System.Data.SqlClient

''' <summary>
''' Booking steps that the reservation, check-in and unit-change forms call and that no other
''' piece of the loader holds under any name. They work on the loader's own fields and on the
''' bookings table the tape chart reads (roombookingtable: resbookingid, roomid, groupmasterid,
''' resstatusid, where status 1 is a checked-in stay).
''' </summary>
Partial Public Class CheckInInfoLoader

    Private _planTypeNumber As Integer = -1
    Private _bookingNumber As String = ""
    Private _stayId As Integer = -1
    Private _rowKey As String = ""
    Private _otherChargesTotal As Double
    Private _houseKeepingLimit As Integer

    ''' <summary>The plan type the booking is saved with.</summary>
    Public Sub SetPlanTypeID(ByVal planTypeId As Object)
        _planTypeNumber = CInt(Val(planTypeId))
    End Sub

    Public Function GetPlanTypeID() As Integer
        Return _planTypeNumber
    End Function

    ''' <summary>Takes the plan the check-in form accepted as the booking's plan.</summary>
    Public Sub ApplyPlanType(ByVal planTypeId As Integer)
        _planTypeNumber = planTypeId
    End Sub

    Public Sub SetBookingID(ByVal bookingNumber As String)
        _bookingNumber = bookingNumber
    End Sub

    Public Sub SetStayId(ByVal stayId As Integer)
        _stayId = stayId
    End Sub

    ''' <summary>The stay's arrival and departure, the period the rates are keyed by.</summary>
    Public Sub SetDateTime(ByVal arrival As Date, ByVal departure As Date)
        PeriodStart = arrival
        PeriodEnd = departure
    End Sub

    Public Sub SetStayDates(ByVal arrival As Date, ByVal departure As Date)
        SetDateTime(arrival, departure)
    End Sub

    ''' <summary>The working key of the booking whose rows the next steps read.</summary>
    Public Sub SetRowID(ByVal key As String)
        _rowKey = key
    End Sub

    Public Sub SetPlanFranchiseId(ByVal key As String)
        _rowKey = key
    End Sub

    ''' <summary>Keeps the other-charges total of the key for the business-source totals.</summary>
    Public Sub SetOtherCharges(ByVal key As String)
        LoadChargeTotals(key)
        _otherChargesTotal = _latitude
    End Sub

    ''' <summary>Occupancy charge plus its tax, as the rate form shows them.</summary>
    Public Function GetSumOccupancyTotalForRateAmt() As Double
        Return GetTotal(_rowKey, True) + GetTotalForPeriod(_rowKey, True, "", -1)
    End Function

    ''' <summary>The whole rent: occupancy charge, tax and other charges.</summary>
    Public Function GetSumTotalRentAmt() As Double
        Return GetSumOccupancyTotalForRateAmt() + _otherChargesTotal
    End Function

    ''' <summary>
    ''' Keeps the stay length (nights, at least one) that limits the housekeeping interval.
    ''' </summary>
    Public Sub LoadHouseKeepingFrequencyLimit(ByVal key As String, ByVal arrival As Date, ByVal departure As Date, ByVal arrivalTime As Date, ByVal departureTime As Date)
        _houseKeepingLimit = Math.Max(1, CInt(DateDiff(DateInterval.Day, arrival.Date, departure.Date)))
    End Sub

    ''' <summary>
    ''' The arrival moves while the departure stays: the period starts on the new arrival and the
    ''' rate of the booking's plan is read again for it (Discount).
    ''' </summary>
    Public Sub ApplyArrivalChange(ByVal key As String, ByVal bookingId As Integer, ByVal departure As Date, ByVal bookingType As Integer, ByVal isDaily As Boolean, ByVal arrival As Date, ByVal isUpdate As Boolean, ByVal isPosted As Boolean, ByVal isExisting As Boolean, ByVal discount As Integer)
        SetDateTime(arrival, departure)
        If _planTypeNumber > 0 Then CalculateTotal(CStr(_planTypeNumber), AppState.DayTypes, arrival)
    End Sub

    ''' <summary>Loads the rate of the booking's plan for its guests.</summary>
    Public Sub PopulateRateCode(ByVal key As String, ByVal guestCount As Integer)
        _rowKey = key
        If _planTypeNumber > 0 Then CalculateTotal(CStr(_planTypeNumber), AppState.DayTypes, PeriodStart)
    End Sub

    ''' <summary>Loads the saved rates of a booking that already exists into the key's rows.</summary>
    Public Sub PopulateRoomRateNew(ByVal bookingId As Integer, ByVal key As String, ByVal bookingType As String, ByVal isDaily As Boolean)
        _rowKey = key
        If bookingId > 0 Then ProcessRates(key, CInt(Val(bookingType)), isDaily)
    End Sub

    ''' <summary>Drops the key's plan rate and length so that the next steps rebuild them.</summary>
    Public Sub ResetRoomPlan(ByVal key As String)
        _rowKey = key
        _averageValue = 0
        _countryCode = 0
    End Sub

    ''' <summary>Taxes follow the occupancy charges of the key.</summary>
    Public Sub RecalculateTaxes(ByVal key As String)
        ExportReport(key, False, True, "", -1, False, Date.MinValue)
    End Sub

    ''' <summary>A plan priced per day (per-day rates applied) fixes the plan and the rent.</summary>
    Public Function PopulatePlanTypeDetails(ByVal key As String, ByVal bookingType As Integer) As Boolean
        _rowKey = key
        Return CheckRoomPriceDayExist(key)
    End Function

    Public Function CheckRoomPriceDayExist(ByVal key As String) As Boolean
        Return IsMemberRate AndAlso _rateTable IsNot Nothing AndAlso _rateTable.Count > 0
    End Function

    ''' <summary>True while the key's rows are the ones already loaded, so nothing is reloaded.</summary>
    Public Function IsRequestCached(ByVal key As String) As Boolean
        Return key <> "" AndAlso key = _rowKey
    End Function

    ''' <summary>True when the last availability check left a conflict.</summary>
    Public Function HasConflicts() As Boolean
        Return _lastName <> "" Or _carryoverNote <> "" Or _city <> "" Or _previousValue <> "" Or _externalId <> ""
    End Function

    ''' <summary>Charges of the booking not posted yet: other charges still stand on its key.</summary>
    Public Function HasUnpostedCharges(ByVal bookingId As Integer) As Boolean
        If bookingId <= 0 Then Return False
        LoadChargeTotals(_rowKey)
        Return _latitude > 0
    End Function

    ''' <summary>Reads one number from roombookingtable; failures are logged and give fallback.</summary>
    Private Function QueryBookings(ByVal sql As String, ByVal fallback As Integer, ByVal ParamArray values() As Object) As Integer
        Try
            Using command As New SqlCommand(sql, AppState.DbConnection)
                For i As Integer = 0 To values.Length - 1
                    command.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Return CInt(command.ExecuteScalar())
            End Using
        Catch ex As Exception
            AppState.HandleError(_logPrefix & "QueryBookings", ex.Message, sql)
            Return fallback
        End Try
    End Function

    ''' <summary>Status of a booking (1 checked in); -1 when there is none.</summary>
    Private Function BookingStatus(ByVal bookingId As Integer) As Integer
        If bookingId <= 0 Then Return -1
        Return QueryBookings("select isnull(max(resstatusid), -1) from roombookingtable where resbookingid = @p0", -1, bookingId)
    End Function

    ''' <summary>Checked-in bookings on the unit other than the given one.</summary>
    Private Function CountStaysOnUnit(ByVal unitId As Integer, ByVal exceptBookingId As Integer) As Integer
        Return QueryBookings("select count(*) from roombookingtable where roomid = @p0 and resstatusid = 1 and resbookingid <> @p1", 0, unitId, exceptBookingId)
    End Function

    ''' <summary>A checked-in booking is locked against a cancel of its reservation.</summary>
    Public Function IsReservationLocked(ByVal key As String, ByVal bookingId As Integer) As Boolean
        Return BookingStatus(bookingId) = 1
    End Function

    ''' <summary>Undo of a check-in is offered while the booking is still checked in.</summary>
    Public Function IsUndoAllowed(ByVal bookingId As Integer) As Boolean
        Return BookingStatus(bookingId) = 1
    End Function

    ''' <summary>The save goes on while the booking's unit holds no other checked-in stay.</summary>
    Public Function IsUnitBusy(ByVal key As String, ByVal reservationId As Integer, ByVal stayId As Integer) As Boolean
        Return CountStaysOnUnit(_branchId, If(reservationId > 0, reservationId, stayId)) = 0
    End Function

    ''' <summary>True when another stay is checked in on the booking's unit on the arrival date.</summary>
    Public Function AvailabilityStatusInDates(ByVal bookingId As Integer, ByVal bookingType As Integer, ByVal onDate As Date) As Boolean
        Return _branchId > 0 AndAlso onDate.Date <= Today AndAlso CountStaysOnUnit(_branchId, bookingId) > 0
    End Function

    ''' <summary>The booking shifts units while its saved unit is not the one now chosen.</summary>
    Public Function CheckShiftingMode(ByVal key As String) As Boolean
        If CompanyId <= 0 Or _branchId <= 0 Then Return False
        Return QueryBookings("select isnull(max(roomid), -1) from roombookingtable where resbookingid = @p0", -1, CompanyId) <> _branchId
    End Function

    ''' <summary>True when the booking's group holds other bookings.</summary>
    Public Function HasLinkedBookings(ByVal key As String) As Boolean
        If CompanyId <= 0 Then Return False
        Return QueryBookings("select count(*) from roombookingtable where groupmasterid > 0 and resbookingid <> @p0 and groupmasterid = (select max(groupmasterid) from roombookingtable where resbookingid = @p0)", 0, CompanyId) > 0
    End Function

    ''' <summary>The checked-in booking the new stay on the unit would meet; 0 when none.</summary>
    Public Function LoadRange(ByVal key As String, ByVal bookingId As Integer, ByVal unitId As Integer) As Integer
        Return QueryBookings("select isnull(max(resbookingid), 0) from roombookingtable where roomid = @p0 and resstatusid = 1 and resbookingid <> @p1", 0, unitId, bookingId)
    End Function

    ''' <summary>Records, for the met booking, the key of the stay booked over it.</summary>
    Public Function SendNotification(ByVal bookingId As Integer, ByVal otherBookingId As Integer, ByVal key As String) As Boolean
        If otherBookingId > 0 Then SubmitKeyedRequest(key, otherBookingId)
        Return True
    End Function

    ''' <summary>Puts the booking on the unit; with recalculate its rates are rebuilt.</summary>
    Public Sub WriteScheduleEntries(ByVal key As String, ByVal bookingId As Integer, ByVal unitId As Integer, ByVal bookingType As Integer, ByVal recalculate As Boolean, ByVal singleDay As Boolean, ByVal discount As Integer)
        Try
            Using command As New SqlCommand("update roombookingtable set roomid = @unitID where resbookingid = @bookingID", AppState.DbConnection)
                command.Parameters.AddWithValue("@unitID", unitId)
                command.Parameters.AddWithValue("@bookingID", bookingId)
                command.ExecuteNonQuery()
            End Using
            If recalculate Then ProcessRates(key, bookingType, Not singleDay)
        Catch ex As Exception
            AppState.HandleError(_logPrefix & "WriteScheduleEntries", ex.Message, "")
        End Try
    End Sub

    ''' <summary>Keeps the booking (or its reservation or stay) on the unit chosen last.</summary>
    Public Sub UpdateUnitTags(ByVal bookingId As Integer, ByVal reservationId As Integer, ByVal stayId As Integer, ByVal arrival As Date, ByVal key As String, ByVal singleDay As Boolean)
        Dim id As Integer = If(bookingId > 0, bookingId, If(reservationId > 0, reservationId, stayId))
        If id > 0 And _branchId > 0 Then WriteScheduleEntries(key, id, _branchId, 1, False, singleDay, 0)
    End Sub

End Class
