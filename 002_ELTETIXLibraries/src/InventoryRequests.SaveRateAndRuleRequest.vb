' Saves rate and booking-control-rule requests through SQL Server on the shared gdbConn
' connection. saveRateRequest looks for an existing rate request by date, unit type and plan type,
' then updates that row or inserts a new one. getUnitTypeRate reads one rate request row into a
' DataTable. MakeBookingControlRuleRequest expands a date range over unit types, the engines
' flagged for each unit type and the promos, and writes one row per selected day tagged with a
' per-call GUID. It then hands each promo's batch to saveBookingControlRuleRequest. Each method
' reports exceptions through displayError instead of rethrowing them.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class InventoryRequests
    Inherits clsMain


    ''' <summary>
    ''' Upserts one rate request in two round trips on the same command. The duplicate check keys
    ''' only on date, unit type name and plan type name. The update then sends the amounts, base
    ''' adult count and engine name against the found RateID, while the insert sends every field.
    ''' </summary>
    Private Sub saveRateRequest(ByVal strDate As String, ByVal strPlanTypeName As String, ByVal strEngineName As String _
                                , ByVal strUnitTypeName As String, ByVal dblBaseRate As Double, ByVal dblAdultRate As Double _
                                , ByVal dblChildRate As Double, ByVal intBaseAdult As Integer)
        Dim strSQL As String = ""
        Dim cmd As SqlCommand = Nothing
        Dim record As SqlDataReader = Nothing
        ' A value of 0 means no existing row was found, so the insert branch is taken.
        Dim intRateID As Integer = 0

        Try
            strSQL = "CRS_CheckDuplicateRateRequest"
            cmd = New SqlCommand()
            With cmd
                .Parameters.Clear()
                .Connection = gdbConn
                .CommandType = CommandType.StoredProcedure
                .CommandText = strSQL
                .Parameters.AddWithValue("@BookingFromDate", strDate)
                .Parameters.AddWithValue("@UnitTypeName", strUnitTypeName)
                .Parameters.AddWithValue("@PlanTypeName", strPlanTypeName)
                record = .ExecuteReader()
            End With

            ' Only the first row's RateID is used. With no rows, intRateID stays 0 and an
            ' insert follows.
            If record.HasRows Then
                record.Read()
                intRateID = record("RateID")
            End If

            ' The reader must be closed before cmd runs ExecuteNonQuery on the same connection,
            ' because an open SqlDataReader blocks further commands on that connection.
            record.Close()

            If intRateID > 0 Then
                strSQL = "CRS_UpdateRateRequest"
            Else
                strSQL = "CRS_InsertRateRequest"
            End If

            With cmd
                ' Clearing the duplicate-check parameters matters here: the update procedure takes
                ' a different parameter set, and leftover names would be sent with it.
                .Parameters.Clear()
                .Connection = gdbConn
                .CommandType = CommandType.StoredProcedure
                .CommandText = strSQL
                If intRateID > 0 Then
                    .Parameters.AddWithValue("@BaseAmount", dblBaseRate)
                    .Parameters.AddWithValue("@AdultAmount", dblAdultRate)
                    .Parameters.AddWithValue("@ChildAmount", dblChildRate)
                    .Parameters.AddWithValue("@BaseAdult", intBaseAdult)
                    .Parameters.AddWithValue("@EngineName", strEngineName)
                    .Parameters.AddWithValue("@RateID", intRateID)
                Else
                    .Parameters.AddWithValue("@BookingFromDate", strDate)
                    .Parameters.AddWithValue("@PlanTypeName", strPlanTypeName)
                    .Parameters.AddWithValue("@UnitTypeName", strUnitTypeName)
                    .Parameters.AddWithValue("@EngineName", strEngineName)
                    .Parameters.AddWithValue("@BaseAmount", dblBaseRate)
                    .Parameters.AddWithValue("@AdultAmount", dblAdultRate)
                    .Parameters.AddWithValue("@ChildAmount", dblChildRate)
                    .Parameters.AddWithValue("@BaseAdult", intBaseAdult)
                End If

                .ExecuteNonQuery()
            End With

        Catch ex As Exception
            ' A failure in either the check or the write is only reported, so the caller cannot
            ' tell whether the rate was saved.
            displayError("saveRateRequest", getExceptionInfo(ex), gdbConn)

        Finally
            ' Close on a reader that was already closed on the success path does nothing, so this
            ' call is harmless there. It still matters when an exception occurs while the reader
            ' is open.
            If Not record Is Nothing Then record.Close()

            If Not cmd Is Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Returns at most one CRS_RateRequest row, matched by the two IDs converted to text. For
    ''' example, unit type 5 and plan type 2 give the filter UnitTypeName = '5' and PlanTypeName =
    ''' '2'.
    ''' </summary>
    Private Function getUnitTypeRate(ByVal intPlanTypeID As Integer, _
                                     ByVal intUnitTypeID As Integer, _
                                     ByVal strFromDate As String, _
                                     ByVal strTodate As String) As DataTable
        Dim adp As SqlDataAdapter = Nothing
        Dim strSQL As String = ""
        Dim dt As DataTable = Nothing
        Try


            ' The table is created before anything can fail, so the Catch branch returns an empty
            ' table rather than Nothing.
            dt = New DataTable
            Dim strColumn() As String
            ReDim strColumn(4)

            strColumn(0) = "Select top 1 * From [CRS_RateRequest]  Where UnitTypeName = '"
            strColumn(1) = CStr(intUnitTypeID)
            strColumn(2) = "' and PlanTypeName = '"
            strColumn(3) = CStr(intPlanTypeID)
            strColumn(4) = "'"

            strSQL = String.Concat(strColumn)

            adp = New SqlDataAdapter()
            adp.SelectCommand = New SqlCommand(strSQL, gdbConn)
            With adp.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue("@BookingFromDate", strFromDate)
                .Parameters.AddWithValue("@BookingToDate", strTodate)
            End With
            adp.Fill(dt)
            adp.Dispose()

            Return dt

        Catch ex As Exception
            displayError("getUnitTypeRate", getExceptionInfo(ex), gdbConn)
            ' Callers get the table filled so far, usually empty, after the error has been
            ' displayed.
            Return dt

        Finally
            adp = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Writes per-day rule values for every unit type returned by getAllUnitType and every promo
    ''' returned by getAllPromo. Work already executed before an exception is not undone, and a
    ''' single Try covers all loops, so one failure stops every remaining unit type, engine and
    ''' promo.
    ''' </summary>
    Public Overloads Sub MakeBookingControlRuleRequest(ByVal dtFromDate As Date, ByVal dtToDate As Date, _
                                                       ByVal intUnitTypeID As Integer, ByVal intRuleTypeID As Integer, _
                                                       ByVal strDayString As String, _
                                                       ByVal intPromoId As Integer, _
                                                       Optional ByVal strEngineName As String = "")
        Dim cmd As SqlCommand
        Dim dtDate As Date
        Dim dtPromo As DataTable, dtUnitType As DataTable
        Dim intRate As Integer, intProductID As Integer
        Dim strFromDate As String, strAgent As String, strToDate As String, strUnitTypeName As String
        Dim drRule As DataRow
        Dim intEngineID As Integer
        Dim drUnitType As DataRow
        Dim drView As DataRow
        Dim dtView As DataTable
        Dim strSQL As String
        Dim objGuid As Guid
        Dim intUnitType As Integer, intRow As Integer, intPos As Integer, intPromo As Integer

        ' Rule types 6, 7 and 8 are not processed by this overload.
        If intRuleTypeID = 6 Or intRuleTypeID = 7 Or intRuleTypeID = 8 Then
            Exit Sub
        End If

        ' A range ending before gMaxDate produces nothing. A range that starts earlier is clipped
        ' to begin at gMaxDate.
        If dtToDate < gMaxDate Then
            Exit Sub
        End If

        If dtFromDate < gMaxDate Then
            dtFromDate = gMaxDate
        End If
        strFromDate = mobjLocalization.convertDate(CStr(dtFromDate), False, True, True)
        strToDate = mobjLocalization.convertDate(CStr(dtToDate), False, True, True)
        strUnitTypeName = ""

        dtUnitType = getAllUnitType(intUnitTypeID)
        dtPromo = getAllPromo(intPromoId)

        cmd = New SqlCommand()
        ' One GUID is shared by every row written in this call and tags the batch passed to
        ' saveBookingControlRuleRequest and the follow-up command.
        objGuid = Guid.NewGuid()
        strAgent = objGuid.ToString()

        Try
            For intUnitType = 0 To dtUnitType.Rows.Count - 1
                strFromDate = mobjLocalization.convertDate(CStr(dtFromDate), False, True, True)
                strToDate = mobjLocalization.convertDate(CStr(dtToDate), False, True, True)
                strUnitTypeName = CStr(dtUnitType.Rows(intUnitType)("UnitTypeName"))
                intUnitTypeID = CInt(dtUnitType.Rows(intUnitType)(""))

                Dim strVal As String = ""
                Dim strEng As String = ""
                Dim dtRule As New DataTable
                Dim arrKey(0) As Object
                Dim dcKey(0) As DataColumn

                ' A small keyed table collects each engine once per unit type, so repeated flags
                ' cannot produce duplicate writes.
                dtRule.Columns.Add("")
                dtRule.Columns.Add("")
                dcKey(0) = dtRule.Columns("")
                dtRule.PrimaryKey = dcKey

                ' Unit types missing from gdtUnitTypeCRSEngine leave dtRule empty, and nothing is
                ' written for them.
                If gdtUnitTypeCRSEngine.Rows.Contains(strUnitTypeName) Then
                    drUnitType = gdtUnitTypeCRSEngine.Rows.Find(strUnitTypeName)
                    strVal = CStr(drUnitType(""))

                    If strVal = "" Or strVal = "" Then
                        Continue For
                    End If

                    ' When a specific engine name is requested, unit types whose flag string fails
                    ' checkEngineName are skipped entirely.
                    If strEngineName <> "" AndAlso Not checkEngineName(strEngineName, strVal) Then
                        Continue For
                    End If

                    ' Each character of the flag string is read as a digit, and a 1 at position n
                    ' selects engine ID n. For example, "101" selects engines 1 and 3. A
                    ' non-numeric character makes CDbl throw, which ends the whole method through
                    ' the Catch.
                    For intPos = 1 To Len(strVal)
                        If CDbl(Mid(strVal, intPos, 1)) = 1 Then
                            Select Case intPos
                                Case 1
                                    strEng = ""
                                    intEngineID = 1
                                Case 2
                                    strEng = ""
                                    intEngineID = 2
                                Case 3
                                    strEng = ""
                                    intEngineID = 3
                                Case 4
                                    strEng = ""
                                    intEngineID = 4
                                Case 5
                                    strEng = ""
                                    intEngineID = 5
                                Case 6
                                    strEng = ""
                                    intEngineID = 6
                                Case 9
                                    strEng = ""
                                    intEngineID = 9
                                Case 10
                                    strEng = ""
                                    intEngineID = 10
                                Case 11
                                    strEng = ""
                                    intEngineID = 11
                                Case 12
                                    strEng = ""
                                    intEngineID = 12
                            End Select

                            arrKey(0) = intEngineID
                            If Not dtRule.Rows.Contains(arrKey) Then
                                drRule = dtRule.NewRow
                                drRule("") = intEngineID
                                drRule("") = strEng
                                dtRule.Rows.Add(drRule)
                            End If
                        End If
                    Next
                End If

                For intRow = 0 To dtRule.Rows.Count - 1
                    intEngineID = CInt(dtRule.Rows(intRow)(""))
                    strVal = CStr(dtRule.Rows(intRow)(""))
                    ' The engine ID is turned into a product ID so the existing rule values can be
                    ' loaded for that product.
                    intProductID = BookingControlRule.getProductID(intEngineID)

                    Dim dcView(1) As DataColumn
                    Dim arrViewKey(1) As Object
                    drView = Nothing
                    strSQL = ""

                    dtView = getBoookingControlRuleValue(strFromDate, strToDate, intUnitTypeID, intRuleTypeID, intProductID, dtPromo)
                    dcView(0) = dtView.Columns("ObjectName")
                    dcView(1) = dtView.Columns("Rate")
                    ' Making the two columns the primary key allows Rows.Find to look up a row
                    ' directly by formatted date and promo ID.
                    dtView.PrimaryKey = dcView

                    For intPromo = 0 To dtPromo.Rows.Count - 1
                        intPromoId = CInt(dtPromo.Rows(intPromo)(""))
                        dtDate = dtFromDate.Date

                        While dtDate <= dtToDate
                            ' An empty day string selects every day. Otherwise the day's
                            ' upper-cased English name must appear in it. For example, with
                            ' "MONDAY,FRIDAY", a Tuesday is skipped.
                            If Not strDayString.Contains(UCase(dtDate.DayOfWeek.ToString)) And strDayString <> "" Then
                                dtDate = dtDate.AddDays(1)
                            Else
                                arrViewKey(0) = mobjLocalization.convertDate(CStr(dtDate.Date), False, True, True)
                                arrViewKey(1) = intPromoId
                                drView = dtView.Rows.Find(arrViewKey)

                                ' An existing value for that date and promo wins. Otherwise a
                                ' default depends on the rule type: 1 for types 4 and 7, and 0 for
                                ' the others listed.
                                If Not drView Is Nothing Then
                                    intRate = CInt(drView(""))
                                Else
                                    Select Case intRuleTypeID
                                        Case 1, 2, 3
                                            intRate = 0
                                        Case 4, 7
                                            intRate = 1
                                        Case 5, 6, 8
                                            intRate = 0
                                    End Select
                                End If
                                drView = Nothing

                                strSQL = ""
                                With cmd
                                    .Parameters.Clear()
                                    .Connection = gdbConn
                                    .CommandType = CommandType.Text
                                    .CommandText = strSQL
                                    ' Each daily row carries the date, formatted the same way as
                                    ' the lookup key, together with the batch GUID and the chosen
                                    ' value.
                                    .Parameters.AddWithValue("", mobjLocalization.convertDate(CStr(dtDate.Date), False, True, True))
                                    .Parameters.AddWithValue("", strAgent)
                                    .Parameters.AddWithValue("", intRate)
                                    .ExecuteNonQuery()
                                End With

                                ' The date advances in both branches, so the loop always ends once
                                ' dtDate passes dtToDate.
                                dtDate = dtDate.AddDays(1)
                            End If
                        End While

                        ' When this runs, dtDate holds the first day after the range that the loop
                        ' reached, not dtFromDate.
                        saveBookingControlRuleRequest(mobjLocalization.convertDate(CStr(dtDate.Date), False, True, True), strUnitTypeName, intRuleTypeID, strVal, intPromoId, strAgent)

                        ' The command text is built around the batch GUID and runs once per promo,
                        ' after that promo's batch has been handed on.
                        strSQL = "" & strAgent & ""
                        With cmd
                            .Parameters.Clear()
                            .Connection = gdbConn
                            .CommandType = CommandType.Text
                            .CommandText = strSQL
                            .ExecuteNonQuery()
                        End With
                    Next
                Next
            Next

        Catch ex As Exception
            ' Errors are reported with the method name and then swallowed, leaving any rows
            ' already written in place.
            displayError("MakeBookingControlRuleRequest", getExceptionInfo(ex), gdbConn)
        End Try
    End Sub

End Class
