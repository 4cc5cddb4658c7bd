' Builds per-day rate requests for the unit types that getAllUnitType returns for an id, over a
' date range that starts no earlier than gMaxDate and ends no later than 364 days after it. For
' each unit type it reads a flag string from gdtUnitTypeCRSEngine and turns each set flag position
' into a plan type row holding a request name and a code. Positions 3, 4, 9 and 12 share one plan
' type and merge into a single row whose code is edited in place. For each row it fetches stored
' rates once through getUnitTypeRate, then passes one record per selected day to saveRateRequest.
' Any exception stops the whole run and is reported through Globals.displayError.
Imports App.Security
Imports Ionic.Zip
Imports System.ServiceProcess
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports System.Security.Principal
Imports System.Runtime.InteropServices

Partial Public Class InventoryRequests
    Inherits clsMain

#Region "Methods"

    ''' <summary>
    ''' An intPlanTypeIdUpdate of 0 handles every flagged plan type; any other value keeps only the
    ''' plan type equal to it. A sync or a non-zero update id bypasses the per-plan-type SQL check.
    ''' A non-empty strEngineName must pass checkEngineName. strDaysString limits the days to those
    ''' whose upper-case English weekday name it contains; an empty string allows every day.
    ''' </summary>
    Public Sub MakeUnitTypeRateRequest(ByVal dtFromDate As Date, ByVal dtToDate As Date, ByVal intUnitTypeID As Integer, ByVal intPlanTypeIdUpdate As Integer, ByVal blnIsSyncroniseRate As Boolean, ByVal strEngineName As String, ByVal strDaysString As String)
        ' The rate, LOS and allotment values live at method scope and are never reset. A day with
        ' no stored rate row therefore reuses the last values found, even values from an earlier
        ' plan type or unit type. They are 0 until the first row is found.
        Dim dblRate As Double
        Dim dblMinLOS As Double
        Dim dblMaxLOS As Double
        Dim intAllotment As Integer
        Dim dtCurrentDate As Date
        Dim dtbUnitType As DataTable
        Dim intPlanTypeID As Integer
        Dim strFromDate As String
        Dim strRequestType As String
        Dim strToDate As String
        Dim strUnitTypeCRSId As String
        Dim drwCurrentRate As DataRow
        Dim drwNewRate As DataRow
        Dim dtbRates As DataTable
        Dim intArrayCounter As Integer
        ' Flag positions 3, 4, 9 and 12 all share this value. The first of them that is set
        ' creates the row, and each later one rewrites that row's code.
        Dim strCrsPlanType As String
        Dim strPlanType1 As String
        Dim strPlanType6 As String
        Dim strPlanType11 As String
        Dim strPlanType2 As String
        Dim strPlanType5 As String
        Dim strPlanType10 As String
        Dim aryColumns() As DataColumn
        ' Holds the engine flag string while the rows are built. In the request loop it is reused
        ' to hold each row's code.
        Dim strType As String
        Dim strCrsCode As String
        Dim strCode1 As String
        Dim strCode6 As String
        Dim strCode11 As String
        Dim strCode2 As String
        Dim strCode5 As String
        Dim strCode10 As String
        Dim strCrsName As String
        Dim strName1 As String
        Dim strName6 As String
        Dim strName11 As String
        Dim strName2 As String
        Dim strName5 As String
        Dim strName10 As String
        Dim drwEngine As DataRow
        Dim intPosition As Integer
        Dim aryRateColumns() As DataColumn
        Dim drwRate As DataRow
        Dim dtCutOffDate As Date
        Dim dtbUnitTypeRate As DataTable
        ' The last day sent for the current plan type: dtToDate, cut back by the cut-off date and
        ' by the 364-day window.
        Dim dtRequestTo As Date
        Dim intPeriodType As Integer
        Dim intCount As Integer
        Dim strSQL As String
        Dim dtMaxDate As Date

        ' A range that ends before gMaxDate produces nothing. A range that starts earlier is
        ' trimmed to start at gMaxDate. Example: with gMaxDate on day D, the range D-5 to D+3
        ' becomes D to D+3.
        If dtToDate < gMaxDate Then
            Exit Sub
        End If

        If dtFromDate < gMaxDate Then
            dtFromDate = gMaxDate
        End If

        strFromDate = mobjLocalization.convertDate(CStr(dtFromDate), False, True, True)
        strToDate = mobjLocalization.convertDate(CStr(dtToDate), False, True, True)
        strUnitTypeCRSId = ""
        ' Each returned row is one unit type. The columns read below give its CRS id and the
        ' numeric ids passed to getCutOffDate and getUnitTypeRate.
        dtbUnitType = getAllUnitType(intUnitTypeID)

        Try
            ' The code, plan type and name strings are cleared at the top of each pass. This stops
            ' values from the previous unit type from leaking into this one's rows.
            For intArrayCounter = 0 To dtbUnitType.Rows.Count - 1
                strFromDate = mobjLocalization.convertDate(CStr(dtFromDate), False, True, True)
                strToDate = mobjLocalization.convertDate(CStr(dtToDate), False, True, True)
                ' This CRS id is the key into gdtUnitTypeCRSEngine and is passed with every saved
                ' request for the unit type.
                strUnitTypeCRSId = CStr(dtbUnitType.Rows(intArrayCounter)(StringDecryptor.DecryptString2(1468)))
                strType = ""
                strCode1 = ""
                strCode2 = ""
                strCode6 = ""
                strCrsCode = ""
                strCode5 = ""
                strCode10 = ""
                strCode11 = ""
                strPlanType1 = ""
                strPlanType2 = ""
                strPlanType6 = ""
                strCrsPlanType = ""
                strPlanType5 = ""
                strPlanType10 = ""
                strPlanType11 = ""
                strName1 = ""
                strName2 = ""
                strName6 = ""
                strCrsName = ""
                strName5 = ""
                strName10 = ""
                strName11 = ""

                ' A new table is built for each unit type. Rows are filled and read by index: 0
                ' holds the plan type, 1 the request name and 2 the code.
                dtbRates = New DataTable
                ReDim aryColumns(0)   'for creating primary key column in DataTable
                dtbRates.Columns.Add(StringDecryptor.DecryptString2(1472))
                dtbRates.Columns.Add(StringDecryptor.DecryptString2(1476))
                dtbRates.Columns.Add(StringDecryptor.DecryptString2(1480))
                ' The key lets Rows.Find and Rows.Contains below look up rows by plan type value.
                aryColumns(0) = dtbRates.Columns(StringDecryptor.DecryptString2(1484))     'Setting primary key column
                dtbRates.PrimaryKey = aryColumns

                ' A unit type with no entry here keeps an empty dtbRates, so the request loop
                ' sends nothing for it.
                If gdtUnitTypeCRSEngine.Rows.Contains(strUnitTypeCRSId) Then
                    drwEngine = gdtUnitTypeCRSEngine.Rows.Find(strUnitTypeCRSId)
                    strType = CStr(drwEngine(StringDecryptor.DecryptString2(1488)))
                    ' An empty flag string, or one equal to the excluded value tested here, skips
                    ' the unit type entirely.
                    If strType = "" Or strType = StringDecryptor.DecryptString2(1492) Then
                        Continue For
                    End If

                    ' With no engine name every unit type passes. Otherwise checkEngineName must
                    ' accept this unit type's flag string.
                    If Not (strEngineName = "" OrElse checkEngineName(strEngineName, strType)) Then
                        Continue For
                    End If

                    ' Each character of the flag string switches on the position it sits at, and
                    ' only a character equal to 1 acts. The comparison converts the character to a
                    ' number, so a non-numeric character throws and lands in the Catch.
                    For intPosition = 1 To Len(strType)
                        If Mid(strType, intPosition, 1) = 1 Then
                            ' Positions 1, 2 and 6 map to the fixed plan types 7, 8 and 9.
                            ' Positions 5, 10 and 11 ask getPlanTypeID and fall back to 8.
                            ' Positions 3, 4, 9 and 12 all use mintPlanTypeID_CRS. Positions 7, 8
                            ' and any past 12 add no row.
                            Select Case intPosition
                                Case 1
                                    strName1 = StringDecryptor.DecryptString2(1496)
                                    strPlanType1 = CStr(7)
                                    ' A row is added only when intPlanTypeIdUpdate is 0 or equals
                                    ' this plan type. The integer and the string compare as
                                    ' numbers. Every position below uses the same guard.
                                    If strCode1 = "" And (intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strPlanType1) Then
                                        strCode1 = StringDecryptor.DecryptString2(1500)
                                        drwNewRate = dtbRates.NewRow
                                        drwNewRate(0) = strPlanType1
                                        drwNewRate(1) = strName1
                                        drwNewRate(2) = strCode1
                                        dtbRates.Rows.Add(drwNewRate)
                                    ElseIf intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = CDbl(strPlanType1) Then
                                        strCode1 = strCode1.Substring(0, 0) & StringDecryptor.DecryptString2(1504) & strCode1.Substring(1, strCode1.Length - strCode1.Substring(0, 1).Length)
                                        drwCurrentRate = dtbRates.Rows.Find(strPlanType1)
                                        drwCurrentRate(2) = strCode1
                                        dtbRates.AcceptChanges()
                                    End If

                                Case 2
                                    strName2 = StringDecryptor.DecryptString2(1508)
                                    strPlanType2 = CStr(8)
                                    If strCode2 = "" And (intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strPlanType2) Then
                                        strCode2 = StringDecryptor.DecryptString2(1512)
                                        drwNewRate = dtbRates.NewRow
                                        drwNewRate(0) = strPlanType2
                                        drwNewRate(1) = strName2
                                        drwNewRate(2) = strCode2
                                        dtbRates.Rows.Add(drwNewRate)
                                    ElseIf intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strPlanType2 Then
                                        strCode2 = strCode2.Substring(0, 1) & StringDecryptor.DecryptString2(1516) & strCode2.Substring(2, strCode2.Length - strCode2.Substring(0, 2).Length)
                                        drwCurrentRate = dtbRates.Rows.Find(strPlanType2)
                                        drwCurrentRate(2) = strCode2
                                        dtbRates.AcceptChanges()
                                    End If

                                Case 3
                                    strCrsName = StringDecryptor.DecryptString2(1520)
                                    strCrsPlanType = CStr(mintPlanTypeID_CRS)
                                    If strCrsCode = "" And (intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strCrsPlanType) Then
                                        strCrsCode = StringDecryptor.DecryptString2(1524)
                                        drwNewRate = dtbRates.NewRow
                                        drwNewRate(0) = strCrsPlanType
                                        drwNewRate(1) = strCrsName
                                        drwNewRate(2) = strCrsCode
                                        dtbRates.Rows.Add(drwNewRate)
                                    ElseIf intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strCrsPlanType Then
                                        strCrsCode = strCrsCode.Substring(0, 2) & StringDecryptor.DecryptString2(1528) & strCrsCode.Substring(3, strCrsCode.Length - strCrsCode.Substring(0, 3).Length)
                                        drwCurrentRate = dtbRates.Rows.Find(strCrsPlanType)
                                        drwCurrentRate(2) = strCrsCode
                                        dtbRates.AcceptChanges()
                                    End If

                                Case 4
                                    strCrsName = StringDecryptor.DecryptString2(1532)
                                    strCrsPlanType = CStr(mintPlanTypeID_CRS)
                                    If strCrsCode = "" And (intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strCrsPlanType) Then
                                        strCrsCode = StringDecryptor.DecryptString2(1536)
                                        drwNewRate = dtbRates.NewRow
                                        drwNewRate(0) = strCrsPlanType
                                        drwNewRate(1) = strCrsName
                                        drwNewRate(2) = strCrsCode
                                        dtbRates.Rows.Add(drwNewRate)
                                    ElseIf intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strCrsPlanType Then
                                        ' This branch runs when an earlier CRS position already
                                        ' created the row. The code keeps its first 3 characters,
                                        ' takes the new text and resumes from index 4, so the
                                        ' single character at index 3 is replaced. The code must
                                        ' be at least 4 characters long, or Substring throws into
                                        ' the Catch.
                                        strCrsCode = strCrsCode.Substring(0, 3) & StringDecryptor.DecryptString2(1540) & strCrsCode.Substring(4, strCrsCode.Length - strCrsCode.Substring(0, 4).Length)
                                        ' Only the code column changes. Column 1 keeps the name of
                                        ' the first CRS position that was set, even though
                                        ' strCrsName was just overwritten.
                                        drwCurrentRate = dtbRates.Rows.Find(strCrsPlanType)
                                        drwCurrentRate(2) = strCrsCode
                                        dtbRates.AcceptChanges()
                                    End If

                                Case 5
                                    ' A non-positive id from getPlanTypeID falls back to
                                    ' plan type 8. That is the same key as position 2, so if
                                    ' both flags are set only the row of position 2 is kept.
                                    strPlanType5 = CStr(getPlanTypeID(5))
                                    ' The id from getPlanTypeID is held as a string and compared
                                    ' as a number, both here and in the update test.
                                    If strPlanType5 > 0 Then
                                        strName5 = StringDecryptor.DecryptString2(1544)
                                    Else
                                        strName5 = StringDecryptor.DecryptString2(1548)
                                        strPlanType5 = CStr(8)
                                    End If
                                    If strCode5 = "" And (intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strPlanType5) Then
                                        strCode5 = StringDecryptor.DecryptString2(1552)
                                        drwNewRate = dtbRates.NewRow
                                        drwNewRate(0) = strPlanType5
                                        drwNewRate(1) = strName5
                                        drwNewRate(2) = strCode5
                                        If Not dtbRates.Rows.Contains(strPlanType5) Then dtbRates.Rows.Add(drwNewRate)
                                    ElseIf intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strPlanType5 Then
                                        strCode5 = strCode5.Substring(0, 4) & StringDecryptor.DecryptString2(1556) & strCode5.Substring(5, strCode5.Length - strCode5.Substring(0, 5).Length)
                                        drwCurrentRate = dtbRates.Rows.Find(strPlanType5)
                                        drwCurrentRate(2) = strCode5
                                        dtbRates.AcceptChanges()
                                    End If

                                Case 6
                                    strName6 = StringDecryptor.DecryptString2(1560)
                                    strPlanType6 = CStr(9)
                                    If strCode6 = "" And (intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strPlanType6) Then
                                        strCode6 = StringDecryptor.DecryptString2(1564)
                                        drwNewRate = dtbRates.NewRow
                                        drwNewRate(0) = strPlanType6
                                        drwNewRate(1) = strName6
                                        drwNewRate(2) = strCode6
                                        dtbRates.Rows.Add(drwNewRate)
                                    ElseIf intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strPlanType6 Then
                                        strCode6 = strCode6.Substring(0, 5) & StringDecryptor.DecryptString2(1568) & strCode6.Substring(6, strCode6.Length - strCode6.Substring(0, 6).Length)
                                        drwCurrentRate = dtbRates.Rows.Find(strPlanType6)
                                        drwCurrentRate(2) = strCode6
                                        dtbRates.AcceptChanges()
                                    End If

                                Case 9
                                    strCrsName = StringDecryptor.DecryptString2(1572)
                                    strCrsPlanType = CStr(mintPlanTypeID_CRS)
                                    If strCrsCode = "" And (intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strCrsPlanType) Then
                                        strCrsCode = StringDecryptor.DecryptString2(1576)
                                        drwNewRate = dtbRates.NewRow
                                        drwNewRate(0) = strCrsPlanType
                                        drwNewRate(1) = strCrsName
                                        drwNewRate(2) = strCrsCode
                                        dtbRates.Rows.Add(drwNewRate)
                                    ElseIf intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strCrsPlanType Then
                                        ' This is the same in-place edit at index 8, so the shared
                                        ' code needs at least 9 characters. The first CRS position
                                        ' set still owns the row's name.
                                        strCrsCode = strCrsCode.Substring(0, 8) & StringDecryptor.DecryptString2(1580) & strCrsCode.Substring(9, strCrsCode.Length - strCrsCode.Substring(0, 9).Length)
                                        drwCurrentRate = dtbRates.Rows.Find(strCrsPlanType)
                                        drwCurrentRate(2) = strCrsCode
                                        dtbRates.AcceptChanges()
                                    End If

                                Case 10
                                    strPlanType10 = CStr(getPlanTypeID(10))
                                    ' A non-positive id falls back to plan type 8 and takes the
                                    ' fallback name instead.
                                    If strPlanType10 > 0 Then
                                        strName10 = StringDecryptor.DecryptString2(1584)
                                    Else
                                        strName10 = StringDecryptor.DecryptString2(1588)
                                        strPlanType10 = CStr(8)
                                    End If
                                    If strCode10 = "" And (intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strPlanType10) Then
                                        strCode10 = StringDecryptor.DecryptString2(1592)
                                        drwNewRate = dtbRates.NewRow
                                        drwNewRate(0) = strPlanType10
                                        drwNewRate(1) = strName10
                                        drwNewRate(2) = strCode10
                                        dtbRates.Rows.Add(drwNewRate)
                                    ElseIf intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strPlanType10 Then
                                        strCode10 = strCode10.Substring(0, 9) & StringDecryptor.DecryptString2(1596) & strCode10.Substring(10, strCode10.Length - strCode10.Substring(0, 10).Length)
                                        drwCurrentRate = dtbRates.Rows.Find(strPlanType10)
                                        drwCurrentRate(2) = strCode10
                                        dtbRates.AcceptChanges()
                                    End If

                                Case 11
                                    ' Asks getPlanTypeID with mintPlanTypeID_CRS, then uses the
                                    ' same fallback to 8 as positions 5 and 10.
                                    strPlanType11 = CStr(getPlanTypeID(mintPlanTypeID_CRS))
                                    If strPlanType11 > 0 Then
                                        strName11 = StringDecryptor.DecryptString2(1600)
                                    Else
                                        strName11 = StringDecryptor.DecryptString2(1604)
                                        strPlanType11 = CStr(8)
                                    End If
                                    If strCode11 = "" And (intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strPlanType11) Then
                                        strCode11 = StringDecryptor.DecryptString2(1608)
                                        drwNewRate = dtbRates.NewRow
                                        drwNewRate(0) = strPlanType11
                                        drwNewRate(1) = strName11
                                        drwNewRate(2) = strCode11
                                        dtbRates.Rows.Add(drwNewRate)
                                    ElseIf intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strPlanType11 Then
                                        strCode11 = strCode11.Substring(0, 10) & StringDecryptor.DecryptString2(1612) & strCode11.Substring(11, strCode11.Length - strCode11.Substring(0, 11).Length)
                                        drwCurrentRate = dtbRates.Rows.Find(strPlanType11)
                                        drwCurrentRate(2) = strCode10
                                        dtbRates.AcceptChanges()
                                    End If

                                Case 12
                                    strCrsName = StringDecryptor.DecryptString2(1616)
                                    strCrsPlanType = CStr(mintPlanTypeID_CRS)
                                    If strCrsCode = "" And (intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strCrsPlanType) Then
                                        strCrsCode = StringDecryptor.DecryptString2(1620)
                                        drwNewRate = dtbRates.NewRow
                                        drwNewRate(0) = strCrsPlanType
                                        drwNewRate(1) = strCrsName
                                        drwNewRate(2) = strCrsCode
                                        dtbRates.Rows.Add(drwNewRate)
                                    ElseIf intPlanTypeIdUpdate = 0 Or intPlanTypeIdUpdate = strCrsPlanType Then
                                        ' The first part keeps 11 characters
                                        ' and the tail starts at index 12. The code must be
                                        ' long enough for both Substring calls.
                                        strCrsCode = strCrsCode.Substring(0, 11) & StringDecryptor.DecryptString2(1624) & strCrsCode.Substring(12, strCrsCode.Length - strCrsCode.Substring(0, 12).Length)
                                        drwCurrentRate = dtbRates.Rows.Find(strCrsPlanType)
                                        drwCurrentRate(2) = strCrsCode
                                        dtbRates.AcceptChanges()
                                    End If

                                Case Else
                                    strRequestType = StringDecryptor.DecryptString2(1628)
                                    intPlanTypeID = 8
                            End Select
                        End If
                    Next
                End If

                ' Each row of dtbRates is one request stream. The plan type goes to the database
                ' calls, while the name and code go unchanged to saveRateRequest.
                For intCount = 0 To dtbRates.Rows.Count - 1
                    intPlanTypeID = CInt(dtbRates.Rows(intCount)(0))
                    strRequestType = CStr(dtbRates.Rows(intCount)(1))
                    strType = CStr(dtbRates.Rows(intCount)(2))

                    ' In a full run that is neither a sync nor limited to one plan type, the query
                    ' built around the plan type id must return a positive number through
                    ' GetIdValue and ParseDoubleValue. Otherwise the plan type is skipped. A sync
                    ' or a chosen plan type always bypasses this check.
                    If intPlanTypeIdUpdate = 0 And Not blnIsSyncroniseRate Then
                        strSQL = ""
                        strSQL = StringDecryptor.DecryptString2(1632) & CStr(intPlanTypeID) & StringDecryptor.DecryptString2(1636)
                        If Not ParseDoubleValue(GetIdValue(strSQL, gdbConn)) > 0 Then
                            Continue For
                        End If
                    End If

                    ' The code string picks the period type passed to getCutOffDate. A code
                    ' matching no Case, such as the merged code of positions 3, 4, 9 and 12,
                    ' gets 0 and not the previous row's value.
                    intPeriodType = 0
                    Select Case strType
                        Case StringDecryptor.DecryptString2(1640)
                            intPeriodType = 1
                        Case StringDecryptor.DecryptString2(1644)
                            intPeriodType = 2
                        Case StringDecryptor.DecryptString2(1648)
                            intPeriodType = 3
                        Case StringDecryptor.DecryptString2(1652)
                            intPeriodType = 4
                        Case StringDecryptor.DecryptString2(1656)
                            intPeriodType = 5
                        Case StringDecryptor.DecryptString2(1660)
                            intPeriodType = 6
                        Case StringDecryptor.DecryptString2(1664)
                            intPeriodType = 9
                        Case StringDecryptor.DecryptString2(1668)
                            intPeriodType = 10
                        Case StringDecryptor.DecryptString2(1672)
                            intPeriodType = mintPlanTypeID_CRS
                        Case StringDecryptor.DecryptString2(1676)
                            intPeriodType = 12
                    End Select

                    ' The cut-off depends on the period type and on an id read from the unit type
                    ' row. Val followed by CInt gives 0 for text that does not start with a
                    ' number.
                    dtCutOffDate = getCutOffDate(intPeriodType, CInt(Val(dtbUnitType.Rows(intArrayCounter)(StringDecryptor.DecryptString2(1680)))))
                    ' Date.MinValue means there is no cut-off, so the requested end stands.
                    ' Otherwise the earlier of dtToDate and the cut-off is used, compared as
                    ' convertDate text. Example: with dtToDate on June 30 and a cut-off of June
                    ' 10, requests end on June 10.
                    If dtCutOffDate = Date.MinValue Then
                        strToDate = mobjLocalization.convertDate(CStr(dtToDate), False, True, True)
                        dtRequestTo = dtToDate
                    ElseIf mobjLocalization.convertDate(CStr(dtToDate), False, True, True) <= mobjLocalization.convertDate(CStr(dtCutOffDate), False, True, True) Then
                        strToDate = mobjLocalization.convertDate(CStr(dtToDate), False, True, True)
                        dtRequestTo = dtToDate
                    Else
                        strToDate = mobjLocalization.convertDate(CStr(dtCutOffDate), False, True, True)
                        dtRequestTo = dtCutOffDate
                    End If

                    strFromDate = mobjLocalization.convertDate(CStr(dtFromDate), False, True, True)
                    ' Only a start within 364 days of gMaxDate is sent; a later start skips this
                    ' plan type. The end is then capped at gMaxDate's date plus 364. Example: with
                    ' gMaxDate on day D, D+10 to D+400 sends D+10 to D+364, and D+370 to D+400
                    ' sends nothing.
                    If strFromDate <= mobjLocalization.convertDate(CStr(gMaxDate.Date.AddDays(364)), False, True, True) Then
                        If strToDate > mobjLocalization.convertDate(CStr(gMaxDate.Date.AddDays(364)), False, True, True) Then
                            dtMaxDate = gMaxDate.Date
                            dtRequestTo = dtMaxDate.AddDays(364)
                            strToDate = mobjLocalization.convertDate(CStr(dtRequestTo), False, True, True)
                        End If

                        dtbUnitTypeRate = Nothing
                        drwRate = Nothing
                        ReDim aryRateColumns(0)
                        ' Rates are fetched once per plan type for the whole window and then
                        ' looked up day by day.
                        dtbUnitTypeRate = getUnitTypeRate(intPlanTypeID, CInt(Val(dtbUnitType.Rows(intArrayCounter)(StringDecryptor.DecryptString2(1684)))), strFromDate, strToDate)
                        ' The key lets the day loop Find a row by the date text that convertDate
                        ' produces.
                        aryRateColumns(0) = dtbUnitTypeRate.Columns(StringDecryptor.DecryptString2(1688))     'Setting primary key column
                        dtbUnitTypeRate.PrimaryKey = aryRateColumns

                        ' Walks every day from the start to dtRequestTo inclusive. Both branches
                        ' advance one day, so the loop always ends.
                        dtCurrentDate = dtFromDate
                        Do While dtCurrentDate <= dtRequestTo
                            ' With a non-empty filter, a day is sent only when the filter contains
                            ' its upper-case weekday name as a substring. Example: MONDAY,FRIDAY
                            ' sends only Mondays and Fridays.
                            If Not strDaysString.Contains(UCase(dtCurrentDate.DayOfWeek.ToString)) And strDaysString <> "" Then
                                dtCurrentDate = dtCurrentDate.AddDays(1)
                            Else
                                ' When Find returns Nothing, the request is still saved, with the
                                ' values held from the previous successful find.
                                drwRate = dtbUnitTypeRate.Rows.Find(mobjLocalization.convertDate(CStr(dtCurrentDate.Date), False, True, True))
                                If Not drwRate Is Nothing Then
                                    dblRate = CDbl(drwRate(StringDecryptor.DecryptString2(1692)))
                                    dblMinLOS = CDbl(drwRate(StringDecryptor.DecryptString2(1696)))
                                    dblMaxLOS = CDbl(drwRate(StringDecryptor.DecryptString2(1700)))
                                    intAllotment = CInt(drwRate(StringDecryptor.DecryptString2(1704)))
                                End If
                                drwRate = Nothing

                                ' One request is saved per selected day, with the date in
                                ' convertDate format and the CRS id of the current unit type.
                                saveRateRequest(mobjLocalization.convertDate(CStr(dtCurrentDate.Date), False, True, True), strRequestType, strType, strUnitTypeCRSId, dblRate, dblMinLOS, dblMaxLOS, intAllotment)

                                ''''To Update NEXT day '
                                dtCurrentDate = dtCurrentDate.AddDays(1)
                            End If
                        Loop
                    End If
                Next

                dtbRates = Nothing
            Next

        Catch ex As Exception
            ' Any exception, including a failed Substring or a failed cast, ends processing of all
            ' remaining plan types and unit types. It is reported with the text from
            ' GetExceptionText.
            Globals.displayError(StringDecryptor.DecryptString2(1708), GetExceptionText(ex), gdbConn)
        End Try

        ' Runs after the Try, whether or not the loop failed.
        dtbUnitType.Clear()
        dtbUnitType = Nothing
    End Sub
#End Region

End Class
