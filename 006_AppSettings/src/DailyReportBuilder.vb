' Builds per-day, per-machine count tables from the shared database connection and works out from
' them how many units each machine has in production. BuildDailyTable runs a series of queries and
' turns each result into a table keyed by formatted date and machine number. It keeps five of
' those tables, plus the machine totals, in fields, and returns one row per day and machine
' holding the total minus the five counts. BuildSummary reads the same fields for one machine and
' date, so its figures come from the most recent BuildDailyTable call. ExecuteCommand runs a
' parameterised non-query inside a transaction supplied by the caller. All database work goes
' through the connection, command, reader and adapter held in GlobalState, which these methods
' overwrite as they go.
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports App.Localization

Public Class DailyReportBuilder

#Region " Class Members Declarations "

    ''' <summary>
    ''' Integer-to-integer map loaded once by the constructor. If the load throws, the error is
    ''' logged and the object is still created, so code reading this map cannot assume it was
    ''' filled.
    ''' </summary>
    Dim dic_UnitStatus As New Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' Only GetBusy and SetBusy touch this flag, so setting it does not change what BuildDailyTable
    ''' or BuildSummary return.
    ''' </summary>
    Private mblnBackDatedTransactionPerformed As Boolean = False

    ''' <summary>
    ''' Machine totals keyed by machine number alone, with a single-column primary key set after
    ''' filling. BuildDailyTable subtracts the other counts from these, and BuildSummary reports the
    ''' value under key 0.
    ''' </summary>
    Private UnitBalance As DataTable
    ''' <summary>
    ''' This table and the four below hold per-day, per-machine counts. BuildDailyTable rebuilds
    ''' them from scratch on every call, keyed by formatted date string plus machine number, which
    ''' is the key pair BuildSummary passes to Rows.Find.
    ''' </summary>
    Private UnitFill As DataTable
    Private UnitSeviceChart As DataTable
    Private UnitCurrentBalance As DataTable
    Private UnitAvailability As DataTable
    Private UnitStatusBalance As DataTable
    ''' <summary>
    ''' Only BuildSummary reads this, through a one-value Rows.Find, so any table stored here needs
    ''' a single-column primary key holding the machine number.
    ''' </summary>
    Private UnitRepair As DataTable

    Private Declare Auto Function LockWindowUpdate Lib "user32.dll" (ByVal hWnd As Long) As Long
    '###############################################################################################################################
#End Region

#Region " Constructor "

    ''' <summary>
    ''' Any exception from the load is logged with the class name and swallowed, so construction
    ''' itself does not fail.
    ''' </summary>
    Public Sub New()

        Dim strSQLQuery As String = ""
        Try
            'Load the Unit Status.
            strSQLQuery = ProcessMemoryHelper.ResolveName(3464)
            DataAccess.LoadIntDictionary(strSQLQuery, Me.dic_UnitStatus)

        Catch ex As Exception
            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(3468), ex.Message, "")
        End Try
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Returns the flag last stored by SetBusy, or False if SetBusy has not been called.
    ''' </summary>
    Public Function GetBusy() As Boolean
        Return Me.mblnBackDatedTransactionPerformed
    End Function

    ''' <summary>
    ''' Stores the value exactly as given; nothing else in the class changes the flag.
    ''' </summary>
    Public Sub SetBusy(ByVal value As Boolean)
        mblnBackDatedTransactionPerformed = value
    End Sub

#End Region

#Region " Miscellaneous Functions "

    ''' <summary>
    ''' This method gets the data from the database.
    ''' </summary>
    ''' <param name="dtStartDate"></param>
    ''' <param name="dtEndDate"></param>
    ''' <param name="intLocationCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BuildDailyTable(ByVal dtStartDate As DateTime,
                                ByVal dtEndDate As DateTime,
                                Optional ByVal intLocationCode As Integer = 0) As DataTable

        ' Each table built below holds one row per day in the range for each machine the query
        ' returned. The final stage reads them back by (date, machine) key, and a machine missing
        ' from a table adds nothing for that day. On any exception, including a duplicate key or a
        ' null total, the error is logged and Nothing is returned rather than a partial table.
        Dim intCurrentBalance As Integer
        Dim intMoveIN As Integer
        Dim intMoveOUT As Integer
        Dim dic_Open As Dictionary(Of Integer, Integer)
        Dim objDTRow_UnitMovement As DataRow
        Dim objDR_Open As DataRow
        Dim dt_UnitInProduction As DataTable
        Dim dt_ProductionLists As DataTable
        Dim intUnitsCount As Integer
        Dim intDeducted As Integer
        Dim intInstalled As Integer
        Dim intVendingNo As Integer
        Dim strSQLQuery As String = ""
        Dim strCurrentDate As String = ""
        ' Formatted from GlobalState.StartDate, not from dtStartDate. The open-balance query and
        ' every start-day test below use this global date, so if it falls outside the requested
        ' range, the open balances and start-day rules never apply.
        Dim strStartDate As String = RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False)
        Dim dtCurrentDateForUnitFill As DateTime = dtStartDate
        ' A single two-element key array is reused in turn for every table keyed by date and
        ' machine.
        Dim dc_PrimaryKey(1) As DataColumn
        Dim dc_PrimaryKey_CurrentBalance(0) As DataColumn

        Try
            '--------------------------------- Get Open Balance ------------------------------------
            dic_Open = New Dictionary(Of Integer, Integer)

            ' The reader is stored in GlobalState and closed in the Finally below, before any
            ' adapter reuses the same connection for the later queries.
            With GlobalState.DatabaseCommand
                strSQLQuery = ProcessMemoryHelper.ResolveName(3472) & 2 & ProcessMemoryHelper.ResolveName(3476) & 3 & ProcessMemoryHelper.ResolveName(3480) & 4 & ProcessMemoryHelper.ResolveName(3484)

                'Add Location filter check if the value passed in is greater than 0
                If intLocationCode > 0 Then
                    ' The filter is added only for a positive code; zero, the default, or a
                    ' negative code leaves the query covering all locations.
                    strSQLQuery = strSQLQuery & ProcessMemoryHelper.ResolveName(3488) & intLocationCode & ProcessMemoryHelper.ResolveName(3492)
                End If

                strSQLQuery &= ProcessMemoryHelper.ResolveName(3496)

                'Set Query Text
                .CommandText = strSQLQuery

                'Set Connection
                .Connection = GlobalState.DatabaseConnection

                'Set the command type to text
                .CommandType = CommandType.Text

                'Clear the parameter collection before populating it.
                .Parameters.Clear()

                'Add the parameters
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(3500), strStartDate)

                'Execute the reader
                GlobalState.DatabaseReader = .ExecuteReader
            End With

            ' Each reader row becomes one dictionary entry of machine number to opening count, and
            ' Val turns non-numeric text into 0. A machine appearing twice makes Add throw, which
            ' sends the whole method to the outer Catch and returns Nothing.
            Try
                If GlobalState.DatabaseReader.HasRows = True Then

                    Do Until GlobalState.DatabaseReader.Read = False

                        dic_Open.Add(CInt(Val(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(3504)))), CInt(Val(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(3508)))))

                    Loop

                End If
            Finally
                'Close the Reader
                GlobalState.DatabaseReader.Close()
            End Try

            '-------------------------- Get Units Filled -------------------------
            strSQLQuery = ProcessMemoryHelper.ResolveName(3512)

            'Add Location filter check if the value passed in is greater than 0
            If intLocationCode > 0 Then
                strSQLQuery = strSQLQuery & ProcessMemoryHelper.ResolveName(3516) & intLocationCode & ProcessMemoryHelper.ResolveName(3520)
            End If

            strSQLQuery &= ProcessMemoryHelper.ResolveName(3524)

            dt_ProductionLists = New DataTable

            'Next, we need a data adapter to fill the datatable with the records.
            GlobalState.DatabaseAdapter = New SqlDataAdapter
            ' A new adapter replaces the shared one for every query, so
            ' GlobalState.DatabaseAdapter ends up holding whichever query ran last.
            GlobalState.DatabaseAdapter.SelectCommand = New SqlCommand(strSQLQuery, GlobalState.DatabaseConnection)

            With GlobalState.DatabaseAdapter.SelectCommand
                'Clear the parameter collection before populating it.
                .Parameters.Clear()

                'Add the parameters
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(3528), RegionalFormats.FormatDisplayDate(CStr(dtStartDate), False))
                ' Both range bounds are sent as formatted text, the same text form used for the
                ' date keys below.
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(3532), RegionalFormats.FormatDisplayDate(CStr(dtEndDate), False))
            End With

            'Fill the datatable
            GlobalState.DatabaseAdapter.Fill(dt_ProductionLists)

            ' Columns added by name only are string-typed. The first two form the (date, machine)
            ' primary key, which Rows.Find uses later and which rejects a second row for the same
            ' machine on the same day.
            UnitFill = New DataTable

            With UnitFill
                .Columns.Add(ProcessMemoryHelper.ResolveName(3536))
                .Columns.Add(ProcessMemoryHelper.ResolveName(3540))
                .Columns.Add(ProcessMemoryHelper.ResolveName(3544))

                dc_PrimaryKey(0) = .Columns(ProcessMemoryHelper.ResolveName(3548))
                dc_PrimaryKey(1) = .Columns(ProcessMemoryHelper.ResolveName(3552))

                'Define the primary key
                .PrimaryKey = dc_PrimaryKey
            End With

            'Define the current date for starting the loop
            dtCurrentDateForUnitFill = dtStartDate

            ' Visits every calendar day from dtStartDate to dtEndDate inclusive; if dtEndDate is
            ' earlier, no rows are produced.
            Do While dtCurrentDateForUnitFill <= dtEndDate

                strCurrentDate = RegionalFormats.FormatDisplayDate(CStr(dtCurrentDateForUnitFill), False)

                ' The For loop walks machine groups, not single rows. The inner While consumes
                ' each consecutive row for the same machine, then the step back after it lets Next
                ' m land on the first row of the next machine. Rows therefore have to arrive
                ' grouped by machine, because a machine appearing in two separate runs would
                ' produce a second row with the same key and make the table throw.
                For m As Integer = 0 To dt_ProductionLists.Rows.Count - 1
                    intVendingNo = CInt(Val(dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3556))))

                    While intVendingNo = Val(dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3588)))

                        ' On the start day no row is counted here; that day's figure comes only
                        ' from the open balance added after the While.
                        If strCurrentDate <> strStartDate Then
                            ' On other days a row counts only when its flag column is False. If
                            ' its date column equals the start date, both bounds are inclusive;
                            ' otherwise the upper bound is exclusive. Where the compared values
                            ' are strings the comparison is textual, so the display format has to
                            ' sort in date order. Example: three rows for one machine, two of
                            ' whose ranges contain the day, give a count of 2.
                            If dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3560)) = strStartDate And dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3564)) = False Then
                                If dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3568)) <= strCurrentDate And dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3572)) >= strCurrentDate Then
                                    intMoveIN += 1
                                End If
                            ElseIf dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3576)) <= strCurrentDate And dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3580)) > strCurrentDate And dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3584)) = False Then
                                intMoveIN += 1
                            End If
                        End If

                        ' Advances within the group. Stopping at Rows.Count keeps the While
                        ' condition from indexing past the last row.
                        m = m + 1

                        If m = dt_ProductionLists.Rows.Count Then
                            Exit While
                        End If
                    End While

                    'On the start date, add the open balance of the machine
                    If strCurrentDate = strStartDate AndAlso dic_Open.ContainsKey(intVendingNo) Then
                        intMoveIN += dic_Open(intVendingNo)
                        dic_Open.Remove(intVendingNo)
                    End If

                    objDTRow_UnitMovement = UnitFill.NewRow

                    objDTRow_UnitMovement.Item(ProcessMemoryHelper.ResolveName(3592)) = strCurrentDate
                    objDTRow_UnitMovement.Item(ProcessMemoryHelper.ResolveName(3596)) = intVendingNo
                    objDTRow_UnitMovement.Item(ProcessMemoryHelper.ResolveName(3600)) = intMoveIN
                    UnitFill.Rows.Add(objDTRow_UnitMovement)

                    ' Steps back so the For loop's own increment reaches the next machine's first
                    ' row; when the While stopped at Rows.Count, this makes Next m end the loop.
                    m = m - 1

                    ' The counter is declared at method level and carries across groups and days,
                    ' so it has to be zeroed after every row.
                    intMoveIN = 0
                Next m

                'Add the open balance of the machines which have no movement
                If strCurrentDate = strStartDate Then
                    For Each intKey As Integer In dic_Open.Keys
                        objDTRow_UnitMovement = UnitFill.NewRow

                        objDTRow_UnitMovement.Item(ProcessMemoryHelper.ResolveName(3604)) = strCurrentDate
                        objDTRow_UnitMovement.Item(ProcessMemoryHelper.ResolveName(3608)) = intKey
                        objDTRow_UnitMovement.Item(ProcessMemoryHelper.ResolveName(3612)) = dic_Open(intKey)
                        UnitFill.Rows.Add(objDTRow_UnitMovement)
                    Next
                End If

                'Increment the date by 1 to loop through each day
                dtCurrentDateForUnitFill = dtCurrentDateForUnitFill.AddDays(1)
            Loop

            '-------------------------- Get Units Service Chart -------------------------
            strSQLQuery = ProcessMemoryHelper.ResolveName(3616)

            'Add Location filter check if the value passed in is greater than 0
            If intLocationCode > 0 Then
                strSQLQuery = strSQLQuery & ProcessMemoryHelper.ResolveName(3620) & intLocationCode & ProcessMemoryHelper.ResolveName(3624)
            End If

            strSQLQuery &= ProcessMemoryHelper.ResolveName(3628)
            strSQLQuery &= ProcessMemoryHelper.ResolveName(3632)

            'Add Location filter check if the value passed in is greater than 0
            If intLocationCode > 0 Then
                ' The query has two parts and each gets its own location filter, so both parts are
                ' limited to the same location.
                strSQLQuery = strSQLQuery & ProcessMemoryHelper.ResolveName(3636) & intLocationCode & ProcessMemoryHelper.ResolveName(3640)
            End If

            strSQLQuery &= ProcessMemoryHelper.ResolveName(3644)

            dt_ProductionLists = New DataTable

            'Next, we need a data adapter to fill the datatable with the records.
            GlobalState.DatabaseAdapter = New SqlDataAdapter
            GlobalState.DatabaseAdapter.SelectCommand = New SqlCommand(strSQLQuery, GlobalState.DatabaseConnection)

            With GlobalState.DatabaseAdapter.SelectCommand
                'Clear the parameter collection before populating it.
                .Parameters.Clear()

                'Add the parameters
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(3648), RegionalFormats.FormatDisplayDate(CStr(dtStartDate), False))
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(3652), RegionalFormats.FormatDisplayDate(CStr(dtEndDate), False))
                ' The third value is the global start date, unlike the two range bounds, which
                ' come from the arguments.
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(3656), strStartDate)
            End With

            'Fill the datatable
            GlobalState.DatabaseAdapter.Fill(dt_ProductionLists)

            ' Built the same way as UnitFill: string columns with the first two as the (date,
            ' machine) key.
            UnitSeviceChart = New DataTable

            With UnitSeviceChart
                .Columns.Add(ProcessMemoryHelper.ResolveName(3660))
                .Columns.Add(ProcessMemoryHelper.ResolveName(3664))
                .Columns.Add(ProcessMemoryHelper.ResolveName(3668))

                dc_PrimaryKey(0) = .Columns(ProcessMemoryHelper.ResolveName(3672))
                dc_PrimaryKey(1) = .Columns(ProcessMemoryHelper.ResolveName(3676))

                'Define the primary key
                .PrimaryKey = dc_PrimaryKey
            End With

            'Define the current date for starting the loop
            dtCurrentDateForUnitFill = dtStartDate

            Do While dtCurrentDateForUnitFill <= dtEndDate

                strCurrentDate = RegionalFormats.FormatDisplayDate(CStr(dtCurrentDateForUnitFill), False)

                ' Uses the same group-by-machine walk as the fill stage, relying on the same
                ' ordering of rows.
                For m As Integer = 0 To dt_ProductionLists.Rows.Count - 1
                    intVendingNo = CInt(Val(dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3680))))

                    While intVendingNo = Val(dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3692)))

                        ' Each row counts on every day from its first bound up to but not
                        ' including its second, with no start-day case and no opening balance.
                        ' Example: bounds of the 3rd and 6th count on the 3rd, 4th and 5th but not
                        ' the 6th.
                        If dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3684)) <= strCurrentDate And dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3688)) > strCurrentDate Then
                            intMoveOUT += 1
                        End If

                        m = m + 1

                        If m = dt_ProductionLists.Rows.Count Then
                            Exit While
                        End If
                    End While

                    objDTRow_UnitMovement = UnitSeviceChart.NewRow

                    objDTRow_UnitMovement.Item(ProcessMemoryHelper.ResolveName(3696)) = strCurrentDate
                    objDTRow_UnitMovement.Item(ProcessMemoryHelper.ResolveName(3700)) = intVendingNo
                    objDTRow_UnitMovement.Item(ProcessMemoryHelper.ResolveName(3704)) = intMoveOUT
                    UnitSeviceChart.Rows.Add(objDTRow_UnitMovement)

                    ' Same step back as in the fill stage, so the next group is not skipped.
                    m = m - 1

                    intMoveOUT = 0
                Next m

                'Increment the date by 1 to loop through each day
                dtCurrentDateForUnitFill = dtCurrentDateForUnitFill.AddDays(1)
            Loop

            '-------------------------- Get Units Current Balance -------------------------
            strSQLQuery = ProcessMemoryHelper.ResolveName(3708)

            'Add Location filter check if the value passed in is greater than 0
            If intLocationCode > 0 Then
                strSQLQuery = strSQLQuery & ProcessMemoryHelper.ResolveName(3712) & intLocationCode & ProcessMemoryHelper.ResolveName(3716)
            End If

            strSQLQuery &= ProcessMemoryHelper.ResolveName(3720)
            strSQLQuery &= ProcessMemoryHelper.ResolveName(3724)

            'Add Location filter check if the value passed in is greater than 0
            If intLocationCode > 0 Then
                strSQLQuery = strSQLQuery & ProcessMemoryHelper.ResolveName(3728) & intLocationCode & ProcessMemoryHelper.ResolveName(3732)
            End If

            strSQLQuery &= ProcessMemoryHelper.ResolveName(3736)

            dt_ProductionLists = New DataTable

            'Next, we need a data adapter to fill the datatable with the records.
            GlobalState.DatabaseAdapter = New SqlDataAdapter
            GlobalState.DatabaseAdapter.SelectCommand = New SqlCommand(strSQLQuery, GlobalState.DatabaseConnection)

            With GlobalState.DatabaseAdapter.SelectCommand
                'Clear the parameter collection before populating it.
                .Parameters.Clear()

                'Add the parameters
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(3740), RegionalFormats.FormatDisplayDate(CStr(dtStartDate), False))
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(3744), RegionalFormats.FormatDisplayDate(CStr(dtEndDate), False))
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(3748), strStartDate)
            End With

            'Fill the datatable
            GlobalState.DatabaseAdapter.Fill(dt_ProductionLists)

            ' A third table with the same string columns and (date, machine) key.
            UnitCurrentBalance = New DataTable

            With UnitCurrentBalance
                .Columns.Add(ProcessMemoryHelper.ResolveName(3752))
                .Columns.Add(ProcessMemoryHelper.ResolveName(3756))
                .Columns.Add(ProcessMemoryHelper.ResolveName(3760))

                dc_PrimaryKey(0) = .Columns(ProcessMemoryHelper.ResolveName(3764))
                dc_PrimaryKey(1) = .Columns(ProcessMemoryHelper.ResolveName(3768))

                'Define the primary key
                .PrimaryKey = dc_PrimaryKey
            End With

            'Define the current date for starting the loop
            dtCurrentDateForUnitFill = dtStartDate

            Do While dtCurrentDateForUnitFill <= dtEndDate

                strCurrentDate = RegionalFormats.FormatDisplayDate(CStr(dtCurrentDateForUnitFill), False)

                For m As Integer = 0 To dt_ProductionLists.Rows.Count - 1
                    intVendingNo = CInt(Val(dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3772))))

                    While intVendingNo = Val(dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3792)))

                        ' On the start day the upper bound is inclusive, and on later days it is
                        ' exclusive. Example: with the start day the 1st, a row from the 1st to
                        ' the 3rd counts on the 1st and 2nd but not the 3rd; a row from the 1st to
                        ' the 1st still counts on the 1st.
                        If strStartDate = strCurrentDate Then
                            If strCurrentDate >= dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3776)) And strCurrentDate <= dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3780)) Then
                                intCurrentBalance += 1
                            End If
                        ElseIf strCurrentDate >= dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3784)) And strCurrentDate < dt_ProductionLists.Rows(m)(ProcessMemoryHelper.ResolveName(3788)) Then
                            intCurrentBalance += 1
                        End If

                        m = m + 1

                        If m = dt_ProductionLists.Rows.Count Then
                            Exit While
                        End If
                    End While

                    objDTRow_UnitMovement = UnitCurrentBalance.NewRow

                    objDTRow_UnitMovement.Item(ProcessMemoryHelper.ResolveName(3796)) = strCurrentDate
                    objDTRow_UnitMovement.Item(ProcessMemoryHelper.ResolveName(3800)) = intVendingNo
                    objDTRow_UnitMovement.Item(ProcessMemoryHelper.ResolveName(3804)) = intCurrentBalance
                    UnitCurrentBalance.Rows.Add(objDTRow_UnitMovement)

                    m = m - 1

                    ' Zeroed per machine for the same reason as the counter in the fill stage.
                    intCurrentBalance = 0
                Next m

                'Increment the date by 1 to loop through each day
                dtCurrentDateForUnitFill = dtCurrentDateForUnitFill.AddDays(1)
            Loop

            '-------------------------- Get Units Availability -------------------------
            UnitAvailability = New DataTable

            ' No per-day loop runs for this table. The query result is filled straight into the
            ' predeclared table, with result columns matched to these by name, and because the key
            ' is already set, a repeated (date, machine) row updates the existing one instead of
            ' being added.
            With UnitAvailability
                .Columns.Add(ProcessMemoryHelper.ResolveName(3808))
                .Columns.Add(ProcessMemoryHelper.ResolveName(3812))
                .Columns.Add(ProcessMemoryHelper.ResolveName(3816))

                dc_PrimaryKey(0) = .Columns(ProcessMemoryHelper.ResolveName(3820))
                dc_PrimaryKey(1) = .Columns(ProcessMemoryHelper.ResolveName(3824))

                'Define the primary key
                .PrimaryKey = dc_PrimaryKey
            End With

            strSQLQuery = ProcessMemoryHelper.ResolveName(3828)

            'Add Location filter check if the value passed in is greater than 0
            If intLocationCode > 0 Then
                strSQLQuery = strSQLQuery & ProcessMemoryHelper.ResolveName(3832) & intLocationCode & ProcessMemoryHelper.ResolveName(3836)
            End If

            strSQLQuery &= ProcessMemoryHelper.ResolveName(3840)

            'Next, we need a data adapter to fill the datatable with the records.
            GlobalState.DatabaseAdapter = New SqlDataAdapter
            GlobalState.DatabaseAdapter.SelectCommand = New SqlCommand(strSQLQuery, GlobalState.DatabaseConnection)

            With GlobalState.DatabaseAdapter.SelectCommand
                'Clear the parameter collection before populating it.
                .Parameters.Clear()

                'Add the parameters
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(3844), RegionalFormats.FormatDisplayDate(CStr(dtStartDate), False))
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(3848), RegionalFormats.FormatDisplayDate(CStr(dtEndDate), False))
            End With

            'Fill the datatable
            GlobalState.DatabaseAdapter.Fill(UnitAvailability)

            '-------------------------- Get Units Status Balance -------------------------
            UnitStatusBalance = New DataTable

            With UnitStatusBalance
                .Columns.Add(ProcessMemoryHelper.ResolveName(3852))
                .Columns.Add(ProcessMemoryHelper.ResolveName(3856))
                .Columns.Add(ProcessMemoryHelper.ResolveName(3860))

                dc_PrimaryKey(0) = .Columns(ProcessMemoryHelper.ResolveName(3864))
                dc_PrimaryKey(1) = .Columns(ProcessMemoryHelper.ResolveName(3868))

                'Define the primary key
                .PrimaryKey = dc_PrimaryKey
            End With

            ' Filled the same way as the availability table, directly from the query and without a
            ' day loop.
            strSQLQuery = ProcessMemoryHelper.ResolveName(3872)

            'Add Location filter check if the value passed in is greater than 0
            If intLocationCode > 0 Then
                strSQLQuery = strSQLQuery & ProcessMemoryHelper.ResolveName(3876) & intLocationCode & ProcessMemoryHelper.ResolveName(3880)
            End If

            strSQLQuery &= ProcessMemoryHelper.ResolveName(3884)

            'Next, we need a data adapter to fill the datatable with the records.
            GlobalState.DatabaseAdapter = New SqlDataAdapter
            GlobalState.DatabaseAdapter.SelectCommand = New SqlCommand(strSQLQuery, GlobalState.DatabaseConnection)

            With GlobalState.DatabaseAdapter.SelectCommand
                'Clear the parameter collection before populating it.
                .Parameters.Clear()

                'Add the parameters
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(3888), RegionalFormats.FormatDisplayDate(CStr(dtStartDate), False))
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(3892), RegionalFormats.FormatDisplayDate(CStr(dtEndDate), False))
                ' The third value is the UnitBalance member of the unit status enumeration.
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(3896), ELTETIX.Libraries.Enumerations.gEnumUnitStatus.UnitBalance)
            End With

            'Fill the datatable
            GlobalState.DatabaseAdapter.Fill(UnitStatusBalance)

            '-------------------------- Get Units Balance -------------------------
            strSQLQuery = ProcessMemoryHelper.ResolveName(3900)

            'Add Location filter check if the value passed in is greater than 0
            If intLocationCode > 0 Then
                strSQLQuery = strSQLQuery & ProcessMemoryHelper.ResolveName(3904) & intLocationCode & ProcessMemoryHelper.ResolveName(3908)
            End If

            strSQLQuery &= ProcessMemoryHelper.ResolveName(3912)

            UnitBalance = New DataTable

            'Next, we need a data adapter to fill the datatable with the records.
            GlobalState.DatabaseAdapter = New SqlDataAdapter(strSQLQuery, GlobalState.DatabaseConnection)

            'Fill the datatable
            GlobalState.DatabaseAdapter.Fill(UnitBalance)

            'Define the primary key
            dc_PrimaryKey_CurrentBalance(0) = UnitBalance.Columns(ProcessMemoryHelper.ResolveName(3916))
            ' The key is set after Fill, so a machine returned twice fails here and the method
            ' returns Nothing. BuildSummary's one-value Find relies on this single-column key.
            UnitBalance.PrimaryKey = dc_PrimaryKey_CurrentBalance

            '-------------------------- Calculate Units In Production -------------------------
            dt_UnitInProduction = New DataTable

            With dt_UnitInProduction
                .Columns.Add(ProcessMemoryHelper.ResolveName(3920))
                .Columns.Add(ProcessMemoryHelper.ResolveName(3924))
                .Columns.Add(ProcessMemoryHelper.ResolveName(3928))

                dc_PrimaryKey(0) = .Columns(ProcessMemoryHelper.ResolveName(3932))
                dc_PrimaryKey(1) = .Columns(ProcessMemoryHelper.ResolveName(3936))

                'Define the primary key
                .PrimaryKey = dc_PrimaryKey
            End With

            ' Find takes the key values in primary-key order: formatted date first, machine number
            ' second.
            Dim objKeys(1) As Object

            intDeducted = 0

            'Define the current date for starting the loop
            dtCurrentDateForUnitFill = dtStartDate

            Do While dtCurrentDateForUnitFill <= dtEndDate

                strCurrentDate = RegionalFormats.FormatDisplayDate(CStr(dtCurrentDateForUnitFill), False)

                If UnitBalance.Rows.Count > 0 Then

                    ' Example: a total of 20 with counts 2, 3, 4, 1 and 0 from the five tables
                    ' gives 20 - 10 = 10 installed for that day.
                    For n As Integer = 0 To UnitBalance.Rows.Count - 1
                        intVendingNo = CInt(Val(UnitBalance.Rows(n)(ProcessMemoryHelper.ResolveName(3940))))

                        objKeys(0) = strCurrentDate
                        objKeys(1) = intVendingNo

                        ' A Find that misses adds nothing, so a machine absent from a table counts
                        ' as zero for it.
                        objDTRow_UnitMovement = UnitFill.Rows.Find(objKeys)
                        If objDTRow_UnitMovement IsNot Nothing Then
                            intDeducted = CInt(intDeducted + Val(objDTRow_UnitMovement(ProcessMemoryHelper.ResolveName(3944))))
                        End If

                        objDTRow_UnitMovement = UnitSeviceChart.Rows.Find(objKeys)
                        If objDTRow_UnitMovement IsNot Nothing Then
                            intDeducted = CInt(intDeducted + Val(objDTRow_UnitMovement(ProcessMemoryHelper.ResolveName(3948))))
                        End If

                        objDTRow_UnitMovement = UnitCurrentBalance.Rows.Find(objKeys)
                        If objDTRow_UnitMovement IsNot Nothing Then
                            intDeducted = CInt(intDeducted + Val(objDTRow_UnitMovement(ProcessMemoryHelper.ResolveName(3952))))
                        End If

                        objDTRow_UnitMovement = UnitAvailability.Rows.Find(objKeys)
                        If objDTRow_UnitMovement IsNot Nothing Then
                            intDeducted = CInt(intDeducted + Val(objDTRow_UnitMovement(ProcessMemoryHelper.ResolveName(3956))))
                        End If

                        objDTRow_UnitMovement = UnitStatusBalance.Rows.Find(objKeys)
                        If objDTRow_UnitMovement IsNot Nothing Then
                            intDeducted = CInt(intDeducted + Val(objDTRow_UnitMovement(ProcessMemoryHelper.ResolveName(3960))))
                        End If

                        'Total Units in Population
                        intUnitsCount = CInt(UnitBalance.Rows(n)(ProcessMemoryHelper.ResolveName(3964)))
                        ' The total above is converted with CInt, not Val, so a null or
                        ' non-numeric total throws and ends the whole method with Nothing. The
                        ' result goes negative when the five counts exceed the total.
                        intInstalled = intUnitsCount - intDeducted

                        objDTRow_UnitMovement = dt_UnitInProduction.NewRow

                        objDTRow_UnitMovement.Item(ProcessMemoryHelper.ResolveName(3968)) = strCurrentDate
                        objDTRow_UnitMovement.Item(ProcessMemoryHelper.ResolveName(3972)) = intVendingNo
                        objDTRow_UnitMovement.Item(ProcessMemoryHelper.ResolveName(3976)) = intInstalled
                        dt_UnitInProduction.Rows.Add(objDTRow_UnitMovement)

                        ' The running sum is shared across the loop, so it is reset before the
                        ' next machine.
                        intDeducted = 0
                        intUnitsCount = 0
                        intInstalled = 0
                    Next n

                Else
                    ' With no machine totals, each day still gets one row holding the location
                    ' code in the machine column and 0 installed, so the result has a row for
                    ' every day.
                    objDTRow_UnitMovement = dt_UnitInProduction.NewRow

                    objDTRow_UnitMovement.Item(ProcessMemoryHelper.ResolveName(3980)) = strCurrentDate
                    objDTRow_UnitMovement.Item(ProcessMemoryHelper.ResolveName(3984)) = intLocationCode
                    objDTRow_UnitMovement.Item(ProcessMemoryHelper.ResolveName(3988)) = 0
                    dt_UnitInProduction.Rows.Add(objDTRow_UnitMovement)
                End If

                'Increment the date by 1 to loop through each day
                dtCurrentDateForUnitFill = dtCurrentDateForUnitFill.AddDays(1)
            Loop

            Return dt_UnitInProduction

        Catch ex As Exception
            ' The error is logged with the class and method name. The caller sees only Nothing, so
            ' the result has to be checked before use.
            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(3992) & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, "")
            Return Nothing
        Finally
            'Release the resources.
            objDTRow_UnitMovement = Nothing
            objDR_Open = Nothing
            dt_ProductionLists = Nothing
        End Try

    End Function

    ''' <summary>
    ''' This method gets the counts of each category for a machine on a date.
    ''' </summary>
    ''' <param name="vendingNo"></param>
    ''' <param name="targetDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BuildSummary(ByVal vendingNo As Integer,
                                ByVal targetDate As DateTime) As Dictionary(Of Integer, Integer)

        ' Reads the tables left by the last BuildDailyTable call. Before that call they are
        ' Nothing, so the first Find throws, which is logged and returns Nothing.
        Dim objDataRows(1) As Object
        Dim returnDic As Dictionary(Of Integer, Integer)
        Dim objDataRow_Parent As DataRow
        Dim objDataRow_Repair As DataRow

        Try

            ' Formatted the same way as the keys BuildDailyTable wrote, so a lookup matches only
            ' when the formatting produces identical text.
            objDataRows(0) = RegionalFormats.FormatDisplayDate(CStr(targetDate), False)
            objDataRows(1) = vendingNo

            ' Keys 1 to 5 hold the five per-day counts in the order BuildDailyTable subtracts
            ' them, key 0 holds the machine total and key 6 the remainder. Any row not found
            ' contributes 0.
            returnDic = New Dictionary(Of Integer, Integer)

            objDataRow_Parent = UnitFill.Rows.Find(objDataRows)

            If objDataRow_Parent IsNot Nothing Then
                returnDic.Add(1, CInt(Val(objDataRow_Parent.Item(ProcessMemoryHelper.ResolveName(3996)))))
            Else
                returnDic.Add(1, 0)
            End If

            objDataRow_Parent = UnitSeviceChart.Rows.Find(objDataRows)

            If objDataRow_Parent IsNot Nothing Then
                ' On the global start date, the service-chart count is reduced by the machine's
                ' UnitRepair row, looked up by machine number alone; on other dates it is used
                ' unchanged.
                If RegionalFormats.FormatDisplayDate(CStr(targetDate), False) = RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) Then
                    objDataRow_Repair = UnitRepair.Rows.Find(objDataRows(1))

                    If objDataRow_Repair IsNot Nothing Then
                        returnDic.Add(2, CInt(Val(objDataRow_Parent.Item(ProcessMemoryHelper.ResolveName(4000))) - Val(objDataRow_Repair.Item(ProcessMemoryHelper.ResolveName(4004)))))
                    Else
                        returnDic.Add(2, CInt(Val(objDataRow_Parent.Item(ProcessMemoryHelper.ResolveName(4008)))))
                    End If
                Else
                    returnDic.Add(2, CInt(Val(objDataRow_Parent.Item(ProcessMemoryHelper.ResolveName(4012)))))
                End If
            Else
                returnDic.Add(2, 0)
            End If

            objDataRow_Parent = UnitCurrentBalance.Rows.Find(objDataRows)

            If objDataRow_Parent IsNot Nothing Then
                returnDic.Add(3, CInt(Val(objDataRow_Parent.Item(ProcessMemoryHelper.ResolveName(4016)))))
            Else
                returnDic.Add(3, 0)
            End If

            objDataRow_Parent = UnitAvailability.Rows.Find(objDataRows)

            If objDataRow_Parent IsNot Nothing Then
                returnDic.Add(4, CInt(Val(objDataRow_Parent.Item(ProcessMemoryHelper.ResolveName(4020)))))
            Else
                returnDic.Add(4, 0)
            End If

            objDataRow_Parent = UnitStatusBalance.Rows.Find(objDataRows)

            If objDataRow_Parent IsNot Nothing Then
                returnDic.Add(5, CInt(Val(objDataRow_Parent.Item(ProcessMemoryHelper.ResolveName(4024)))))
            Else
                returnDic.Add(5, 0)
            End If

            ' UnitBalance has a single-column key, so only the machine number is passed.
            objDataRow_Parent = UnitBalance.Rows.Find(objDataRows(1))

            If objDataRow_Parent IsNot Nothing Then
                returnDic.Add(0, CInt(Val(objDataRow_Parent.Item(ProcessMemoryHelper.ResolveName(4028)))))
            Else
                returnDic.Add(0, 0)
            End If

            Dim intYellow As Integer

            ' Example: a total of 20 with counts 2, 3, 4, 1 and 0 gives 10 under key 6. Because
            ' key 2 is reduced by the repair count on the start date, this can differ from the
            ' installed figure BuildDailyTable produced for the same day, and it is negative when
            ' the counts exceed the total.
            intYellow = (returnDic(0) - (returnDic(1) + returnDic(2) + returnDic(3) + returnDic(4) + returnDic(5)))
            returnDic.Add(6, intYellow)
            Return returnDic

        Catch ex As Exception
            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(4032) & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, "")
            Return Nothing
        Finally
            objDataRow_Parent = Nothing
            objDataRow_Repair = Nothing

            objDataRows = Nothing

        End Try

    End Function

    ''' <summary>
    ''' This method executes the command with the passed parameters.
    ''' </summary>
    ''' <param name="strCommand"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExecuteCommand(ByVal strCommand As String,
                                              ByVal dicParameter As Dictionary(Of String, String),
                                              ByVal transaction As SqlTransaction) As Boolean

        ' Runs a single non-query on the shared connection inside the given transaction. The code
        ' here neither opens the connection nor commits, so both are left to the caller.
        Dim SQLCmd As SqlCommand = Nothing
        Dim intAffectedRows As Integer
        Try
            'Initialize the sql command object
            SQLCmd = New SqlCommand

            With SQLCmd
                'Clear the parameter collection before populating it.
                .Parameters.Clear()

                'Set the command type
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                ' Attaching the caller's transaction makes the statement part of whatever the
                ' caller later commits or rolls back.
                .Transaction = transaction

                'Set Query Text
                .CommandText = strCommand


                ' Every value goes in as a string, leaving any type conversion to the server; each
                ' key has to match a parameter name used in strCommand.
                Dim strKey As String

                'Loop through the passed collection for adding the parameters in the sql command object
                For Each strKey In dicParameter.Keys
                    'Add the parameter
                    .Parameters.AddWithValue(strKey, dicParameter(strKey))
                Next

                ' The affected-row count plays no part in the return value; zero affected rows
                ' still yields True.
                intAffectedRows = Val(.ExecuteNonQuery)

            End With

            Return True
        Catch ex As Exception
            GlobalState.LogError(ProcessMemoryHelper.ResolveName(4036) & ex.Source, ex.Message, "")
            ' False follows any exception after it is logged with its source, including a Nothing
            ' parameter dictionary, which fails in the For Each.
            Return False
        Finally
            SQLCmd.Parameters.Clear()
            SQLCmd = Nothing
        End Try
    End Function

#End Region

End Class
