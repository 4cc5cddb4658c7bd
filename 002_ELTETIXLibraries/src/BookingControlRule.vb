' Decides whether a new or changed booking breaks a booking control rule. When one is broken it
' returns True and leaves a message in ErrorMessage. The caller sets the connection, the booking
' ids, the old and new dates, the unit type ids, GUID, ProcessID and ProductType, then calls
' isBookingControlRuleExist. That method asks setBookingControlRuleDictionary which of eight
' numbered checks apply, optionally loads unit types tied to the GUID, and runs the enabled checks
' in key order, stopping at the first failure. Check 3 hands each date range to checkSoldOutExist,
' and getProductID is a separate shared lookup.
Imports App.Security

Public Class BookingControlRule
    Inherits clsMain

#Region "Declaration"

    ''' <summary>
    ''' Prefixed to the caption passed to Globals.displayError in the Catch blocks, so an error can
    ''' be traced to this class.
    ''' </summary>
    Private mstrModuleName As String
    ''' <summary>
    ''' Formats dates in the form used both to match the date column of the GUID table and as query
    ''' parameter values.
    ''' </summary>
    Private mobjLocalization As New Localization
    ''' <summary>
    ''' Used by every query in this class and set only through DatabaseConnection. Checks 7 and 8
    ''' call ExecuteReader directly, which needs the connection to be open.
    ''' </summary>
    Private gdbConn As SqlClient.SqlConnection

    ''' <summary>
    ''' Written only when a rule fails. A call that passes leaves whatever value was there before.
    ''' </summary>
    Private mstrErrorMessage As String
    ''' <summary>
    ''' CheckInID, ResID and BookingID all at zero or below is what setBookingControlRuleDictionary
    ''' treats as a new booking.
    ''' </summary>
    Private mintCheckInId As Integer
    Private mintResID As Integer
    Private mintBookingId As Integer
    ''' <summary>
    ''' The new dates are the stay being checked. The old dates are compared against them to decide
    ''' which checks run and which nights check 3 covers.
    ''' </summary>
    Private mdtNewDateIn As Date
    Private mdtNewDateOut As Date
    Private mdtOldDateIn As Date
    Private mdtOldDateOut As Date
    Private mintUnitTypeID As Integer
    ''' <summary>
    ''' When not empty, it selects rows that give a unit type per date. Those rows override
    ''' mintUnitTypeID in every check.
    ''' </summary>
    Private mstrGUID As String
    Private mintOldUnitTypeID As Integer
    ''' <summary>
    ''' Values 2 and 3 turn on the sold-out overlap check (key 3) for new bookings, and are the only
    ''' values for which check 3 runs any query.
    ''' </summary>
    Private mintProcess As Integer
    ''' <summary>
    ''' Any value above zero appends an extra SQL fragment and a matching parameter in every rule
    ''' query. The two must be added together or the parameter count will not match.
    ''' </summary>
    Private mintProductType As Integer

#End Region

#Region "Properties"

    ''' <summary>
    ''' Write-only, so the connection is supplied by the caller and never handed back out.
    ''' </summary>
    Public WriteOnly Property DatabaseConnection() As SqlClient.SqlConnection
        Set(ByVal value As SqlClient.SqlConnection)
            gdbConn = value
        End Set
    End Property

    Public Property ErrorMessage() As String
        Get
            Return mstrErrorMessage
        End Get
        Set(ByVal value As String)
            mstrErrorMessage = value
        End Set
    End Property

    Public Property CheckInID() As Integer
        Get
            Return mintCheckInId
        End Get
        Set(ByVal value As Integer)
            mintCheckInId = value
        End Set
    End Property

    Public Property ResID() As Integer
        Get
            Return mintResID
        End Get
        Set(ByVal value As Integer)
            mintResID = value
        End Set
    End Property

    Public Property BookingID() As Integer
        Get
            Return mintBookingId
        End Get
        Set(ByVal value As Integer)
            mintBookingId = value
        End Set
    End Property

    Public Property NewDateIn() As Date
        Get
            Return mdtNewDateIn
        End Get
        Set(ByVal value As Date)
            mdtNewDateIn = value
        End Set
    End Property

    Public Property NewDateOut() As Date
        Get
            Return mdtNewDateOut
        End Get
        Set(ByVal value As Date)
            mdtNewDateOut = value
        End Set
    End Property

    Public Property OldDateIn() As Date
        Get
            Return mdtOldDateIn
        End Get
        Set(ByVal value As Date)
            mdtOldDateIn = value
        End Set
    End Property

    Public Property OldDateOut() As Date
        Get
            Return mdtOldDateOut
        End Get
        Set(ByVal value As Date)
            mdtOldDateOut = value
        End Set
    End Property

    Public Property UnitTypeId() As Integer
        Get
            Return mintUnitTypeID
        End Get
        Set(ByVal value As Integer)
            mintUnitTypeID = value
        End Set
    End Property

    Public Property GUID() As String
        Get
            Return mstrGUID
        End Get
        Set(ByVal value As String)
            mstrGUID = value
        End Set
    End Property

    Public Property OldUnitTypeID() As Integer
        Get
            Return mintOldUnitTypeID
        End Get
        Set(ByVal value As Integer)
            mintOldUnitTypeID = value
        End Set
    End Property

    Public Property ProcessID() As Integer
        Get
            Return mintProcess
        End Get
        Set(ByVal value As Integer)
            mintProcess = value
        End Set
    End Property

    Public Property ProductType() As Integer
        Get
            Return mintProductType
        End Get
        Set(ByVal value As Integer)
            mintProductType = value
        End Set
    End Property

#End Region

#Region "public function"

    ''' <summary>
    ''' Returns True when a rule blocks the booking or an exception occurs, and False when every
    ''' enabled check passes or nothing changed. Checks run in order 1 to 8, and the first failure
    ''' sets mstrErrorMessage and exits, so only one message is reported per call.
    ''' </summary>
    Public Function isBookingControlRuleExist() As Boolean
        Dim strSQL As String = ""
        Dim cmdToExecute As SqlClient.SqlCommand = Nothing
        Dim rstEntry As SqlClient.SqlDataReader = Nothing
        Dim intTempUnitIDClosedOut As Integer = 0
        Dim intDay As Integer = 0
        Dim intMinimumNights As Integer = 0
        Dim intMaximumNights As Integer = 0
        Dim intExactNights As Integer = 0
        Dim intMinNightStay As Integer = 0
        Dim intMaxNightStay As Integer = 0
        Dim sdaResult As SqlClient.SqlDataAdapter = Nothing
        Dim hasRecord As Boolean = False
        Dim strMessage As String = ""
        Dim dtResult As DataTable = Nothing
        Dim dicParameter As Dictionary(Of String, String) = Nothing
        Dim dicBookingControlRuleChecking As Dictionary(Of Integer, Boolean) = Nothing

        Dim intRow1 As Integer
        Dim intRow2 As Integer
        Dim intRow3 As Integer
        Dim intRow4 As Integer
        Dim intRow5 As Integer
        Dim intRow6 As Integer
        Dim intRow7 As Integer
        Dim intRow8 As Integer
        Dim y As Integer
        Dim strSoldOutDate As String
        Dim strSoldOutUnitsTypeID As String
        Dim aryInteger As ArrayList
        Dim dtmFromDate As Date
        Dim dtmToDate As Date
        Dim dtmDateOut As Date
        Dim dtmMaxDateOut As Date
        Dim strTempOldUnitTypeID() As String

        Try
            dicBookingControlRuleChecking = New Dictionary(Of Integer, Boolean)
            dicParameter = New Dictionary(Of String, String)

            ' A False here means nothing changed or setup failed. Either way no rule is checked
            ' and the booking is treated as allowed.
            If setBookingControlRuleDictionary(dicBookingControlRuleChecking) = False Then
                isBookingControlRuleExist = False
                Exit Function
            End If

            ' If GUID is empty the table stays empty, so every date-matching loop below finds
            ' nothing and falls back to mintUnitTypeID.
            dtResult = New DataTable
            'dtResult usually return the unittypeid between the new datein and new dateout

            If mstrGUID <> "" Then
                ' Single quotes in the GUID are doubled so the value stays inside the SQL string
                ' literal it is concatenated into.
                strSQL = StringDecryptor.DecryptString2(528) & mstrGUID.Replace("'", "''") & StringDecryptor.DecryptString2(532)
                sdaResult = New SqlClient.SqlDataAdapter(strSQL, gdbConn)
                sdaResult.Fill(dtResult)
            End If

            ' Every branch of setBookingControlRuleDictionary that returns True adds all keys 1 to
            ' 8, so these Item lookups do not throw a missing-key error.
            If dicBookingControlRuleChecking.Item(1) = True Then 'minimum one night stay
                ' Takes the unit type of the first row whose date matches the new check-in.
                ' intTempUnitIDClosedOut is not reset between checks, so a value found by an
                ' earlier check is kept when no row matches here.
                For intRow1 = 0 To dtResult.Rows.Count - 1
                    If dtResult.Rows(intRow1).Item(StringDecryptor.DecryptString2(536)) = mobjLocalization.convertDate(mdtNewDateIn, False, True, True) Then
                        intTempUnitIDClosedOut = dtResult.Rows(intRow1).Item(StringDecryptor.DecryptString2(540))
                        Exit For
                    End If
                Next
                ' A zero or negative id means no row matched. For example, an empty table leaves
                ' 0, so the booking's own unit type is used.
                If intTempUnitIDClosedOut <= 0 Then intTempUnitIDClosedOut = mintUnitTypeID

                strSQL = StringDecryptor.DecryptString2(544)
                If mintProductType > 0 Then strSQL = strSQL & StringDecryptor.DecryptString2(548)

                dicParameter.Clear()
                dicParameter.Add(StringDecryptor.DecryptString2(552), intTempUnitIDClosedOut)
                dicParameter.Add(StringDecryptor.DecryptString2(556), mobjLocalization.convertDate(mdtNewDateIn, False, True, True))
                ' The rule number is passed as a string ("1") because the parameter dictionary
                ' holds string values.
                dicParameter.Add(StringDecryptor.DecryptString2(560), CStr(1)) 'minimum one night stay
                If mintProductType > 0 Then dicParameter.Add(StringDecryptor.DecryptString2(564), mintProductType)

                ' Any returned row means this rule is set for that unit type and date, so the
                ' booking is blocked.
                hasRecord = Globals.getParameterHasRow(strSQL, dicParameter, gdbConn)

                If hasRecord = True Then
                    strMessage = StringDecryptor.DecryptString2(568)
                    strMessage = strMessage & StringDecryptor.DecryptString2(572) & mdtNewDateIn
                    mstrErrorMessage = strMessage
                    isBookingControlRuleExist = True

                    Exit Function
                End If
            End If

            ' Same lookup as check 1, but the unit type is matched on the new check-out date and
            ' the query asks for rule 2 on that date.
            If dicBookingControlRuleChecking.Item(2) = True Then 'new checkout date soldout
                For intRow2 = 0 To dtResult.Rows.Count - 1
                    If dtResult.Rows(intRow2).Item(StringDecryptor.DecryptString2(576)) = mobjLocalization.convertDate(mdtNewDateOut, False, True, True) Then
                        intTempUnitIDClosedOut = dtResult.Rows(intRow2).Item(StringDecryptor.DecryptString2(580))
                        Exit For
                    End If
                Next
                If intTempUnitIDClosedOut <= 0 Then intTempUnitIDClosedOut = mintUnitTypeID

                strSQL = StringDecryptor.DecryptString2(584)
                If mintProductType > 0 Then strSQL = strSQL & StringDecryptor.DecryptString2(588)

                dicParameter.Clear()
                dicParameter.Add(StringDecryptor.DecryptString2(592), intTempUnitIDClosedOut)
                dicParameter.Add(StringDecryptor.DecryptString2(596), mobjLocalization.convertDate(mdtNewDateOut, False, True, True))
                dicParameter.Add(StringDecryptor.DecryptString2(600), CStr(2)) 'not allow to book new check out date
                If mintProductType > 0 Then dicParameter.Add(StringDecryptor.DecryptString2(604), mintProductType)

                hasRecord = Globals.getParameterHasRow(strSQL, dicParameter, gdbConn)

                If hasRecord = True Then
                    strMessage = StringDecryptor.DecryptString2(608)
                    strMessage = strMessage & StringDecryptor.DecryptString2(612) & mdtNewDateIn
                    mstrErrorMessage = strMessage
                    isBookingControlRuleExist = True
                    Exit Function
                End If
            End If

            ' Runs only when enabled. For process values other than 2 or 3, hasRecord is still
            ' False here, because checks 1 and 2 exit on True, so this check passes.
            If dicBookingControlRuleChecking.Item(3) = True Then
                'Changing of check in and/ or check out date causes overlapping to other bookings with sold out units

                strSoldOutDate = ""
                strSoldOutUnitsTypeID = ""
                aryInteger = New ArrayList

                ' Collects the unit type of every GUID row, not only the row for the check-in
                ' date, so sold-out units are looked up for all of them.
                For intRow3 = 0 To dtResult.Rows.Count - 1
                    intTempUnitIDClosedOut = dtResult.Rows(intRow3).Item(StringDecryptor.DecryptString2(616))

                    If strSoldOutUnitsTypeID = "" Then
                        strSoldOutUnitsTypeID = intTempUnitIDClosedOut
                    Else
                        strSoldOutUnitsTypeID = strSoldOutUnitsTypeID & StringDecryptor.DecryptString2(620) & intTempUnitIDClosedOut
                    End If
                Next

                ' With no GUID rows, only the booking's own unit type is checked.
                If strSoldOutUnitsTypeID = "" Then
                    aryInteger.Add(mintUnitTypeID)
                Else
                    ' The joined ids are split on commas and duplicates are skipped, so each
                    ' distinct id becomes one numbered parameter in checkSoldOutExist.
                    strTempOldUnitTypeID = strSoldOutUnitsTypeID.Split(","c)

                    For y = 0 To strTempOldUnitTypeID.Length - 1
                        If Not aryInteger.Contains(strTempOldUnitTypeID(y).ToString()) Then
                            aryInteger.Add(strTempOldUnitTypeID(y).ToString())
                        End If
                    Next
                End If

                If mintProcess = 2 Or mintProcess = 3 Then
                    ' For an existing booking, only the nights added by the change are checked.
                    ' Old 10–15 moved to new 8–17 checks from the 8th to the 9th here, then from
                    ' the 15th to the 16th below.
                    If mintResID > 0 Or mintBookingId > 0 Then
                        If mdtNewDateIn.Date < mdtOldDateIn.Date Then
                            dtmFromDate = mdtNewDateIn
                            ' If the new stay ends before the old one starts, the range stops at
                            ' the night before the new check-out. Old 10–15 moved to new 3–6
                            ' checks the 3rd to the 5th.
                            If mdtNewDateOut.Date < mdtOldDateIn.Date Then
                                dtmToDate = mdtNewDateOut.AddDays(-1).Date
                            Else
                                dtmToDate = mdtOldDateIn.AddDays(-1).Date
                            End If

                            hasRecord = checkSoldOutExist(dtmFromDate, dtmToDate, aryInteger, strSoldOutDate)
                        End If

                        ' The later range is checked only if the earlier one found no sold-out
                        ' date.
                        If hasRecord = False Then
                            If mdtNewDateOut.Date > mdtOldDateOut.Date Then
                                ' Starts at the later of the new check-in and the old check-out,
                                ' so nights already held by the old stay are not checked again.
                                If mdtNewDateIn.Date > mdtOldDateOut Then
                                    dtmFromDate = mdtNewDateIn
                                Else
                                    dtmFromDate = mdtOldDateOut
                                End If
                                dtmToDate = mdtNewDateOut.AddDays(-1).Date

                                hasRecord = checkSoldOutExist(dtmFromDate, dtmToDate, aryInteger, strSoldOutDate)
                            End If
                        End If
                    Else
                        ' A new booking checks every night of the stay. A stay from the 1st to the
                        ' 4th checks the 1st to the 3rd, because the check-out day is not a night.
                        hasRecord = checkSoldOutExist(mdtNewDateIn, mdtNewDateOut.AddDays(-1).Date, aryInteger, strSoldOutDate)
                    End If
                End If

                If hasRecord = True Then
                    strMessage = StringDecryptor.DecryptString2(624)
                    ' strSoldOutDate holds the first value returned by checkSoldOutExist's query,
                    ' and is converted with CDate for the message.
                    strMessage = strMessage & StringDecryptor.DecryptString2(628) & CDate(strSoldOutDate).Date
                    mstrErrorMessage = strMessage
                    isBookingControlRuleExist = True
                    Exit Function
                End If
            End If

            ' A limit of zero, including an empty or non-numeric result turned into 0 by Val,
            ' means no minimum applies.
            If dicBookingControlRuleChecking.Item(4) = True Then
                'minimum night stay
                For intRow4 = 0 To dtResult.Rows.Count - 1
                    If dtResult.Rows(intRow4).Item(StringDecryptor.DecryptString2(632)) = mobjLocalization.convertDate(CStr(mdtNewDateIn), False, True, True) Then
                        intTempUnitIDClosedOut = dtResult.Rows(intRow4).Item(StringDecryptor.DecryptString2(636))

                        Exit For
                    End If
                Next
                If intTempUnitIDClosedOut <= 0 Then intTempUnitIDClosedOut = mintUnitTypeID

                strSQL = StringDecryptor.DecryptString2(640)
                If mintProductType > 0 Then strSQL = strSQL & StringDecryptor.DecryptString2(644)

                dicParameter.Clear()
                dicParameter.Add(StringDecryptor.DecryptString2(648), intTempUnitIDClosedOut)
                dicParameter.Add(StringDecryptor.DecryptString2(652), mobjLocalization.convertDate(mdtNewDateIn, False, True, True))
                dicParameter.Add(StringDecryptor.DecryptString2(656), CStr(4)) 'minimum night stay
                If mintProductType > 0 Then dicParameter.Add(StringDecryptor.DecryptString2(660), mintProductType)

                intMinimumNights = CInt(Val(Globals.getParameterIDValue(strSQL, dicParameter, gdbConn)))
                ' The stay length in days is compared with the limit. A stay from the 1st to the
                ' 3rd gives 2, which fails a minimum of 3.
                intDay = DateDiff(DateInterval.Day, mdtNewDateIn, mdtNewDateOut)

                If intMinimumNights > 0 Then
                    If intDay < intMinimumNights Then
                        strMessage = StringDecryptor.DecryptString2(664)
                        strMessage = strMessage & StringDecryptor.DecryptString2(668) & intMinimumNights & StringDecryptor.DecryptString2(672) & mdtNewDateIn
                        mstrErrorMessage = strMessage

                        isBookingControlRuleExist = True

                        Exit Function
                    End If
                End If
            End If

            ' Same unit type lookup as check 4, but with rule 5. A stay of 3 nights against a
            ' maximum of 2 fails.
            If dicBookingControlRuleChecking.Item(5) = True Then
                'maximum night stay
                For intRow5 = 0 To dtResult.Rows.Count - 1
                    If dtResult.Rows(intRow5).Item(StringDecryptor.DecryptString2(676)) = mobjLocalization.convertDate(mdtNewDateIn, False, True, True) Then
                        intTempUnitIDClosedOut = dtResult.Rows(intRow5).Item(StringDecryptor.DecryptString2(680))
                        Exit For
                    End If
                Next

                If intTempUnitIDClosedOut <= 0 Then intTempUnitIDClosedOut = mintUnitTypeID

                strSQL = StringDecryptor.DecryptString2(684)
                If mintProductType > 0 Then strSQL = strSQL & StringDecryptor.DecryptString2(688)

                dicParameter.Clear()
                dicParameter.Add(StringDecryptor.DecryptString2(692), CStr(intTempUnitIDClosedOut))
                dicParameter.Add(StringDecryptor.DecryptString2(696), mobjLocalization.convertDate(mdtNewDateIn, False, True, True))
                dicParameter.Add(StringDecryptor.DecryptString2(700), CStr(5))
                If mintProductType > 0 Then dicParameter.Add(StringDecryptor.DecryptString2(704), mintProductType)

                intMaximumNights = CInt(Val(Globals.getParameterIDValue(strSQL, dicParameter, gdbConn)))
                ' Equal lengths pass. Only a stay strictly longer than the limit is blocked.
                intDay = DateDiff(DateInterval.Day, mdtNewDateIn, mdtNewDateOut)

                If intMaximumNights > 0 Then
                    If intDay > intMaximumNights Then
                        strMessage = StringDecryptor.DecryptString2(708)
                        strMessage = strMessage & StringDecryptor.DecryptString2(712) & intMaximumNights & StringDecryptor.DecryptString2(716) & CStr(mdtNewDateIn)
                        mstrErrorMessage = strMessage

                        isBookingControlRuleExist = True
                        Exit Function
                    End If
                End If
            End If

            ' With rule 6, any stay length other than the configured number blocks. An exact rule
            ' of 7 rejects a 6-night stay and an 8-night stay alike.
            If dicBookingControlRuleChecking.Item(6) = True Then
                For intRow6 = 0 To dtResult.Rows.Count - 1
                    If dtResult.Rows(intRow6).Item(StringDecryptor.DecryptString2(720)) = mobjLocalization.convertDate(CStr(mdtNewDateIn), False, True, True) Then
                        intTempUnitIDClosedOut = dtResult.Rows(intRow6).Item(StringDecryptor.DecryptString2(724))
                        Exit For
                    End If
                Next

                If intTempUnitIDClosedOut <= 0 Then intTempUnitIDClosedOut = mintUnitTypeID

                strSQL = StringDecryptor.DecryptString2(728)
                If mintProductType > 0 Then strSQL = strSQL & StringDecryptor.DecryptString2(732)

                dicParameter.Clear()
                dicParameter.Add(StringDecryptor.DecryptString2(736), intTempUnitIDClosedOut)
                dicParameter.Add(StringDecryptor.DecryptString2(740), mobjLocalization.convertDate(mdtNewDateIn, False, True, True))
                dicParameter.Add(StringDecryptor.DecryptString2(744), CStr(6)) 'exact night stay
                If mintProductType > 0 Then dicParameter.Add(StringDecryptor.DecryptString2(748), mintProductType)

                intExactNights = CInt(Val(Globals.getParameterIDValue(strSQL, dicParameter, gdbConn)))
                intDay = DateDiff(DateInterval.Day, mdtNewDateIn, mdtNewDateOut)

                If intExactNights > 0 Then
                    If intDay <> intExactNights Then
                        strMessage = StringDecryptor.DecryptString2(752)
                        strMessage = strMessage & StringDecryptor.DecryptString2(756) & intExactNights & StringDecryptor.DecryptString2(760) & mdtNewDateIn
                        mstrErrorMessage = strMessage

                        isBookingControlRuleExist = True
                        Exit Function
                    End If
                End If
            End If

            'minimum number of nights stay through
            If dicBookingControlRuleChecking.Item(7) = True Then
                '[Release 3.2.5.0] Booking control rule extension (Thru) 
                For intRow7 = 0 To dtResult.Rows.Count - 1

                    If dtResult.Rows(intRow7).Item(StringDecryptor.DecryptString2(764)) = mobjLocalization.convertDate(mdtNewDateIn, False, True, True) Then
                        intTempUnitIDClosedOut = dtResult.Rows(intRow7).Item(StringDecryptor.DecryptString2(768))
                        Exit For
                    End If
                Next

                If intTempUnitIDClosedOut <= 0 Then intTempUnitIDClosedOut = mintUnitTypeID

                ' .Date drops the time of day, so only calendar days are counted.
                intDay = DateDiff(DateInterval.Day, mdtNewDateIn.Date, mdtNewDateOut.Date)

                strSQL = StringDecryptor.DecryptString2(772)
                If mintProductType > 0 Then strSQL &= StringDecryptor.DecryptString2(776)

                ' The command created here is reused by check 8. Keys 7 and 8 are both True in
                ' every branch that enables checks, so it exists when check 8 runs.
                cmdToExecute = New SqlClient.SqlCommand

                With cmdToExecute
                    .CommandText = strSQL
                    .CommandType = CommandType.Text
                    .Connection = gdbConn

                    With .Parameters
                        .Clear()
                        .AddWithValue(StringDecryptor.DecryptString2(780), intTempUnitIDClosedOut)
                        .AddWithValue(StringDecryptor.DecryptString2(784), mobjLocalization.convertDate(CStr(mdtNewDateIn), False, True, True))
                        .AddWithValue(StringDecryptor.DecryptString2(788), mobjLocalization.convertDate(mdtNewDateOut, False, True, True))
                        ' Unlike checks 1 to 6, the rule number is passed as the enumeration value
                        ' and the stay length is sent along, so the query itself decides whether
                        ' the stay breaks the rule.
                        .AddWithValue(StringDecryptor.DecryptString2(792), Enumerations.gEnumBookingControlRule.minimumNightsStayThrough)
                        .AddWithValue(StringDecryptor.DecryptString2(796), intDay)

                        If mintProductType > 0 Then .AddWithValue(StringDecryptor.DecryptString2(800), mintProductType)
                    End With

                    rstEntry = .ExecuteReader
                End With

                ' Only the first row is read. Its night count and date fill the message, and any
                ' row at all means the booking is blocked.
                If rstEntry.HasRows Then
                    rstEntry.Read()
                    intMinNightStay = CInt(Val(rstEntry.Item(StringDecryptor.DecryptString2(804))))
                    dtmDateOut = CDate(rstEntry.Item(StringDecryptor.DecryptString2(808)))
                    hasRecord = True
                End If

                ' The reader is closed before the next command is run on the same connection,
                ' because a SqlConnection normally allows only one open reader at a time.
                rstEntry.Close()

                If hasRecord = True Then
                    strMessage = StringDecryptor.DecryptString2(812)
                    strMessage = strMessage & StringDecryptor.DecryptString2(816) & intMinNightStay & StringDecryptor.DecryptString2(820) & dtmDateOut.Date
                    mstrErrorMessage = strMessage

                    isBookingControlRuleExist = True
                    Exit Function
                End If
            End If

            'maximum number of nights stay through
            If dicBookingControlRuleChecking.Item(8) = True Then
                '[Release 3.2.5.0] Booking control rule extension (Thru) 
                For intRow8 = 0 To dtResult.Rows.Count - 1
                    If dtResult.Rows(intRow8).Item(StringDecryptor.DecryptString2(824)) = mobjLocalization.convertDate(CStr(mdtNewDateIn), False, True, True) Then
                        intTempUnitIDClosedOut = dtResult.Rows(intRow8).Item(StringDecryptor.DecryptString2(828))
                        Exit For
                    End If
                Next

                ' Same unit type resolution as the other checks, then the same pattern as check 7
                ' using the maximum-stay-through rule.
                If intTempUnitIDClosedOut <= 0 Then intTempUnitIDClosedOut = mintUnitTypeID

                intDay = DateDiff(DateInterval.Day, mdtNewDateIn.Date, mdtNewDateOut.Date)

                strSQL = StringDecryptor.DecryptString2(832)
                If mintProductType > 0 Then strSQL &= StringDecryptor.DecryptString2(836)

                With cmdToExecute
                    .CommandText = strSQL
                    .CommandType = CommandType.Text
                    .Connection = gdbConn

                    With .Parameters
                        .Clear()
                        .AddWithValue(StringDecryptor.DecryptString2(840), intTempUnitIDClosedOut)
                        .AddWithValue(StringDecryptor.DecryptString2(844), mobjLocalization.convertDate(mdtNewDateIn, False, True, True))
                        .AddWithValue(StringDecryptor.DecryptString2(848), mobjLocalization.convertDate(mdtNewDateOut, False, True, True))
                        .AddWithValue(StringDecryptor.DecryptString2(852), Enumerations.gEnumBookingControlRule.maximumNightsStayThrough)
                        .AddWithValue(StringDecryptor.DecryptString2(856), intDay)

                        If mintProductType > 0 Then .AddWithValue(StringDecryptor.DecryptString2(860), mintProductType)
                    End With

                    rstEntry = .ExecuteReader
                End With

                If rstEntry.HasRows Then
                    rstEntry.Read()
                    intMaxNightStay = CInt(Val(rstEntry.Item(StringDecryptor.DecryptString2(864))))
                    dtmMaxDateOut = CDate(rstEntry.Item(StringDecryptor.DecryptString2(868)))
                    hasRecord = True
                End If

                rstEntry.Close()

                If hasRecord = True Then
                    strMessage = StringDecryptor.DecryptString2(872)
                    strMessage = strMessage & StringDecryptor.DecryptString2(876) & intMaxNightStay & StringDecryptor.DecryptString2(880) & dtmMaxDateOut.Date
                    mstrErrorMessage = strMessage

                    isBookingControlRuleExist = True
                    Exit Function
                End If
            End If

            ' Reached only when every enabled check passed.
            isBookingControlRuleExist = False

        Catch ex As Exception
            Globals.displayError(mstrModuleName & StringDecryptor.DecryptString2(884), ex.ToString, Nothing)
            ' An exception is reported through Globals.displayError and counted as a broken rule,
            ' so the booking is blocked rather than allowed.
            isBookingControlRuleExist = True
        Finally
            ' Runs on every exit path. It closes any reader still open and clears the command's
            ' parameters.
            If rstEntry Is Nothing = False Then
                If rstEntry.IsClosed = False Then rstEntry.Close()
                rstEntry = Nothing
            End If
            If cmdToExecute Is Nothing = False Then
                cmdToExecute.Parameters.Clear()
                cmdToExecute = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Maps an engine id to a product id of 2, 3 or 4. Ids with no Case, such as 0, 7, 8 or
    ''' anything above 12, return the Integer default of 0.
    ''' </summary>
    Public Shared Function getProductID(ByVal intEngineID As Integer) As Integer

        Select Case intEngineID
            Case 1 'Same Period
                getProductID = 2
            Case 2 'Rolling
                getProductID = 3
            Case 3 'Day of Week
                getProductID = 4
            Case 4 'Day of Week 
                getProductID = 4
            Case 5 'Period (days)
                getProductID = 3
            Case 6 'Period (days)
                getProductID = 3
            Case 9 '<> 
                getProductID = 4
            Case 10
                getProductID = 3
            Case 11 '>=
                getProductID = 3
            Case 12 'Day of Week
                getProductID = 4
        End Select

    End Function

#End Region

#Region "private function"

    ''' <summary>
    ''' Fills the caller's dictionary, which must be empty because Add throws on a duplicate key.
    ''' Returns False when nothing changed or an exception occurs, and in both cases
    ''' isBookingControlRuleExist runs no checks.
    ''' </summary>
    Private Function setBookingControlRuleDictionary(ByRef dicBookingControlRule As Dictionary(Of Integer, Boolean)) As Boolean
        Try

            ' With no check-in, reservation or booking id, the booking is new. All checks are on
            ' except the overlap check, which depends on the process value.
            If mintCheckInId <= 0 And mintResID <= 0 And mintBookingId <= 0 Then
                'new booking

                dicBookingControlRule.Add(1, True) 'minimum one night stay
                dicBookingControlRule.Add(2, True) 'new checkout date soldout

                If mintProcess = 3 Or mintProcess = 2 Then
                    'booking creation from search
                    dicBookingControlRule.Add(3, True)
                Else
                    dicBookingControlRule.Add(3, False)
                End If

                dicBookingControlRule.Add(4, True) 'minimum night stay
                dicBookingControlRule.Add(5, True) 'maximum night stay
                dicBookingControlRule.Add(6, True) 'exact number of nights stay
                dicBookingControlRule.Add(7, True) 'minimum number of nights stay through
                dicBookingControlRule.Add(8, True) 'maximum number of nights stay through

            ElseIf mdtNewDateIn.Date = mdtOldDateIn.Date Then
                'Modifying of check in / check out date without changing of check in date

                If mdtNewDateOut.Date = mdtOldDateOut.Date Then

                    ' Same dates and same unit type means nothing changed, so False is returned
                    ' and no rule is checked.
                    If mintUnitTypeID = mintOldUnitTypeID Then
                        'nothing changed
                        'don't check any booking control rule
                        setBookingControlRuleDictionary = False
                        Exit Function
                    End If

                    'changing unit type only
                    dicBookingControlRule.Add(1, True) 'minimum one night stay
                    dicBookingControlRule.Add(2, True) 'new checkout date soldout
                    dicBookingControlRule.Add(3, True) 'overlap to other booking with sold out units
                    dicBookingControlRule.Add(4, True) 'minimum night stay
                    dicBookingControlRule.Add(5, True) 'maximum night stay
                    dicBookingControlRule.Add(6, True) 'exact number of nights stay
                    dicBookingControlRule.Add(7, True) 'minimum number of nights stay through
                    dicBookingControlRule.Add(8, True) 'maximum number of nights stay through

                Else
                    'modifying check out date only
                    'checking whether new checkout date possible or not

                    dicBookingControlRule.Add(2, True) 'new checkout date soldout
                    ' The check-in night is unchanged, so the one-night-stay rule on the check-in
                    ' date is not checked again.
                    dicBookingControlRule.Add(1, False)

                    ' Shortening the stay adds no nights, so no sold-out overlap is possible. Old
                    ' out 15 and new out 13 turns check 3 off.
                    If mdtNewDateOut < mdtOldDateOut Then
                        dicBookingControlRule.Add(3, False)
                    Else
                        dicBookingControlRule.Add(3, True) 'overlap to other booking with sold out units
                    End If

                    dicBookingControlRule.Add(4, True) 'minimum night stay
                    dicBookingControlRule.Add(5, True) 'maximum night stay
                    dicBookingControlRule.Add(6, True) 'exact number of nights stay
                    dicBookingControlRule.Add(7, True) 'minimum number of nights stay through
                    dicBookingControlRule.Add(8, True) 'maximum number of nights stay through

                End If

            Else
                'modifying check in date

                dicBookingControlRule.Add(1, True) 'minimum one night stay
                dicBookingControlRule.Add(2, True) 'new checkout date soldout

                ' Check 3 is off only when both ends move inward. Old 10–15 to new 11–14 turns it
                ' off, while new 11–16 turns it on. These comparisons include the time of day,
                ' unlike the .Date comparisons above.
                If mdtNewDateIn > mdtOldDateIn And mdtNewDateOut < mdtOldDateOut Then
                    'modifying of check in / check out date by shortening the staying period
                    dicBookingControlRule.Add(3, False)
                Else
                    'modifying of check in / check out date by extending staying period
                    dicBookingControlRule.Add(3, True) 'overlap to other booking with sold out units
                End If

                dicBookingControlRule.Add(4, True) 'minimum night stay
                dicBookingControlRule.Add(5, True) 'maximum night stay
                dicBookingControlRule.Add(6, True) 'exact number of nights stay
                dicBookingControlRule.Add(7, True) 'minimum number of nights stay through
                dicBookingControlRule.Add(8, True) 'maximum number of nights stay through

            End If

            setBookingControlRuleDictionary = True

        Catch ex As Exception

            ' On failure no checks run, so isBookingControlRuleExist returns False after the error
            ' is shown.
            Globals.displayError(mstrModuleName & StringDecryptor.DecryptString2(888), ex.ToString, Nothing)
            setBookingControlRuleDictionary = False

        End Try

    End Function

    ''' <summary>
    ''' Returns True when the query finds a sold-out date for any unit type in arr between dtDateIn
    ''' and dtDateOut, and passes that date back through strSoldOutDate.
    ''' </summary>
    Private Function checkSoldOutExist(ByVal dtDateIn As Date, ByVal dtDateOut As Date, ByVal arr As ArrayList, ByRef strSoldOutDate As String) As Boolean
        Dim intRow As Integer
        Dim intCol As Integer
        Dim dicParameter As Dictionary(Of String, String)

        Dim strSQL As String = ""

        Try
            dicParameter = New Dictionary(Of String, String)

            strSQL = StringDecryptor.DecryptString2(892)

            If mintProductType > 0 Then
                strSQL = strSQL & StringDecryptor.DecryptString2(896)
            End If

            strSQL = strSQL & StringDecryptor.DecryptString2(900)

            ' Adds one numbered placeholder per unit type, starting at 1. Two ids give
            ' placeholders 1 and 2, matching the parameter names added below.
            For intRow = 0 To arr.Count - 1
                strSQL = strSQL & StringDecryptor.DecryptString2(904) & intRow + 1 & StringDecryptor.DecryptString2(908)
            Next

            ' If the SQL ends with the given one-character string, that character is removed
            ' before the closing part is appended.
            If Right(strSQL, 1) = StringDecryptor.DecryptString2(912) Then
                strSQL = Left(strSQL, strSQL.Length - 1)
            End If

            strSQL &= StringDecryptor.DecryptString2(916)

            dicParameter.Clear()
            dicParameter.Add(StringDecryptor.DecryptString2(920), mobjLocalization.convertDate(dtDateIn, False, True, True))
            dicParameter.Add(StringDecryptor.DecryptString2(924), mobjLocalization.convertDate(dtDateOut, False, True, True))
            ' The rule number 3 is passed as a string, in the same way as the numbered checks in
            ' isBookingControlRuleExist.
            dicParameter.Add(StringDecryptor.DecryptString2(928), CStr(3))

            If mintProductType > 0 Then
                dicParameter.Add(StringDecryptor.DecryptString2(932), mintProductType)
            End If

            For intCol = 0 To arr.Count - 1
                ' Parameter names must use the same numbering as the placeholders, so both loops
                ' run from 0 and add 1.
                dicParameter.Add(StringDecryptor.DecryptString2(936) & intCol + 1, arr(intCol))
            Next

            strSoldOutDate = Globals.getParameterIDValue(strSQL, dicParameter, gdbConn)

            ' In Visual Basic a string equals Nothing when it is Nothing or empty, so either
            ' result means no sold-out date was found.
            If strSoldOutDate = Nothing Then
                checkSoldOutExist = False
            Else
                checkSoldOutExist = True
            End If

        Catch ex As Exception
            ' Errors here are not displayed and count as no sold-out date, so check 3 passes.
            checkSoldOutExist = False

        End Try

    End Function

#End Region

End Class
