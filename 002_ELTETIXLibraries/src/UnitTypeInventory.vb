' Builds a per-day, per-unit-type table of free units for a date range by subtracting occupied,
' reserved, booked, blocked and, depending on settings, vacant-dirty and vacant-clean counts from
' each type's active unit total. The write-only properties store the connection and max date in
' fields that GetDataTable reads. GetDataTable runs a series of SQL queries assembled from
' fragments held in gSpSelects and gSettings. getUnitTypeWholeStayTable collapses day-by-day unit
' rows into stay rows with a start and end date. Each category is turned into a table keyed by
' TranDate and TypeId, and a final loop looks each key up in every table to compute free units.
' The check-in table is built first and then adjusted during the booking pass, so the passes must
' keep their order.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
''' <summary>
''' Callers must set DatabaseConnection and MaxDate before GetDataTable, because every query runs on
''' gdbConn and strMaxDate is derived from gMaxDate at the start of that call.
''' </summary>
Public Class UnitTypeInventory
    Inherits clsMain

    ''' <summary>
    ''' Turns every date into the text form used both as a SQL parameter and in the in-memory
    ''' comparisons, so all date tests in GetDataTable compare text, not Date values.
    ''' </summary>
    Private mobjLocalization As New Localization

    ''' <summary>
    ''' Shared by every SqlDataAdapter in GetDataTable; Fill opens a closed connection for the call
    ''' and closes it again, and leaves an already open one open.
    ''' </summary>
    Private gdbConn As SqlConnection
    Private gMaxDate As Date
    Private gCurrentDate As Date
    Private gdtUnitTypeCRSEngine As DataTable
    Private objInventoryTable As DataTable


    Public WriteOnly Property ApplicationName() As String   '-- Corporate Form MDI Title
        Set(ByVal strAppName As String)
            ' Writes a shared global rather than an instance field, so the value is seen by any
            ' code reading Globals.gstrApplicationTitle, not just this object.
            Globals.gstrApplicationTitle = strAppName
        End Set
    End Property

    Public WriteOnly Property DatabaseConnection() As SqlConnection
        Set(ByVal Conn As SqlConnection)
            gdbConn = Conn
        End Set
    End Property

    Public WriteOnly Property MaxDate() As Date
        Set(ByVal mvarValue As Date)
            gMaxDate = mvarValue
        End Set
    End Property

    Public WriteOnly Property WorkingDate() As Date
        Set(ByVal mvarValue As Date)
            gCurrentDate = mvarValue
        End Set
    End Property

    Public WriteOnly Property UnitTypeCRSEngineTable() As DataTable
        Set(ByVal mvarValue As DataTable)
            gdtUnitTypeCRSEngine = mvarValue
        End Set
    End Property

    Public WriteOnly Property InventoryTable() As DataTable
        Set(ByVal mvarValue As DataTable)
            objInventoryTable = mvarValue
        End Set
    End Property

    ''' <summary>
    ''' Returns one row per day and per active unit type with TotalRoom holding the free-unit count,
    ''' or Nothing after an error is shown. The optional ByRef tables receive the intermediate
    ''' counts, and the two vacant tables stay Nothing when their setting skips them. intTypeId
    ''' greater than zero limits every query to that type, and intTranStatus greater than zero adds
    ''' a status filter to the check-in, booking and occupied-change queries.
    ''' blnIsCheckOutStatusCount widens several counts to include checkout-day and same-day rows.
    ''' </summary>
    Public Function GetDataTable(ByVal dtFromDate As Date, ByVal dtToDate As Date, ByVal blnIsCheckOutStatusCount As Boolean, _
                                 ByVal intTranStatus As Integer, Optional ByVal intTypeId As Integer = 0, _
                                 Optional ByRef pdtUnitType As DataTable = Nothing, Optional ByRef pdtBooking As DataTable = Nothing, _
                                 Optional ByRef pdtReservation As DataTable = Nothing, Optional ByRef pdtCheckIn As DataTable = Nothing, _
                                 Optional ByRef pdtBlockUnit As DataTable = Nothing, Optional ByRef pdtVacantDirtyUnitAsOccupied As DataTable = Nothing, _
                                 Optional ByRef pdtVacantCleanUnitAsOccupied As DataTable = Nothing) As DataTable
        Dim strSqlQuery As String = ""
        Dim strWorkingDate As String = ""
        Dim strCondition As String = ""
        ' Computed once and reused: it is bound as @WorkingDate, and the loops compare it with
        ' each day's text to find the max date.
        Dim strMaxDate As String = mobjLocalization.convertDate(CStr(gMaxDate), False, True, True)
        Dim dtOriginalDate As Date = dtFromDate
        ' One array is reused for every two-column key below; assigning PrimaryKey builds the
        ' table's own key, so later overwrites of the array elements do not change earlier tables.
        Dim prtKey(1) As DataColumn
        Dim prtKeyType(0) As DataColumn
        Dim dtVacantDirtyUnitAsOccupied As DataTable = Nothing
        Dim dtVacantCleanUnitAsOccupied As DataTable = Nothing
        Dim blnIsIncludeVacantDirtyInOccupancyStatistics As Boolean = False
        Dim dtUnitVacantCleanCount As DataTable = Nothing
        Dim dtUnitStatusChange As DataTable = Nothing
        Dim dvUnitStatusChange As DataView = Nothing
        Dim dr As DataRow = Nothing
        Dim intCheckInCount As Integer = 0
        Dim intStatusChangeCount As Integer = 0
        Dim intVacantCleanCount As Integer = 0
        Dim objValue1(1) As Object
        Dim blnIsIncludeVacantCleanMaintenanceInOccupancyStatistics As Boolean = True
        Dim blnIsCheckOutAsAvailability As Boolean = True
        Dim drCheckIn As DataRow
        Dim dtBlockUnit, dtBooking, dtReservation, dtCheckIn, dtUnitType, dtFreeUnits, dtTemp As DataTable
        Dim intNoOfRooms, intVacantNotReadyCount, intFreeUnits, intUnitTypeId As Integer
        Dim intNoOfCheckIn, intNoOfReservation, intNoOfBooking As Integer
        Dim objAdapter As SqlDataAdapter

        Try
            '------------------------------------------------------------------
            '-- Get Vacant Dirty Count                                       --
            '------------------------------------------------------------------

            strSqlQuery = gSettings.IncludeVacantDirtyInOccupancy.SqlQuery
            ' Each setting query yields a single value, and a flag is True only when Val of that
            ' value is exactly 1; any other value, including empty text, gives False.
            blnIsIncludeVacantDirtyInOccupancyStatistics = If(Val(Globals.getIDValue(strSqlQuery, gdbConn)) = 1, True, False)

            strSqlQuery = gSettings.CheckOutIsAvailability.SqlQuery
            blnIsCheckOutAsAvailability = If(Val(Globals.getIDValue(strSqlQuery, gdbConn)) = 1, True, False)

            ''Vacant clean includes maintenance will block, damage room will show as occupied rooms,
            '--  vacant dirty not counted 
            strSqlQuery = gSettings.VacantCleanIncludesMaintenance.SqlQuery
            blnIsIncludeVacantCleanMaintenanceInOccupancyStatistics = If(Val(Globals.getIDValue(strSqlQuery, gdbConn)) = 1, True, False)

            ' The SQL is assembled by appending fragments in a fixed order, type filter first,
            ' then the vacant-dirty branch, then the checkout-count branch, so each fragment must
            ' fit syntactically after the one before it.
            strSqlQuery = gSpSelects.UnitStatusVacantDirtyCount.SqlQuery
            If intTypeId > 0 Then
                strSqlQuery &= gSpSelects.UnitStatusCheckInOutCountTypeId.SqlQuery
            End If
            If Not blnIsIncludeVacantDirtyInOccupancyStatistics Then
                strSqlQuery &= gSpSelects.UnitStatusNoIncludeVacantDirtyOccupancy.SqlQuery
                strSqlQuery &= gSpSelects.UnitStatusNoIncludeVacantDirtyWholeStay.SqlQuery
                If intTypeId > 0 Then
                    strSqlQuery &= gSpSelects.UnitStatusNoIncludeVacantDirtyTypeId.SqlQuery
                End If
            Else
                strSqlQuery &= gSpSelects.UnitStatusIncludeVacantDirtyOccupancy.SqlQuery
                strSqlQuery &= gSpSelects.UnitStatusIncludeVacantDirtyWholeStay.SqlQuery
                If intTypeId > 0 Then
                    strSqlQuery &= gSpSelects.UnitStatusIncludeVacantDirtyTypeId.SqlQuery
                End If
            End If

            If blnIsCheckOutStatusCount Then
                strSqlQuery &= gSpSelects.UnitStatusWithCheckOutAvailabilityCount.SqlQuery
                strSqlQuery &= gSpSelects.UnitStatusWithCheckOutAvailabilityWholeStay.SqlQuery
                If intTypeId > 0 Then
                    strSqlQuery &= gSpSelects.UnitStatusWithCheckOutAvailabilityTypeId.SqlQuery
                End If

                If Not blnIsIncludeVacantDirtyInOccupancyStatistics Then
                    strSqlQuery &= gSpSelects.UnitStatusWihtCheckOutIsAvailabilityNoIncludeVacantDirtyOccupanancy.SqlQuery
                    strSqlQuery &= gSpSelects.UnitStatusWihtCheckOutIsAvailabilityNoIncludeVacantWholeDirtyStay.SqlQuery
                    If intTypeId > 0 Then
                        strSqlQuery &= gSpSelects.UnitStatusWihtCheckOutIsAvailabilityNoIncludeVacantDirtyTypeId.SqlQuery
                    End If
                End If
            End If
            ' The grouping and ordering text is appended last, so each fragment above must leave
            ' the statement open for it.
            strSqlQuery &= "Group By TranDate, UpdateName ORDER BY TranDate "

            dtTemp = New DataTable

            objAdapter = New SqlDataAdapter
            objAdapter.SelectCommand = New SqlCommand(strSqlQuery, gdbConn)
            With objAdapter.SelectCommand
                .Parameters.Clear()
                ' Dates are sent as text from the localization helper, and @WorkingDate carries
                ' the max date, not the WorkingDate property.
                .Parameters.AddWithValue("@dtFromDate", mobjLocalization.convertDate(CStr(dtFromDate), False, True, True))
                .Parameters.AddWithValue("@dtToDate", mobjLocalization.convertDate(CStr(dtToDate), False, True, True))
                .Parameters.AddWithValue("@WorkingDate", strMaxDate)
                If intTypeId > 0 Then
                    .Parameters.AddWithValue("@typeId", intTypeId)
                End If
            End With
            objAdapter.Fill(dtTemp)
            ' Collapses the per-day unit rows into stay rows sorted by TypeId, which the per-type
            ' walk below depends on.
            dtTemp = getUnitTypeWholeStayTable(dtTemp)

            ' Columns added by name only are String columns, so NoOfRooms is stored as text and
            ' read back through Val or CInt.
            dtCheckIn = New DataTable
            With dtCheckIn
                .Columns.Add("TranDate")
                .Columns.Add("TypeId")
                .Columns.Add("NoOfRooms")
                prtKey(0) = .Columns("TranDate")
                prtKey(1) = .Columns("Typeid")
                .PrimaryKey = prtKey
            End With
            dtOriginalDate = dtFromDate
            ' One pass per calendar day from dtFromDate to dtToDate inclusive; strWorkingDate is
            ' that day's text and is compared as text with ReservDate and EffectiveToDate.
            While dtOriginalDate <= dtToDate
                strWorkingDate = mobjLocalization.convertDate(CStr(dtOriginalDate), False, True, True)
                ' The For index is also advanced inside the inner While, so one For iteration
                ' consumes a whole run of rows with the same TypeId and emits one row for that
                ' type and day.
                For intCount As Integer = 0 To dtTemp.Rows.Count - 1
                    intUnitTypeId = CInt(Val(dtTemp.Rows(intCount)("TypeId")))
                    While intUnitTypeId = Val(dtTemp.Rows(intCount)("TypeId"))
                        ' Stays whose start text equals the max date count only while not checked
                        ' out. They match on any of three tests: the stay covers the day, the stay
                        ' starts that day without check-in and has an UpdateName, or the day is
                        ' the max date and the stay started earlier.
                        If dtTemp.Rows(intCount)("ReservDate") = strMaxDate And dtTemp.Rows(intCount)("CheckOutStatus") = False Then
                            If dtTemp.Rows(intCount)("ReservDate") <= strWorkingDate And dtTemp.Rows(intCount)("EffectiveToDate") > strWorkingDate Then
                                intNoOfCheckIn += 1
                            ElseIf dtTemp.Rows(intCount)("ReservDate") = strWorkingDate And dtTemp.Rows(intCount)("CheckInStatus").ToString() <> "True" And blnIsCheckOutStatusCount And dtTemp.Rows(intCount)("UpdateName") <> "" Then
                                intNoOfCheckIn += 1
                            ElseIf dtTemp.Rows(intCount)("ReservDate") < strWorkingDate And strWorkingDate = strMaxDate And dtTemp.Rows(intCount)("CheckOutStatus") = False And blnIsCheckOutStatusCount And dtTemp.Rows(intCount)("UpdateName") <> "" Then
                                intNoOfCheckIn += 1
                            End If
                        ElseIf dtTemp.Rows(intCount)("ReservDate") <= strWorkingDate And dtTemp.Rows(intCount)("EffectiveToDate") > strWorkingDate And dtTemp.Rows(intCount)("CheckOutStatus") = False Then
                            intNoOfCheckIn += 1
                        ElseIf dtTemp.Rows(intCount)("ReservDate") = strWorkingDate And dtTemp.Rows(intCount)("CheckInStatus").ToString() <> "True" And blnIsCheckOutStatusCount And dtTemp.Rows(intCount)("UpdateName") <> "" Then
                            intNoOfCheckIn += 1
                        ElseIf dtTemp.Rows(intCount)("ReservDate") < strWorkingDate And strWorkingDate = strMaxDate And dtTemp.Rows(intCount)("CheckOutStatus") = False And blnIsCheckOutStatusCount And dtTemp.Rows(intCount)("UpdateName") <> "" Then
                            intNoOfCheckIn += 1
                        End If
                        intCount += 1

                        ' Stops at the end of the table so the TypeId test in the While condition
                        ' never reads past the last row.
                        If intCount = dtTemp.Rows.Count Then
                            Exit While
                        End If
                    End While
                    drCheckIn = dtCheckIn.NewRow()
                    drCheckIn("TranDate") = strWorkingDate
                    drCheckIn("TypeId") = intUnitTypeId
                    drCheckIn("NoOfRooms") = intNoOfCheckIn
                    dtCheckIn.Rows.Add(drCheckIn)
                    ' The inner loop leaves the index on the first row of the next type, or on
                    ' Count. Stepping back one lets the For's own increment land on that row; at
                    ' Count it lands on Count and the For ends.
                    intCount -= 1
                    intNoOfCheckIn = 0
                Next
                dtOriginalDate = dtOriginalDate.AddDays(1)
            End While

            ' The number list placed into the next query: two codes when checkout status is
            ' counted, four otherwise.
            If blnIsCheckOutStatusCount Then
                strCondition = 4 & "," & 5
            Else
                strCondition = 4 & "," & 5 & "," & 2 & "," & 3
            End If

            ' The fragment ends in an open list, so the codes and the closing parenthesis complete
            ' it.
            strSqlQuery = gSpSelects.UnitStatusCheckIn.SqlQuery & strCondition & ")"

            If intTypeId > 0 Then
                strSqlQuery &= gSpSelects.UnitStatusCheckInTypeId.SqlQuery
            End If

            ' The status number is concatenated into the SQL text, followed by the closing
            ' parenthesis that the fragment leaves open.
            If intTranStatus > 0 Then
                strSqlQuery = strSqlQuery & gSpSelects.UnitStatusCheckInTranStatusId.SqlQuery & intTranStatus & ")"
            End If

            ' When vacant-dirty is included or checkout is counted, a second selection for the
            ' same code list is appended with the same type and status filters.
            If blnIsIncludeVacantDirtyInOccupancyStatistics Or blnIsCheckOutStatusCount Then
                strSqlQuery &= gSpSelects.UnitStatusVacantDirtyCount.SqlQuery
                strSqlQuery = strSqlQuery & "(" & strCondition & ")"
                If intTypeId > 0 Then
                    strSqlQuery &= gSpSelects.UnitStatusCheckInOutCountTypeId.SqlQuery
                End If
                If intTranStatus > 0 Then
                    strSqlQuery = strSqlQuery & gSpSelects.UnitStatusCheckInTranStatusId.SqlQuery & intTranStatus & ")"
                End If
            End If
            strSqlQuery &= "GROUP BY BN.TranDate, TS.TypeId ORDER BY BN.TranDate,TS.TypeId"

            dtTemp = New DataTable
            objAdapter = New SqlDataAdapter
            objAdapter.SelectCommand = New SqlCommand(strSqlQuery, gdbConn)
            With objAdapter.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue("@dtFromDate", mobjLocalization.convertDate(CStr(dtFromDate), False, True, True))
                .Parameters.AddWithValue("@dtToDate", mobjLocalization.convertDate(CStr(dtToDate), False, True, True))
                .Parameters.AddWithValue("@WorkingDate", strMaxDate)
                If intTypeId > 0 Then
                    .Parameters.AddWithValue("@typeId", intTypeId)
                End If
            End With
            objAdapter.Fill(dtTemp)
            ' The reservation rows pass through the same collapse, so the walk below can rely on
            ' them being grouped by TypeId.
            dtTemp = getUnitTypeWholeStayTable(dtTemp)

            dtReservation = New DataTable
            With dtReservation
                .Columns.Add("TranDate")
                .Columns.Add("TypeId")
                .Columns.Add("NoOfRooms")
                prtKey(0) = .Columns("TranDate")
                prtKey(1) = .Columns("Typeid")
                .PrimaryKey = prtKey
            End With

            dtOriginalDate = dtFromDate
            While dtOriginalDate <= dtToDate
                strWorkingDate = mobjLocalization.convertDate(CStr(dtOriginalDate), False, True, True)
                For intCount As Integer = 0 To dtTemp.Rows.Count - 1
                    intUnitTypeId = CInt(Val(dtTemp.Rows(intCount)("TypeId")))
                    While intUnitTypeId = Val(dtTemp.Rows(intCount)("TypeId"))
                        ' A reservation covers days from ReservDate up to, but not including,
                        ' EffectiveToDate; with checkout counting on, the end day itself also
                        ' counts when UpdateName is set.
                        If dtTemp.Rows(intCount)("ReservDate") <= strWorkingDate And dtTemp.Rows(intCount)("EffectiveToDate") > strWorkingDate Then
                            intNoOfReservation += 1
                        ElseIf dtTemp.Rows(intCount)("EffectiveToDate") = strWorkingDate And blnIsCheckOutStatusCount And dtTemp.Rows(intCount)("UpdateName") <> "" Then
                            ''for unit turn
                            intNoOfReservation += 1
                        End If
                        intCount += 1
                        If intCount = dtTemp.Rows.Count Then
                            Exit While
                        End If
                    End While
                    drCheckIn = dtReservation.NewRow()
                    drCheckIn("TranDate") = strWorkingDate
                    drCheckIn("TypeId") = intUnitTypeId
                    drCheckIn("NoOfRooms") = intNoOfReservation
                    dtReservation.Rows.Add(drCheckIn)
                    intCount -= 1
                    intNoOfReservation = 0
                Next
                dtOriginalDate = dtOriginalDate.AddDays(1)
            End While

            ' These two tables feed only the max-date adjustment in the booking pass, so they are
            ' fetched only when checkout counting is on and the max date falls inside the
            ' requested range.
            If blnIsCheckOutStatusCount And gMaxDate.Date >= dtFromDate And gMaxDate.Date <= dtToDate Then
                strSqlQuery = gSpSelects.UnitStatusVacantCleanChangeCount.SqlQuery
                If intTypeId > 0 Then
                    strSqlQuery &= gSpSelects.UnitStatusVacantCleanChangeTypeId.SqlQuery
                End If
                strSqlQuery &= gSpSelects.UnitStatusVacantCleanChangeGroupByClause.SqlQuery
                objAdapter = New SqlDataAdapter
                objAdapter.SelectCommand = New SqlCommand(strSqlQuery, gdbConn)
                With objAdapter.SelectCommand
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@WorkingDate", strMaxDate)
                    If intTypeId > 0 Then
                        .Parameters.AddWithValue("@typeId", intTypeId)
                    End If
                End With
                dtUnitVacantCleanCount = New DataTable
                objAdapter.Fill(dtUnitVacantCleanCount)

                ' Occupied-clean and occupied-dirty status codes are passed as parameters, and the
                ' tran-status number, when given, is concatenated into the text.
                strSqlQuery = gSpSelects.UnitStatusOccupiedChangeCount.SqlQuery
                If intTypeId > 0 Then
                    strSqlQuery &= gSpSelects.UnitStatusOccupiedChangeTypeId.SqlQuery
                End If
                If intTranStatus > 0 Then
                    strSqlQuery = strSqlQuery & gSpSelects.UnitStatusOccupiedChangeTranStatusId.SqlQuery & intTranStatus & ")"
                End If
                strSqlQuery &= gSpSelects.UnitStatusOccupiedChangeGroupByClause.SqlQuery
                objAdapter = New SqlDataAdapter
                objAdapter.SelectCommand = New SqlCommand(strSqlQuery, gdbConn)
                With objAdapter.SelectCommand
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@OccupiedClean", Enumerations.gEnumUnitStatus.OccupiedClean)
                    .Parameters.AddWithValue("@OccupiedDirty", Enumerations.gEnumUnitStatus.OccupiedDirty)
                    .Parameters.AddWithValue("@WorkingDate", strMaxDate)
                    If intTypeId > 0 Then
                        .Parameters.AddWithValue("@typeId", intTypeId)
                    End If
                End With
                dtUnitStatusChange = New DataTable
                objAdapter.Fill(dtUnitStatusChange)
            End If

            ' Booking rows are not collapsed into stays, so the order-by fragment must return rows
            ' of the same TypeId together. Otherwise a second run of one type on the same day
            ' would add a duplicate key, throw, and end in the Catch.
            strSqlQuery = gSpSelects.UnitStatusBooking.SqlQuery
            If intTypeId > 0 Then
                strSqlQuery &= gSpSelects.UnitStatusBookingTypeId.SqlQuery
            End If
            If intTranStatus > 0 Then
                strSqlQuery = strSqlQuery & gSpSelects.UnitStatusBookingTranStatusId.SqlQuery & intTranStatus & ")"
            End If
            strSqlQuery &= gSpSelects.UnitStatusBookingOrderByClause.SqlQuery
            dtTemp = New DataTable
            objAdapter = New SqlDataAdapter
            objAdapter.SelectCommand = New SqlCommand(strSqlQuery, gdbConn)
            With objAdapter.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue("@dtFromDate", mobjLocalization.convertDate(CStr(dtFromDate), False, True, True))
                .Parameters.AddWithValue("@dtToDate", mobjLocalization.convertDate(CStr(dtToDate), False, True, True))
                .Parameters.AddWithValue("@WorkingDate", strMaxDate)
                If intTypeId > 0 Then
                    .Parameters.AddWithValue("@typeId", intTypeId)
                End If
            End With
            objAdapter.Fill(dtTemp)

            dtBooking = New DataTable
            With dtBooking
                .Columns.Add("TranDate")
                .Columns.Add("TypeId")
                .Columns.Add("NoOfRooms")
                prtKey(0) = .Columns("TranDate")
                prtKey(1) = .Columns("Typeid")
                .PrimaryKey = prtKey
            End With

            dtOriginalDate = dtFromDate
            While dtOriginalDate <= dtToDate
                strWorkingDate = mobjLocalization.convertDate(CStr(dtOriginalDate), False, True, True)
                For intCount As Integer = 0 To dtTemp.Rows.Count - 1
                    intUnitTypeId = CInt(Val(dtTemp.Rows(intCount)("TypeId")))
                    While intUnitTypeId = Val(dtTemp.Rows(intCount)("TypeId"))
                        ' On the max date a booking counts through its EffectiveToDate inclusive.
                        ' On other days the end day is excluded unless checkout counting is on.
                        If strMaxDate = strWorkingDate Then
                            If strWorkingDate >= dtTemp.Rows(intCount)("ReservDate") And strWorkingDate <= dtTemp.Rows(intCount)("EffectiveToDate") Then
                                intNoOfBooking += 1
                            End If
                        ElseIf strWorkingDate >= dtTemp.Rows(intCount)("ReservDate") And strWorkingDate < dtTemp.Rows(intCount)("EffectiveToDate") Then
                            intNoOfBooking += 1
                        ElseIf dtTemp.Rows(intCount)("EffectiveToDate") = strWorkingDate And blnIsCheckOutStatusCount Then
                            intNoOfBooking += 1
                        End If
                        intCount += 1
                        If intCount = dtTemp.Rows.Count Then
                            Exit While
                        End If
                    End While

                    ' On the max date the check-in count for the type is replaced by occupied
                    ' changes and leftover vacant-clean units. Example: check-in 5, status change
                    ' 2, vacant clean 3, bookings 1 gives check-in 5+2-3=4 and leftover 3-2-1=0,
                    ' so 4 is stored. This changes the dtCheckIn row that the free-unit loop reads
                    ' later, so this pass must run after the check-in pass and before that loop.
                    If blnIsCheckOutStatusCount And intNoOfBooking > 0 And strMaxDate = strWorkingDate Then
                        objValue1(0) = strWorkingDate
                        objValue1(1) = intUnitTypeId
                        dr = dtCheckIn.Rows.Find(objValue1)
                        If Not IsNothing(dr) Then
                            intCheckInCount = CInt(dr("NoOfRooms"))
                            If intCheckInCount > 0 Then
                                intStatusChangeCount = 0
                                intVacantCleanCount = 0
                                dvUnitStatusChange = dtUnitStatusChange.DefaultView
                                dvUnitStatusChange.RowFilter = "TypeId=" & intUnitTypeId
                                ' The filtered view returns at most the first matching row per
                                ' type; no match leaves the count at zero.
                                If dvUnitStatusChange.Count > 0 Then ' for checkingIn (Unit Status Change)
                                    intStatusChangeCount = CInt(dvUnitStatusChange(0)("NoOfRooms"))
                                End If
                                ' The filter is cleared before the view is dropped because
                                ' DefaultView belongs to the table and keeps its filter for later
                                ' readers.
                                dvUnitStatusChange.RowFilter = ""
                                dvUnitStatusChange = Nothing

                                dvUnitStatusChange = dtUnitVacantCleanCount.DefaultView
                                dvUnitStatusChange.RowFilter = "TypeId=" & intUnitTypeId
                                If dvUnitStatusChange.Count > 0 Then
                                    intVacantCleanCount = CInt(dvUnitStatusChange(0)("NoOfRooms"))
                                End If
                                dvUnitStatusChange.RowFilter = ""
                                dvUnitStatusChange = Nothing

                                intCheckInCount = intCheckInCount + intStatusChangeCount - intVacantCleanCount

                                intVacantCleanCount = intVacantCleanCount - intStatusChangeCount
                                intVacantCleanCount = intVacantCleanCount - intNoOfBooking
                                ' The leftover vacant-clean count is floored at zero so that
                                ' bookings beyond the vacant-clean units never reduce the stored
                                ' check-in figure.
                                If intVacantCleanCount < 0 Then
                                    intVacantCleanCount = 0
                                End If
                                dr("NoOfRooms") = intVacantCleanCount + intCheckInCount
                                dtCheckIn.AcceptChanges()
                            End If
                        End If
                        dr = Nothing
                    End If
                    drCheckIn = dtBooking.NewRow()
                    drCheckIn("TranDate") = strWorkingDate
                    drCheckIn("TypeId") = intUnitTypeId
                    drCheckIn("NoOfRooms") = intNoOfBooking
                    dtBooking.Rows.Add(drCheckIn)
                    ' Same step-back as in the check-in pass, so the For increment lands on the
                    ' next type's first row.
                    intCount -= 1
                    intNoOfBooking = 0
                Next
                dtOriginalDate = dtOriginalDate.AddDays(1)
            End While

            dtBlockUnit = New DataTable
            With dtBlockUnit
                .Columns.Add("TranDate")
                .Columns.Add("TypeId")
                .Columns.Add("NoOfRooms")
                prtKey(0) = .Columns("TranDate")
                prtKey(1) = .Columns("Typeid")
                .PrimaryKey = prtKey
            End With
            strSqlQuery = gSpSelects.UnitStatusBlock.SqlQuery
            If intTypeId > 0 Then
                strSqlQuery &= gSpSelects.UnitStatusBlockTypeId.SqlQuery
            End If
            ' Blocked units are read directly with the maintenance status code. The query must
            ' return TranDate, TypeId and NoOfRooms so that Fill matches the predefined columns
            ' and the key lookup below finds its rows.
            strSqlQuery &= gSpSelects.UnitStatusBlockLevelText.SqlQuery
            objAdapter = New SqlDataAdapter
            objAdapter.SelectCommand = New SqlCommand(strSqlQuery, gdbConn)
            With objAdapter.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue("@dtFromDate", mobjLocalization.convertDate(CStr(dtFromDate), False, True, True))
                .Parameters.AddWithValue("@dtToDate", mobjLocalization.convertDate(CStr(dtToDate), False, True, True))
                .Parameters.AddWithValue("@StatusCode", Enumerations.gEnumUnitStatus.VacantMaintenance)
                If intTypeId > 0 Then
                    .Parameters.AddWithValue("@TypeId", intTypeId)
                End If
            End With

            objAdapter.Fill(dtBlockUnit)
            ' Vacant-clean units are counted as taken only when the setting that includes
            ' vacant-clean maintenance is not 1; otherwise this table stays Nothing and the
            ' free-unit loop skips it.
            If Not blnIsIncludeVacantCleanMaintenanceInOccupancyStatistics Then
                dtVacantCleanUnitAsOccupied = New DataTable

                With dtVacantCleanUnitAsOccupied
                    .Columns.Add("TranDate")
                    .Columns.Add("TypeId")
                    .Columns.Add("NoOfRooms")
                    prtKey(0) = .Columns("TranDate")
                    prtKey(1) = .Columns("Typeid")
                    .PrimaryKey = prtKey
                End With
                strSqlQuery = gSpSelects.UnitStatusVacantCleanCount.SqlQuery
                If intTypeId > 0 Then
                    strSqlQuery &= gSpSelects.UnitStatusVacantCleanCountTypeId.SqlQuery
                End If
                strSqlQuery &= gSpSelects.UnitStatusVacantCleanCountWholeStay.SqlQuery
                objAdapter = New SqlDataAdapter
                objAdapter.SelectCommand = New SqlCommand(strSqlQuery, gdbConn)
                With objAdapter.SelectCommand
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@dtFromDate", mobjLocalization.convertDate(CStr(dtFromDate), False, True, True))
                    .Parameters.AddWithValue("@dtToDate", mobjLocalization.convertDate(CStr(dtToDate), False, True, True))
                    .Parameters.AddWithValue("@StatusCode", Enumerations.gEnumUnitStatus.VacantClean)
                    If intTypeId > 0 Then
                        .Parameters.AddWithValue("@typeId", intTypeId)
                    End If
                End With

                objAdapter.Fill(dtVacantCleanUnitAsOccupied)
            End If

            ' Vacant-dirty units are counted as taken only when checkout is not treated as
            ' availability. The table stays Nothing otherwise, and the lookup below is guarded by
            ' the same flag.
            If Not blnIsCheckOutAsAvailability Then
                dtVacantDirtyUnitAsOccupied = New DataTable
                With dtVacantDirtyUnitAsOccupied
                    .Columns.Add("TranDate")
                    .Columns.Add("TypeId")
                    .Columns.Add("NoOfRooms")
                    prtKey(0) = .Columns("TranDate")
                    prtKey(1) = .Columns("TypeId")
                    .PrimaryKey = prtKey
                End With

                strSqlQuery = gSpSelects.UnitStatusVacantDirtyCount.SqlQuery
                If intTypeId > 0 Then
                    strSqlQuery &= gSpSelects.UnitStatusVacantDirtyAsOccupied.SqlQuery
                End If
                strSqlQuery &= gSpSelects.UnitStatusVacantDirtyAsOccupiedWholeStay.SqlQuery

                objAdapter = New SqlDataAdapter
                objAdapter.SelectCommand = New SqlCommand(strSqlQuery, gdbConn)
                With objAdapter.SelectCommand
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@dtFromDate", mobjLocalization.convertDate(CStr(dtFromDate), False, True, True))
                    .Parameters.AddWithValue("@dtToDate", mobjLocalization.convertDate(CStr(dtToDate), False, True, True))
                    .Parameters.AddWithValue("@StatusCode", Enumerations.gEnumUnitStatus.VacantDirty)
                    If intTypeId > 0 Then
                        .Parameters.AddWithValue("@typeId", intTypeId)
                    End If
                End With

                objAdapter.Fill(dtVacantDirtyUnitAsOccupied)
            End If

            strSqlQuery = gSpSelects.ActiveRTUnitsCount.SqlQuery
            If intTypeId > 0 Then
                ' Unlike the other queries, the type id is concatenated into the SQL text here
                ' instead of being passed as a parameter.
                strSqlQuery = strSqlQuery & " AND QT.TypeId = " & intTypeId & " "
            End If
            strSqlQuery &= gSpSelects.UnitStatusActiveGroupByClause.SqlQuery

            dtUnitType = New DataTable
            objAdapter = New SqlDataAdapter(strSqlQuery, gdbConn)
            objAdapter.Fill(dtUnitType)
            ' Keyed by TypeId alone; each row supplies TotalRoom, the active unit count that the
            ' free-unit loop subtracts from.
            prtKeyType(0) = dtUnitType.Columns("TypeId")
            dtUnitType.PrimaryKey = prtKeyType

            dtFreeUnits = New DataTable
            With dtFreeUnits
                .Columns.Add("TranDate")
                .Columns.Add("TypeId")
                .Columns.Add("TotalRoom")
                prtKey(0) = .Columns("TranDate")
                prtKey(1) = .Columns("Typeid")
                .PrimaryKey = prtKey
            End With

            Dim objValue(1) As Object
            intVacantNotReadyCount = 0
            dtOriginalDate = dtFromDate
            While dtOriginalDate <= dtToDate
                strWorkingDate = mobjLocalization.convertDate(CStr(dtOriginalDate), False, True, True)
                ' The outer loop is over active unit types, so a type with no rows in any count
                ' table still gets a row carrying its full TotalRoom.
                For intCount As Integer = 0 To dtUnitType.Rows.Count - 1
                    intUnitTypeId = CInt(Val(dtUnitType.Rows(intCount)("TypeId")))
                    objValue(0) = strWorkingDate
                    objValue(1) = intUnitTypeId

                    ' Each lookup uses the same date text and type id as the tables were built
                    ' with; a missing row adds nothing.
                    drCheckIn = dtCheckIn.Rows.Find(objValue)
                    If Not drCheckIn Is Nothing Then
                        intVacantNotReadyCount += Val(drCheckIn("NoOfRooms"))
                    End If

                    drCheckIn = dtReservation.Rows.Find(objValue)
                    If Not drCheckIn Is Nothing Then
                        intVacantNotReadyCount += Val(drCheckIn("NoOfRooms"))
                    End If

                    drCheckIn = dtBooking.Rows.Find(objValue)
                    If Not drCheckIn Is Nothing Then
                        intVacantNotReadyCount += Val(drCheckIn("NoOfRooms"))
                    End If

                    drCheckIn = dtBlockUnit.Rows.Find(objValue)
                    If Not drCheckIn Is Nothing Then
                        intVacantNotReadyCount += Val(drCheckIn("NoOfRooms"))
                    End If

                    If Not blnIsCheckOutAsAvailability Then
                        drCheckIn = dtVacantDirtyUnitAsOccupied.Rows.Find(objValue)
                        If Not drCheckIn Is Nothing Then
                            intVacantNotReadyCount += Val(drCheckIn("NoOfRooms"))
                        End If
                    End If

                    If Not blnIsIncludeVacantCleanMaintenanceInOccupancyStatistics Then
                        drCheckIn = dtVacantCleanUnitAsOccupied.Rows.Find(objValue)
                        If Not drCheckIn Is Nothing Then
                            intVacantNotReadyCount += Val(drCheckIn("NoOfRooms"))
                        End If
                    End If

                    ' Free units are TotalRoom minus everything counted as taken. Example: 20
                    ' rooms with check-in 4, reservation 3, booking 2 and block 1 gives 10. The
                    ' result is not clamped, so it can be negative.
                    intNoOfRooms = CInt(dtUnitType.Rows(intCount)("TotalRoom"))
                    intFreeUnits = intNoOfRooms - intVacantNotReadyCount
                    drCheckIn = dtFreeUnits.NewRow
                    drCheckIn("TranDate") = strWorkingDate
                    drCheckIn("TypeId") = intUnitTypeId
                    drCheckIn("TotalRoom") = intFreeUnits
                    dtFreeUnits.Rows.Add(drCheckIn)

                    ' The running total is reset for each type and day because it is declared
                    ' outside both loops.
                    intVacantNotReadyCount = 0
                    intNoOfRooms = 0
                    intFreeUnits = 0
                Next
                dtOriginalDate = dtOriginalDate.AddDays(1)
            End While

            ' The ByRef outputs are assigned only on success; after an error they keep whatever
            ' the caller passed in.
            pdtUnitType = dtUnitType
            pdtBooking = dtBooking
            pdtReservation = dtReservation
            pdtCheckIn = dtCheckIn
            pdtBlockUnit = dtBlockUnit
            pdtVacantDirtyUnitAsOccupied = dtVacantDirtyUnitAsOccupied
            pdtVacantCleanUnitAsOccupied = dtVacantCleanUnitAsOccupied

            Return dtFreeUnits
        Catch ex As Exception
            ' Errors are shown through the global handler rather than rethrown, so callers must
            ' check the return for Nothing.
            Globals.displayError(Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, Nothing)
            Return Nothing
        Finally
            ' Only the local variables are cleared; the tables already handed to the ByRef outputs
            ' and the return value keep their references.
            drCheckIn = Nothing : dtTemp = Nothing : dtUnitType = Nothing : dtBooking = Nothing
            dtReservation = Nothing : dtCheckIn = Nothing : dtBlockUnit = Nothing : objAdapter = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Merges consecutive rows for the same UnitId and TypeId into one stay row with UpdateName,
    ''' ReservDate, TypeId, CheckOutStatus and EffectiveToDate, then sorts by TypeId and ReservDate.
    ''' The input must have UnitId, TypeId, TranDate, EffectiveToDate, CheckOutStatus and UpdateName
    ''' columns, and its row order decides which rows merge. An empty input returns an empty table.
    ''' </summary>
    Private Function getUnitTypeWholeStayTable(ByVal dtTemp As DataTable) As DataTable
        Dim dtWholeStay As DataTable = New DataTable
        Dim intUnitId As Integer = 0
        Dim intTypeId As Integer = 0
        Dim strTranDate As String = ""
        Dim strUpdateName As String = ""
        Dim strEffectiveToDate As String = ""
        Dim blnCheckOutStatus As Boolean = False
        Dim intLastRow As Integer = 0
        Dim intCount As Integer
        Dim drWholeStay As DataRow
        Dim dvWholeStay As DataView
        Dim dtOriginalDate, dtTranDate As Date

        Try
            dtWholeStay.Columns.Add("UpdateName")
            dtWholeStay.Columns.Add("ReservDate")
            dtWholeStay.Columns.Add("TypeId")
            dtWholeStay.Columns.Add("CheckOutStatus")
            dtWholeStay.Columns.Add("EffectiveToDate")
            ' CheckInStatus is created but never filled here, so its value stays DBNull and its
            ' text is empty when GetDataTable tests it.
            dtWholeStay.Columns.Add("CheckInStatus")

            intLastRow = dtTemp.Rows.Count - 1
            ' With no input rows this block is skipped and only the empty sorted table is
            ' returned.
            If intLastRow >= 0 Then
                For intCount = 0 To dtTemp.Rows.Count - 1
                    ' The first row only seeds the pending stay; nothing is written until a later
                    ' row breaks the run or the input ends.
                    If intCount = 0 Then
                        strUpdateName = dtTemp.Rows(intCount)("UpdateName").ToString()
                        ' The pending end date is kept only when the row's TranDate and
                        ' EffectiveToDate texts are equal; otherwise it starts empty.
                        If dtTemp.Rows(intCount)("TranDate").ToString() = dtTemp.Rows(intCount)("EffectiveToDate").ToString() Then
                            strEffectiveToDate = dtTemp.Rows(intCount)("EffectiveToDate").ToString()
                        Else
                            strEffectiveToDate = ""
                        End If
                        strTranDate = dtTemp.Rows(intCount)("TranDate").ToString()
                        dtTranDate = CDate(mobjLocalization.convertDate(CStr(dtTemp.Rows(intCount)("TranDate")), True, True, True))
                        dtOriginalDate = dtTranDate.Date
                        intTypeId = CInt(dtTemp.Rows(intCount)("TypeId"))
                        blnCheckOutStatus = CBool(dtTemp.Rows(intCount)("CheckOutStatus"))
                        intUnitId = CInt(dtTemp.Rows(intCount)("UnitId"))
                    ElseIf intCount > 0 And intUnitId = dtTemp.Rows(intCount)("UnitId") And intTypeId = dtTemp.Rows(intCount)("TypeId") And strTranDate = dtTemp.Rows(intCount)("TranDate").ToString() Then
                        blnCheckOutStatus = CBool(dtTemp.Rows(intCount)("CheckOutStatus"))
                        If intCount <> intLastRow Then
                            dtOriginalDate = dtOriginalDate.AddDays(1)
                            strTranDate = mobjLocalization.convertDate(CStr(dtOriginalDate), False, True, True)
                            strEffectiveToDate = strTranDate
                        End If
                    Else
                        drWholeStay = dtWholeStay.NewRow()
                        drWholeStay("UpdateName") = strUpdateName
                        drWholeStay("ReservDate") = strTranDate
                        drWholeStay("TypeId") = intTypeId
                        drWholeStay("CheckOutStatus") = blnCheckOutStatus
                        ' The end date is taken from the pending value when it matches this row's
                        ' or the previous row's EffectiveToDate text. Failing that, it is the
                        ' running date when the previous row's TranDate text is earlier, and empty
                        ' otherwise.
                        If dtTemp.Rows(intCount)("EffectiveToDate").ToString() = strEffectiveToDate Then
                            drWholeStay("EffectiveToDate") = strEffectiveToDate
                        ElseIf intCount > 0 And dtTemp.Rows(intCount - 1)("EffectiveToDate").ToString() = strEffectiveToDate Then
                            drWholeStay("EffectiveToDate") = strEffectiveToDate
                        ElseIf intCount > 0 And dtTemp.Rows(intCount - 1)("TranDate").ToString() < strTranDate Then
                            drWholeStay("EffectiveToDate") = strTranDate
                        Else
                            drWholeStay("EffectiveToDate") = ""
                        End If
                        dtWholeStay.Rows.Add(drWholeStay)
                        ' The breaking row then becomes the new pending stay, with the same
                        ' seeding rules as the first row.
                        strUpdateName = dtTemp.Rows(intCount)("UpdateName").ToString()
                        strTranDate = dtTemp.Rows(intCount)("TranDate").ToString()
                        dtTranDate = CDate(mobjLocalization.convertDate(CStr(dtTemp.Rows(intCount)("TranDate")), True, True, True))
                        dtOriginalDate = dtTranDate.Date
                        intTypeId = CInt(dtTemp.Rows(intCount)("TypeId"))
                        blnCheckOutStatus = CBool(dtTemp.Rows(intCount)("CheckOutStatus"))
                        intUnitId = CInt(dtTemp.Rows(intCount)("UnitId"))
                        If dtTemp.Rows(intCount)("TranDate").ToString() = dtTemp.Rows(intCount)("EffectiveToDate").ToString() Then
                            strEffectiveToDate = dtTemp.Rows(intCount)("EffectiveToDate").ToString()
                        Else
                            strEffectiveToDate = ""
                        End If
                    End If
                Next

                ' After the loop the pending stay is still unwritten. When the last row belongs to
                ' it, the running date moves forward one more day before the row is written.
                If intUnitId = dtTemp.Rows(intLastRow)("UnitId") And intTypeId = dtTemp.Rows(intLastRow)("TypeId") And strTranDate = dtTemp.Rows(intLastRow)("TranDate").ToString() Then
                    blnCheckOutStatus = CBool(dtTemp.Rows(intLastRow)("CheckOutStatus"))
                    dtOriginalDate = dtOriginalDate.AddDays(1)
                    intTypeId = CInt(dtTemp.Rows(intLastRow)("TypeId"))
                    strTranDate = mobjLocalization.convertDate(CStr(dtOriginalDate), False, True, True)
                    ' The last row's own EffectiveToDate is used when its text equals or sorts
                    ' after its TranDate text; otherwise the end date is empty.
                    If dtTemp.Rows(intLastRow)("TranDate").ToString() = dtTemp.Rows(intLastRow)("EffectiveToDate").ToString() Then
                        strEffectiveToDate = dtTemp.Rows(intLastRow)("EffectiveToDate").ToString()
                    ElseIf dtTemp.Rows(intLastRow)("EffectiveToDate").ToString() > dtTemp.Rows(intLastRow)("TranDate").ToString() Then
                        strEffectiveToDate = dtTemp.Rows(intLastRow)("EffectiveToDate").ToString()
                    Else
                        strEffectiveToDate = ""
                    End If
                    drWholeStay = dtWholeStay.NewRow()
                    drWholeStay("UpdateName") = strUpdateName
                    drWholeStay("ReservDate") = strTranDate
                    drWholeStay("TypeId") = intTypeId
                    drWholeStay("CheckOutStatus") = blnCheckOutStatus
                    drWholeStay("EffectiveToDate") = strEffectiveToDate
                    dtWholeStay.Rows.Add(drWholeStay)
                Else
                    ' Otherwise the last row alone is written as its own stay, using its own
                    ' values and the same end-date rule.
                    strUpdateName = dtTemp.Rows(intLastRow)("UpdateName").ToString()
                    strTranDate = dtTemp.Rows(intLastRow)("TranDate").ToString()
                    dtTranDate = CDate(mobjLocalization.convertDate(CStr(dtTemp.Rows(intLastRow)("TranDate")), True, True, True))
                    dtOriginalDate = dtTranDate.Date
                    intTypeId = CInt(dtTemp.Rows(intLastRow)("TypeId"))
                    blnCheckOutStatus = CBool(dtTemp.Rows(intLastRow)("CheckOutStatus"))
                    intUnitId = CInt(dtTemp.Rows(intLastRow)("UnitId"))
                    If dtTemp.Rows(intLastRow)("TranDate").ToString() = dtTemp.Rows(intLastRow)("EffectiveToDate").ToString() Then
                        strEffectiveToDate = dtTemp.Rows(intLastRow)("EffectiveToDate").ToString()
                    ElseIf dtTemp.Rows(intLastRow)("EffectiveToDate").ToString() > dtTemp.Rows(intLastRow)("TranDate").ToString() Then
                        strEffectiveToDate = dtTemp.Rows(intLastRow)("EffectiveToDate").ToString()
                    Else
                        strEffectiveToDate = ""
                    End If
                    drWholeStay = dtWholeStay.NewRow()
                    drWholeStay("UpdateName") = strUpdateName
                    drWholeStay("ReservDate") = strTranDate
                    drWholeStay("TypeId") = intTypeId
                    drWholeStay("CheckOutStatus") = blnCheckOutStatus
                    drWholeStay("EffectiveToDate") = strEffectiveToDate
                    dtWholeStay.Rows.Add(drWholeStay)
                End If
            End If

            dvWholeStay = dtWholeStay.DefaultView
            ' Sorting puts equal TypeIds next to each other, which GetDataTable's per-type walk
            ' needs. Both columns are text, so the order is textual, for example 10 before 9.
            dvWholeStay.Sort = "TypeId, ReservDate"
            dtWholeStay = dvWholeStay.ToTable()
            dvWholeStay = Nothing

            Return dtWholeStay
        Catch ex As Exception
            Globals.displayError(Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, Nothing)
            ' On error the handler shows the message and the rows built so far are returned
            ' unsorted instead of Nothing.
            Return dtWholeStay
        End Try
    End Function

End Class
