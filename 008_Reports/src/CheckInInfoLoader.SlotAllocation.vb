' Turns database ranges into a table with one row per slot, and loads summary statistics into the
' loader's fields. AllocateRows runs a rule query whose rows each give a start position, a slot
' count and a value. It then walks a sequence of day or hour slots and writes one DataTable row
' per slot, holding either the range value or the caller's default, after skipping slots that two
' count queries report as already used. LoadDailyStats picks one of four query shapes from the
' multiple and auto-round flags, binds a date parameter (plus a form ID in single mode), and
' copies the result into _averageValue, _countryCode and either _currentPeriod or _columnCount.
' Both methods run their commands on the shared AppState.DbConnection, take SQL text and column
' names from Resources2.StringTable, and report exceptions through AppState.HandleError instead of
' rethrowing.
Imports System.Data.SqlClient


Partial Public Class CheckInInfoLoader
    Inherits Object

#Region "    Declarations"

#End Region

    ''' <summary>
    ''' Rebuilds odt_Complaince with one row per slot, starting at dtInspDate and stepping one hour
    ''' when blnHasMultipleType is True or one day otherwise. Each row takes the value of the reader
    ''' range covering its slot, or dblTotalRecordValue where no range applies. Returns True after
    ''' the walk. Returns False when the rule query yields no rows or any step throws, and in those
    ''' cases odt_Complaince has already been replaced by a new, possibly partly filled table.
    ''' </summary>
    Public Function AllocateRows(ByVal iFormID As Integer, ByRef odt_Complaince As DataTable _
        , ByVal strGetRules As String, ByVal iDaysCount As Integer, ByVal dblTotalRecordValue As Double,
         ByVal dtInspDate As Date, ByVal intRuleType As Integer, ByVal iComplianceTypeID As Integer _
        , ByVal blnHasMultipleType As Boolean, ByVal intTotalInitialCount As Integer, ByVal iFormType As Integer _
        , ByVal intDays As Integer) As Boolean
        Dim udtSQLCommand As SqlCommand = Nothing
        Dim iNoOfRecords As Integer
        Dim dblTotalRecordValueEach As Double
        Dim menuReader As SqlDataReader = Nothing
        ' Slot positions consumed so far in the reader's position space, skipped slots included;
        ' compared against each range's start column.
        Dim iInitialTotalCount As Integer = 0
        ' Offset in hours or days from dtInspDate for the next emitted row. Skipped slots never
        ' advance it, so emitted rows carry consecutive dates.
        Dim iAfterInitialTotalCount As Integer = 0
        Dim iInitialRecCount As Integer
        ' Slots still to be skipped because the count queries report them as already used; set to
        ' zero once the walk has passed them.
        Dim iTempTotalInitialCount As Integer = 0
        ' Fixed copy of the initial skip total, used for gap sizes after iTempTotalInitialCount
        ' has been reduced or cleared.
        Dim iTempDays As Integer = 0

        Dim drNewRecord As DataRow
        Dim strText As String = ""

        Dim strScale As String = ""
        Try
            ' A fresh table is assigned to the ByRef argument before anything else, so the caller
            ' never sees rows from an earlier call, even when this call returns False.
            odt_Complaince = New DataTable
            odt_Complaince.Columns.Add(Resources2.StringTable.GetString2(98204))
            odt_Complaince.Columns.Add(Resources2.StringTable.GetString2(98208))

            ' The rule query text gets a different suffix for hourly and daily mode; the same flag
            ' later picks the count text and the row label format.
            If blnHasMultipleType = True Then
                strGetRules = strGetRules & Resources2.StringTable.GetString2(98212)
            Else
                strGetRules = strGetRules & Resources2.StringTable.GetString2(98216)
            End If

            ' strScale is appended to both count queries. Rule types 0 and 1 embed
            ' iComplianceTypeID, while 2 and any other value leave it empty, so nothing is
            ' appended.
            Select Case intRuleType
                Case 0
                    strScale = Resources2.StringTable.GetString2(98220) & CStr(iComplianceTypeID) & Resources2.StringTable.GetString2(98224)
                Case 1
                    strScale = Resources2.StringTable.GetString2(98228) & CStr(iComplianceTypeID) & Resources2.StringTable.GetString2(98232)
                Case 2
                    strScale = ""
            End Select

            udtSQLCommand = New SqlCommand

            ' The reader stays open for the whole slot walk below and is closed after it or in
            ' Finally.
            With udtSQLCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = strGetRules
                .Connection = AppState.DbConnection
                menuReader = .ExecuteReader()
            End With

            ' With no rule rows nothing is allocated: the Else branch returns False through Exit
            ' Function, and Finally still closes the reader.
            If menuReader.HasRows Then
                If blnHasMultipleType = True Then
                    strText = Resources2.StringTable.GetString2(98236)
                Else
                    strText = Resources2.StringTable.GetString2(98240)
                End If
                iTempTotalInitialCount = 0

                ' First count query, built around iFormID; the intDays clause is added only for
                ' iFormType 1. The strGetRules parameter is reused for this text because its rule
                ' query has already been executed.
                strGetRules = Resources2.StringTable.GetString2(98244) & strText & Resources2.StringTable.GetString2(98248) & CStr(iFormID) & Resources2.StringTable.GetString2(98252)
                If intDays > 0 AndAlso iFormType = 1 Then
                    strGetRules = strGetRules & Resources2.StringTable.GetString2(98256) & CStr(intDays) & Resources2.StringTable.GetString2(98260)
                End If
                ' Val yields 0 for text with no leading number, so an empty or non-numeric result
                ' adds nothing; CInt rounds the summed Double back to Integer.
                iTempTotalInitialCount = CInt(iTempTotalInitialCount + Val(DatabaseModule.QueryString(strGetRules & strScale)))

                ' Second count query of the same shape, with the intDays clause added only for
                ' iFormType 2; its result is added to the first.
                strGetRules = Resources2.StringTable.GetString2(98264) & strText & Resources2.StringTable.GetString2(98268) & CStr(iFormID) & Resources2.StringTable.GetString2(98272)
                If intDays > 0 AndAlso iFormType = 2 Then
                    strGetRules = strGetRules & Resources2.StringTable.GetString2(98276) & CStr(intDays) & Resources2.StringTable.GetString2(98280)
                End If
                iTempTotalInitialCount = CInt(iTempTotalInitialCount + Val(DatabaseModule.QueryString(strGetRules & strScale)))

                ' When intDays is positive, the caller's intTotalInitialCount slots are treated as
                ' taken: fewer slots are left to fill, more are skipped, and the date offset
                ' starts after them. Example: iDaysCount 10, intTotalInitialCount 3 and counts
                ' summing to 2 leave 7 slots to fill and a skip of 5, and the first row is dated
                ' dtInspDate plus 3.
                If intDays > 0 Then
                    iDaysCount = iDaysCount - intTotalInitialCount
                    iTempTotalInitialCount = iTempTotalInitialCount + intTotalInitialCount
                    iAfterInitialTotalCount = iAfterInitialTotalCount + intTotalInitialCount
                End If

                ' Snapshot taken after the intDays adjustment, so it includes
                ' intTotalInitialCount.
                iTempDays = iTempTotalInitialCount

                ' Each reader row is a range: a start column that the code reduces by one before
                ' comparing it with consumed slots, a slot count and a value. Slots before a range
                ' get dblTotalRecordValue, and slots inside it get the range value. Example with
                ' no skip, 10 slots, default 1.0, and ranges (start 3, 4 slots, 5.0) and (start 9,
                ' 5 slots, 7.0): two 1.0 rows, four 5.0 rows, two 1.0 rows, then two 7.0 rows, and
                ' the loop stops at exactly 10.
                While menuReader.Read
                    dblTotalRecordValueEach = CDbl(menuReader.Item(Resources2.StringTable.GetString2(98284)))
                    iNoOfRecords = CInt(menuReader.Item(Resources2.StringTable.GetString2(98288)))

                    ' Skip handling runs while some already-used slots have not yet been passed,
                    ' so those slots are not filled.
                    If iTempTotalInitialCount > 0 Then
                        ' The range starts after the skipped slots when its start minus one
                        ' exceeds the consumed positions plus the outstanding skip.
                        If menuReader.Item(Resources2.StringTable.GetString2(98292)) - 1 > iInitialTotalCount + iTempTotalInitialCount Then
                            ' Gap rows between the end of the skip and the range start, measured
                            ' from iTempDays and clamped to the slots left. Example: skip 3 and
                            ' range start 6 give 6 - 1 - 3 = 2 default rows; iInitialTotalCount
                            ' then becomes 0 + 2 + 3 = 5, and the same range continues through the
                            ' normal path below.
                            iInitialRecCount = CInt(menuReader.Item(Resources2.StringTable.GetString2(98296)) - 1 - iTempDays)

                            If iDaysCount < iInitialRecCount Then
                                iInitialRecCount = iDaysCount
                            End If

                            If iInitialRecCount > 0 Then
                                For iCount As Integer = 1 To iInitialRecCount
                                    drNewRecord = odt_Complaince.NewRow
                                    If blnHasMultipleType = True Then
                                        drNewRecord(Resources2.StringTable.GetString2(98300)) = DateFormatting.FormatDate(CStr(dtInspDate.AddHours(iAfterInitialTotalCount)), False, True, True) + Format(dtInspDate.AddHours(iAfterInitialTotalCount).Hour, Resources2.StringTable.GetString2(98304))
                                    Else
                                        drNewRecord(Resources2.StringTable.GetString2(98308)) = dtInspDate.Date.AddDays(iAfterInitialTotalCount)
                                    End If

                                    drNewRecord(Resources2.StringTable.GetString2(98312)) = dblTotalRecordValue

                                    odt_Complaince.Rows.Add(drNewRecord)
                                    iAfterInitialTotalCount += 1
                                Next

                                ' Counts both the gap rows and the skipped slots as consumed, so
                                ' the position lines up with the range start.
                                iInitialTotalCount = iInitialTotalCount + iInitialRecCount + iTempTotalInitialCount

                                iDaysCount = iDaysCount - iInitialRecCount
                            End If

                            ' Stops once the gap alone has used up all remaining slots.
                            If iDaysCount = 0 Then
                                Exit While
                            End If

                            ' The skip is fully passed. With it at zero, the next If block is
                            ' bypassed and the current range goes through the normal path below.
                            iTempTotalInitialCount = 0

                        Else

                            ' The range starts inside the skipped area, so the position jumps to
                            ' the range start and only the part of the skip that overlaps this
                            ' range is kept. Example: skip 3 and range start 2 with 4 slots give
                            ' position 1 and overlap 3 - 1 = 2, so the range's first 2 slots are
                            ' skipped and its last 2 are emitted. A zero or negative overlap sends
                            ' the range to the normal path.
                            iInitialTotalCount = CInt(menuReader.Item(Resources2.StringTable.GetString2(98316)) - 1)
                            iTempTotalInitialCount = CInt(iTempDays - (menuReader.Item(Resources2.StringTable.GetString2(98320)) - 1))

                        End If

                        If iTempTotalInitialCount > 0 Then
                            ' The whole range lies in the used area: it emits nothing, its length
                            ' is taken off the outstanding skip, and the walk moves to the next
                            ' range.
                            If iTempTotalInitialCount >= iNoOfRecords Then
                                iInitialTotalCount = iInitialTotalCount + iNoOfRecords
                                iTempTotalInitialCount = iTempTotalInitialCount - iNoOfRecords

                                Continue While

                            End If

                            ' Slots of this range that lie past the skip.
                            iInitialRecCount = iNoOfRecords - iTempTotalInitialCount

                            ' Emits the range tail if slots remain beyond it; otherwise fills only
                            ' the remaining slots and stops.
                            If iDaysCount > iInitialRecCount Then
                                For iCount As Integer = 1 To iInitialRecCount

                                    drNewRecord = odt_Complaince.NewRow
                                    If blnHasMultipleType = True Then
                                        drNewRecord(Resources2.StringTable.GetString2(98324)) = DateFormatting.FormatDate(CStr(dtInspDate.AddHours(iAfterInitialTotalCount)), False, True, True) + Format(dtInspDate.AddHours(iAfterInitialTotalCount).Hour, Resources2.StringTable.GetString2(98328))
                                    Else
                                        drNewRecord(Resources2.StringTable.GetString2(98332)) = dtInspDate.Date.AddDays(iAfterInitialTotalCount)
                                    End If

                                    drNewRecord(Resources2.StringTable.GetString2(98336)) = dblTotalRecordValueEach
                                    odt_Complaince.Rows.Add(drNewRecord)
                                    iAfterInitialTotalCount += 1
                                Next

                            Else
                                ' The range tail covers everything left, so this fills iDaysCount
                                ' slots and ends the walk with nothing remaining.
                                For iCount As Integer = 1 To iDaysCount
                                    drNewRecord = odt_Complaince.NewRow
                                    If blnHasMultipleType = True Then
                                        drNewRecord(Resources2.StringTable.GetString2(98340)) = DateFormatting.FormatDate(CStr(dtInspDate.AddHours(iAfterInitialTotalCount)), False, True, True) + Format(dtInspDate.AddHours(iAfterInitialTotalCount).Hour, Resources2.StringTable.GetString2(98344))
                                    Else
                                        drNewRecord(Resources2.StringTable.GetString2(98348)) = dtInspDate.Date.AddDays(iAfterInitialTotalCount)
                                    End If

                                    drNewRecord(Resources2.StringTable.GetString2(98352)) = dblTotalRecordValueEach
                                    odt_Complaince.Rows.Add(drNewRecord)
                                    iAfterInitialTotalCount += 1
                                Next

                                iDaysCount = 0
                                Exit While

                            End If

                            ' Advances by the full range length, because its skipped head and its
                            ' emitted tail are both consumed.
                            iInitialTotalCount = iInitialTotalCount + iNoOfRecords
                            iDaysCount = iDaysCount - iInitialRecCount
                            iTempTotalInitialCount = 0
                            Continue While

                        End If

                    End If


                    ' Normal path. This column is compared without subtracting one. If the range
                    ' starts past the last slot still needed, all remaining slots get the default
                    ' value and the walk ends.
                    If menuReader.Item(Resources2.StringTable.GetString2(98356)) > iInitialTotalCount + iDaysCount Then

                        For iCount As Integer = 1 To iDaysCount
                            drNewRecord = odt_Complaince.NewRow
                            If blnHasMultipleType = True Then
                                drNewRecord(Resources2.StringTable.GetString2(98360)) = DateFormatting.FormatDate(CStr(dtInspDate.AddHours(iAfterInitialTotalCount)), False, True, True) + Format(dtInspDate.AddHours(iAfterInitialTotalCount).Hour, Resources2.StringTable.GetString2(98364))
                            Else
                                drNewRecord(Resources2.StringTable.GetString2(98368)) = dtInspDate.Date.AddDays(iAfterInitialTotalCount)
                            End If

                            drNewRecord(Resources2.StringTable.GetString2(98372)) = dblTotalRecordValue
                            odt_Complaince.Rows.Add(drNewRecord)
                            iAfterInitialTotalCount += 1
                        Next
                        iInitialTotalCount = iInitialTotalCount + iDaysCount
                        iDaysCount = 0
                        Exit While
                    End If

                    ' Gap between the consumed position and the range start; a zero or negative
                    ' gap emits nothing.
                    iInitialRecCount = CInt(menuReader.Item(Resources2.StringTable.GetString2(98376)) - 1 - iInitialTotalCount)

                    If iInitialRecCount > 0 Then
                        For iCount As Integer = 1 To iInitialRecCount
                            drNewRecord = odt_Complaince.NewRow
                            If blnHasMultipleType = True Then
                                drNewRecord(Resources2.StringTable.GetString2(98380)) = DateFormatting.FormatDate(CStr(dtInspDate.AddHours(iAfterInitialTotalCount)), False, True, True) + Format(dtInspDate.AddHours(iAfterInitialTotalCount).Hour, Resources2.StringTable.GetString2(98384))
                            Else
                                drNewRecord(Resources2.StringTable.GetString2(98388)) = dtInspDate.Date.AddDays(iAfterInitialTotalCount)
                            End If

                            drNewRecord(Resources2.StringTable.GetString2(98392)) = dblTotalRecordValue
                            odt_Complaince.Rows.Add(drNewRecord)
                            iAfterInitialTotalCount += 1
                        Next
                        iDaysCount = iDaysCount - iInitialRecCount
                        iInitialTotalCount = iInitialTotalCount + iInitialRecCount
                    End If

                    ' The range covers all remaining slots, so those are emitted at the range
                    ' value and the walk finishes.
                    If iDaysCount <= iNoOfRecords Then
                        For iCount As Integer = 1 To iDaysCount
                            drNewRecord = odt_Complaince.NewRow
                            If blnHasMultipleType = True Then
                                drNewRecord(Resources2.StringTable.GetString2(98396)) = DateFormatting.FormatDate(CStr(dtInspDate.AddHours(iAfterInitialTotalCount)), False, True, True) + Format(dtInspDate.AddHours(iAfterInitialTotalCount).Hour, Resources2.StringTable.GetString2(98400))
                            Else
                                drNewRecord(Resources2.StringTable.GetString2(98404)) = dtInspDate.Date.AddDays(iAfterInitialTotalCount)
                            End If

                            drNewRecord(Resources2.StringTable.GetString2(98408)) = dblTotalRecordValueEach
                            odt_Complaince.Rows.Add(drNewRecord)
                            iAfterInitialTotalCount += 1
                        Next
                        iDaysCount = 0
                        iInitialTotalCount = iInitialTotalCount + iNoOfRecords
                        Exit While
                    End If

                    ' The whole range fits inside the remaining slots: all its slots are emitted
                    ' at the range value and the walk moves on.
                    For iCount As Integer = 1 To iNoOfRecords
                        drNewRecord = odt_Complaince.NewRow
                        If blnHasMultipleType = True Then
                            drNewRecord(Resources2.StringTable.GetString2(98412)) = DateFormatting.FormatDate(CStr(dtInspDate.AddHours(iAfterInitialTotalCount)), False, True, True) + Format(dtInspDate.AddHours(iAfterInitialTotalCount).Hour, Resources2.StringTable.GetString2(98416))
                        Else
                            drNewRecord(Resources2.StringTable.GetString2(98420)) = dtInspDate.Date.AddDays(iAfterInitialTotalCount)
                        End If

                        drNewRecord(Resources2.StringTable.GetString2(98424)) = dblTotalRecordValueEach
                        odt_Complaince.Rows.Add(drNewRecord)
                        iAfterInitialTotalCount += 1
                    Next
                    iInitialTotalCount = iInitialTotalCount + iNoOfRecords
                    iDaysCount = iDaysCount - iNoOfRecords
                End While

                ' The ranges ran out before the slots did, so the rest get the default value.
                If iDaysCount > 0 Then
                    For iCount As Integer = 1 To iDaysCount
                        drNewRecord = odt_Complaince.NewRow
                        If blnHasMultipleType = True Then
                            drNewRecord(Resources2.StringTable.GetString2(98428)) = DateFormatting.FormatDate(CStr(dtInspDate.AddHours(iAfterInitialTotalCount)), False, True, True) + Format(dtInspDate.AddHours(iAfterInitialTotalCount).Hour, Resources2.StringTable.GetString2(98432))
                        Else
                            drNewRecord(Resources2.StringTable.GetString2(98436)) = dtInspDate.Date.AddDays(iAfterInitialTotalCount)
                        End If

                        drNewRecord(Resources2.StringTable.GetString2(98440)) = dblTotalRecordValue
                        odt_Complaince.Rows.Add(drNewRecord)
                        iAfterInitialTotalCount += 1
                    Next

                End If

                drNewRecord = Nothing
            Else

                AllocateRows = False
                Exit Function


            End If

            menuReader.Close()
            AllocateRows = True

        Catch errException As Exception
            ' Any exception is logged with the class prefix and turned into a False result instead
            ' of propagating.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(98444), errException.ToString, "")
            AllocateRows = False
        Finally

            ' Runs on every exit, including the early Exit Function, and releases the reader and
            ' the command's parameter list.
            If menuReader IsNot Nothing Then
                menuReader.Close()
            End If
            If udtSQLCommand IsNot Nothing Then
                udtSQLCommand.Parameters.Clear()
            End If

        End Try
    End Function



    ''' <summary>
    ''' Loads one set of summary values into the class fields. blnMultiple picks queries that embed
    ''' strEstablishmentID in their text; otherwise the queries are bound to intFormID. blnAutoRound
    ''' picks between a date parameter and a date-time value built from the last business date,
    ''' dtNew and dtChecked. blnAlternate routes the integer result to _columnCount instead of
    ''' _currentPeriod. The fields keep their previous values when no row comes back or an error is
    ''' logged.
    ''' </summary>
    Public Sub LoadDailyStats(ByVal strEstablishmentID As String, ByVal intFormID As Integer, ByVal dtNew As Date _
       , ByVal intForms As Integer, ByVal blnAutoRound As Boolean, ByVal dtChecked As Date _
       , ByVal blnForceNewDate As Boolean, ByVal blnMultiple As Boolean _
       , Optional ByVal blnAlternate As Boolean = False, Optional ByVal intAlternateFormID As Integer = 0)

        Dim udtSQLCommand As SqlCommand = Nothing
        Dim menuReader As SqlDataReader = Nothing
        Dim strGetForms As String = ""

        Try

            If blnMultiple = True Then
                If blnAutoRound = False Then
                    If blnAlternate = False Then
                        strGetForms = Resources2.StringTable.GetString2(98448) & strEstablishmentID & Resources2.StringTable.GetString2(98452)
                    Else
                        strGetForms = Resources2.StringTable.GetString2(98456) & strEstablishmentID & Resources2.StringTable.GetString2(98460)
                    End If

                    ' The day before dtNew, formatted as text; it becomes the parameter when
                    ' AppState.DefaultDate compares greater than it.
                    Dim dtPreviousDate As String = DateFormatting.FormatDate(CStr(DateAdd(DateInterval.Day, -1, dtNew)), False, True, True)
                    'Create the command object.
                    udtSQLCommand = New SqlCommand
                    With udtSQLCommand
                        .CommandText = strGetForms

                        .CommandType = CommandType.Text

                        .Connection = AppState.DbConnection

                        .Parameters.Clear()

                        ' Parameter choice: the previous day when DefaultDate is later, the
                        ' checked date for intForms 2 or 3, and otherwise DefaultDate itself.
                        If AppState.DefaultDate > dtPreviousDate Then
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(98464), dtPreviousDate)

                        ElseIf intForms = 2 Or intForms = 3 Then
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(98468), DateFormatting.FormatDate(CStr(dtChecked), False, True, True))
                        Else
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(98472), AppState.DefaultDate)

                        End If

                        menuReader = .ExecuteReader()

                        ' Every row overwrites the fields, so only the last row's values remain.
                        While menuReader.Read
                            If blnAlternate = False Then
                                _currentPeriod = CInt(menuReader.Item(Resources2.StringTable.GetString2(98476)))

                            Else
                                _columnCount = CInt(menuReader.Item(Resources2.StringTable.GetString2(98480)))

                            End If
                            _averageValue = CDbl(menuReader.Item(Resources2.StringTable.GetString2(98484)))
                            _countryCode = CInt(menuReader.Item(Resources2.StringTable.GetString2(98488)))

                        End While

                        menuReader.Close()

                    End With

                Else

                    ' Only intForms 0, 1 and 2 set a query here. Any other value leaves the text
                    ' empty, so ExecuteReader throws and the error goes to the Catch handler.
                    If intForms = 0 Or intForms = 1 Or intForms = 2 Then
                        If blnAlternate = False Then
                            strGetForms = Resources2.StringTable.GetString2(98492)
                            strGetForms = strGetForms & Resources2.StringTable.GetString2(98496) & strEstablishmentID & Resources2.StringTable.GetString2(98500) & strEstablishmentID & Resources2.StringTable.GetString2(98504)
                        Else
                            strGetForms = Resources2.StringTable.GetString2(98508)
                            strGetForms = strGetForms & Resources2.StringTable.GetString2(98512) & strEstablishmentID & Resources2.StringTable.GetString2(98516) & strEstablishmentID & Resources2.StringTable.GetString2(98520)
                        End If
                    End If

                    udtSQLCommand = New SqlCommand
                    With udtSQLCommand
                        .CommandText = strGetForms

                        .CommandType = CommandType.Text

                        .Connection = AppState.DbConnection

                        .Parameters.Clear()

                        Dim dtCurrent As Date
                        Dim dtTime As Date
                        ' Current hour and minute, shifted by AppState.ApplyTimeOffset only when
                        ' AppSettings.ShowParameters is set; seconds are dropped.
                        If AppSettings.ShowParameters Then
                            dtCurrent = CDate(Format(Now.Date, AppState.dateFormat) & Resources2.StringTable.GetString2(98524) & Format(Now, AppState.ShortTimePattern))
                            dtCurrent = AppState.ApplyTimeOffset(dtCurrent)
                            dtTime = CDate(CStr(dtCurrent.Hour) & Resources2.StringTable.GetString2(98528) & CStr(dtCurrent.Minute) & Resources2.StringTable.GetString2(98532))
                        Else
                            dtTime = CDate(CStr(Now.Hour) & Resources2.StringTable.GetString2(98536) & CStr(Now.Minute) & Resources2.StringTable.GetString2(98540))
                        End If

                        ' The last business day combined with that time of day, used as the
                        ' fallback parameter.
                        Dim dtLastDateTime As Date = CDate(CStr(AppState.LastBusinessDate.Date) & Resources2.StringTable.GetString2(98544) & CStr(dtTime))
                        ' Three strings built the same way: the last business date, dtNew and
                        ' dtChecked, each formatted with hour and minute appended. The If below
                        ' orders them by text comparison.
                        Dim strLastDate As String = DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True) & Format(dtTime.Hour, Resources2.StringTable.GetString2(98548)) & Format(dtTime.Minute, Resources2.StringTable.GetString2(98552)) & Resources2.StringTable.GetString2(98556)
                        Dim strNewDate As String = DateFormatting.FormatDate(CStr(dtNew), False, True, True) & Format(dtNew.Hour, Resources2.StringTable.GetString2(98560)) & Format(dtNew.Minute, Resources2.StringTable.GetString2(98564)) & Resources2.StringTable.GetString2(98568)
                        Dim strCheckedDate As String = DateFormatting.FormatDate(CStr(dtChecked), False, True, True) & Format(dtChecked.Hour, Resources2.StringTable.GetString2(98572)) & Format(dtChecked.Minute, Resources2.StringTable.GetString2(98576)) & Resources2.StringTable.GetString2(98580)

                        ' Order matters. Forcing, or a last business date later than dtNew, wins
                        ' first. Then intForms 2 passes the checked stamp as plain text. Then
                        ' comes a checked time later than the last business date, and otherwise
                        ' the last business date with the current time.
                        If blnForceNewDate Or strLastDate > strNewDate Then
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(98584), DateFormatting.FormatDateRange(dtNew, dtNew))
                        ElseIf intForms = 2 Then
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(98588), strCheckedDate)
                        ElseIf strLastDate < strCheckedDate Then
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(98592), DateFormatting.FormatDateRange(dtChecked, dtChecked))
                        Else
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(98596), DateFormatting.FormatDateRange(dtLastDateTime, dtLastDateTime))
                        End If

                        menuReader = .ExecuteReader()

                        While menuReader.Read
                            _averageValue = CDbl(menuReader.Item(Resources2.StringTable.GetString2(98600)))
                            If blnAlternate = False Then
                                _currentPeriod = CInt(menuReader.Item(Resources2.StringTable.GetString2(98604)))
                            Else
                                _columnCount = CInt(menuReader.Item(Resources2.StringTable.GetString2(98608)))
                            End If
                            ' _countryCode is fixed at 1 here rather than read from the row.
                            _countryCode = 1
                        End While

                    End With

                End If

            Else

                If blnAutoRound = False Then
                    If intForms = 0 Or intForms = 1 Then
                        If blnAlternate = False Then
                            strGetForms = Resources2.StringTable.GetString2(98612)
                        Else
                            strGetForms = Resources2.StringTable.GetString2(98616)
                        End If
                    ElseIf intForms = 2 Then
                        If blnAlternate = False Then
                            strGetForms = Resources2.StringTable.GetString2(98620)
                        Else
                            strGetForms = Resources2.StringTable.GetString2(98624)
                        End If
                    ElseIf intForms = 3 Then
                        ' For intForms 3, a positive intAlternateFormID switches the query and
                        ' replaces intFormID, so the later form parameter carries the alternate
                        ' ID.
                        If intAlternateFormID <= 0 Then
                            strGetForms = Resources2.StringTable.GetString2(98628)
                        Else
                            strGetForms = Resources2.StringTable.GetString2(98632)
                            intFormID = intAlternateFormID
                        End If
                    End If

                    ' Same previous-day rule as the multiple-form branch.
                    Dim dtPreviousDate As String = DateFormatting.FormatDate(CStr(DateAdd(DateInterval.Day, -1, dtNew)), False, True, True)
                    udtSQLCommand = New SqlCommand
                    With udtSQLCommand
                        .CommandText = strGetForms

                        .CommandType = CommandType.Text

                        .Connection = AppState.DbConnection

                        .Parameters.Clear()

                        If AppState.DefaultDate > dtPreviousDate Then
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(98636), dtPreviousDate)

                        ElseIf intForms = 2 Or intForms = 3 Then
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(98640), DateFormatting.FormatDate(CStr(dtChecked), False, True, True))
                        Else
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(98644), AppState.DefaultDate)

                        End If

                        ' Form parameter; it holds intAlternateFormID when the intForms 3 case
                        ' above substituted it. An intForms value outside 0 to 3 leaves the query
                        ' text empty, and the call ends in the Catch handler.
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(98648), intFormID)

                        menuReader = .ExecuteReader()

                        While menuReader.Read
                            If blnAlternate = False Then
                                _currentPeriod = CInt(menuReader.Item(Resources2.StringTable.GetString2(98652)))

                            Else
                                _columnCount = CInt(menuReader.Item(Resources2.StringTable.GetString2(98656)))

                            End If
                            _averageValue = CDbl(menuReader.Item(Resources2.StringTable.GetString2(98660)))
                            _countryCode = CInt(menuReader.Item(Resources2.StringTable.GetString2(98664)))

                        End While

                        menuReader.Close()

                    End With

                Else

                    ' Only intForms 0, 1 and 2 set a query; any other value leaves the text empty.
                    If intForms = 0 Or intForms = 1 Then
                        If blnAlternate = False Then
                            strGetForms = Resources2.StringTable.GetString2(98668)
                        Else
                            strGetForms = Resources2.StringTable.GetString2(98672)
                        End If
                    ElseIf intForms = 2 Then
                        If blnAlternate = False Then
                            strGetForms = Resources2.StringTable.GetString2(98676)
                        Else
                            strGetForms = Resources2.StringTable.GetString2(98680)
                        End If
                    End If

                    udtSQLCommand = New SqlCommand
                    With udtSQLCommand
                        .CommandText = strGetForms

                        .CommandType = CommandType.Text

                        .Connection = AppState.DbConnection

                        .Parameters.Clear()

                        Dim dtCurrent As Date
                        Dim dtTime As Date
                        If AppSettings.ShowParameters Then
                            dtCurrent = CDate(Format(Now.Date, AppState.dateFormat) & Resources2.StringTable.GetString2(98684) & Format(Now, AppState.ShortTimePattern))
                            dtCurrent = AppState.ApplyTimeOffset(dtCurrent)
                            dtTime = CDate(CStr(dtCurrent.Hour) & Resources2.StringTable.GetString2(98688) & CStr(dtCurrent.Minute) & Resources2.StringTable.GetString2(98692))
                        Else
                            dtTime = CDate(CStr(Now.Hour) & Resources2.StringTable.GetString2(98696) & CStr(Now.Minute) & Resources2.StringTable.GetString2(98700))
                        End If

                        Dim dtLastDateTime As Date = CDate(CStr(AppState.LastBusinessDate) & Resources2.StringTable.GetString2(98704) & CStr(dtTime))
                        Dim strLastDate As String = DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True) & Format(dtTime.Hour, Resources2.StringTable.GetString2(98708)) & Format(dtTime.Minute, Resources2.StringTable.GetString2(98712)) & Resources2.StringTable.GetString2(98716)
                        Dim strNewDate As String = DateFormatting.FormatDate(CStr(dtNew), False, True, True) & Format(dtNew.Hour, Resources2.StringTable.GetString2(98720)) & Format(dtNew.Minute, Resources2.StringTable.GetString2(98724)) & Resources2.StringTable.GetString2(98728)
                        Dim strCheckedDate As String = DateFormatting.FormatDate(CStr(dtChecked), False, True, True) & Format(dtChecked.Hour, Resources2.StringTable.GetString2(98732)) & Format(dtChecked.Minute, Resources2.StringTable.GetString2(98736)) & Resources2.StringTable.GetString2(98740)

                        ' Same ordering as the multiple branch, except that intForms 2 passes a
                        ' FormatDateRange of dtChecked rather than the plain stamp.
                        If blnForceNewDate Or strLastDate > strNewDate Then
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(98744), DateFormatting.FormatDateRange(dtNew, dtNew))
                        ElseIf intForms = 2 Then
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(98748), DateFormatting.FormatDateRange(dtChecked, dtChecked))
                        ElseIf strLastDate < strCheckedDate Then
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(98752), DateFormatting.FormatDateRange(dtChecked, dtChecked))
                        Else
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(98756), DateFormatting.FormatDateRange(dtLastDateTime, dtLastDateTime))
                        End If

                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(98760), intFormID)

                        menuReader = .ExecuteReader()

                        ' The last row wins; here _countryCode is read from the row.
                        While menuReader.Read
                            _averageValue = CDbl(menuReader.Item(Resources2.StringTable.GetString2(98764)))
                            If blnAlternate = False Then
                                _currentPeriod = CInt(menuReader.Item(Resources2.StringTable.GetString2(98768)))
                            Else
                                _columnCount = CInt(menuReader.Item(Resources2.StringTable.GetString2(98772)))
                            End If
                            _countryCode = CInt(menuReader.Item(Resources2.StringTable.GetString2(98776)))
                        End While

                    End With

                End If

            End If

        Catch errException As Exception
            ' Errors are logged and not rethrown, so the fields hold whatever was set before the
            ' failure.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(98780), errException.ToString, "")
        Finally
            ' Closes the reader only if a branch left it open, and drops the command reference;
            ' the shared connection is not closed here.
            If menuReader IsNot Nothing AndAlso Not menuReader.IsClosed Then
                menuReader.Close()
            End If
            If udtSQLCommand IsNot Nothing Then
                udtSQLCommand.Parameters.Clear()
                udtSQLCommand = Nothing
            End If
        End Try

    End Sub


End Class
