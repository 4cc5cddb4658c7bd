' Loads, prices and updates records through the shared AppState.DbConnection, with every SQL text
' and column name taken from Resources2.StringTable by number. LoadCheckInInfo4 fills a
' caller-supplied dictionary of 218 string slots from one parameterised query. CalculateTotal
' prices one date from a rate row and scales five charges by AppState.ColumnWidths. The remaining
' methods build SQL strings and run them through DatabaseModule, some only after an existence
' check and some as a fixed sequence. Each method catches its own exceptions and reports them, so
' failures reach callers only as reports and partial results.
Imports System.Data.SqlClient
Imports zaldetiaMessageBox
Partial Public Class CheckInInfoLoader

    ''' <summary>
    ''' Always leaves keys 0 to 217 present, so readers never get a missing key for those slots.
    ''' Each row returned overwrites the same fixed set of keys, so with several rows the last one
    ''' wins, and with no rows every slot stays "". Because the dictionary holds strings, numeric
    ''' assignments are converted: -1 is stored as "-1" and CStr(False) as "False".
    ''' </summary>
    Public Sub LoadCheckInInfo4(ByVal pintID As Integer, ByVal mdicChkInInfo As Dictionary(Of Integer, String))

        ' Clearing first lets the same dictionary be reused, since Add throws on a key that
        ' already exists.
        mdicChkInInfo.Clear()
        ' 0 To 217 is inclusive, giving 218 slots. Keys the row loop does not set keep this ""
        ' value.
        For intCtr1 As Integer = 0 To 217
            mdicChkInInfo.Add(intCtr1, "")
        Next intCtr1

        Dim strSQL As String = ""

        Dim cmdQS1 As SqlCommand = Nothing
        Dim drQS1 As SqlDataReader = Nothing
        Try
            strSQL = Resources2.StringTable.GetString2(99252)
            cmdQS1 = New SqlCommand
            With cmdQS1
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                ' pintID is the only value bound as a parameter. The text and the parameter name
                ' both come from the string table, so they must stay in step.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(99256), pintID)

                drQS1 = .ExecuteReader
                Do While drQS1.Read
                    With mdicChkInInfo
                        .Item(90) = drQS1.Item(Resources2.StringTable.GetString2(99260))
                        .Item(2) = -1
                        .Item(91) = -1
                        .Item(135) = -1
                        .Item(93) = -1
                        .Item(145) = -1
                        .Item(95) = -1
                        ' A NULL column becomes "", otherwise the value is converted to a string.
                        ' The null test and the read each take their column name from a separate
                        ' string-table entry.
                        .Item(148) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99264))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99268)))
                        .Item(96) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99272))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99276)))
                        .Item(97) = ""
                        .Item(98) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99280))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99284)))
                        .Item(99) = ""
                        .Item(100) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99288))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99292)))
                        .Item(153) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99296))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99300)))
                        .Item(102) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99304))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99308)))
                        .Item(103) = 0
                        .Item(104) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99312))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99316)))
                        .Item(105) = 0
                        .Item(106) = 0
                        .Item(107) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99320))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99324)))
                        .Item(108) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99328))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99332)))
                        .Item(109) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99336))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99340)))
                        .Item(110) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99344))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99348)))
                        .Item(157) = CStr(False)
                        .Item(158) = ""
                        .Item(156) = Resources2.StringTable.GetString2(99352)
                        .Item(111) = ""
                        .Item(112) = ""
                        .Item(113) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99356))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99360)))
                        ' This column is compared to True with no DBNull test; true stores "0",
                        ' anything else stores "1".
                        .Item(115) = IIf(drQS1.Item(Resources2.StringTable.GetString2(99364)) = True, 0, 1)
                        .Item(116) = 0
                        .Item(117) = 0
                        .Item(120) = ""
                        .Item(121) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99368))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99372)))
                        .Item(122) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99376))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99380)))
                        .Item(123) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99384))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99388)))
                        .Item(124) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99392))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99396)))
                        .Item(129) = ""
                        .Item(149) = ""
                        .Item(138) = ""
                        .Item(142) = 1
                        .Item(146) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99400))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99404)))
                        .Item(154) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99408))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99412)))
                        .Item(155) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99416))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99420)))
                        .Item(180) = 0
                        .Item(118) = ""
                        .Item(119) = ""
                        .Item(182) = 0
                        .Item(184) = ""
                        .Item(185) = ""
                        .Item(183) = ""
                        .Item(181) = 0
                        .Item(186) = ""
                        .Item(187) = ""
                        .Item(189) = 0
                        .Item(190) = 0
                        .Item(191) = 0
                        .Item(192) = ""
                        .Item(193) = ""
                        .Item(194) = ""
                        .Item(195) = 0
                        ' With ShowParameters set, the current time is rebuilt as text in
                        ' AppState.DateFormat and ShortTimePattern, converted back to a DateTime
                        ' and then shifted by AppState.ApplyTimeOffset. Otherwise the plain
                        ' current time string is formatted directly.
                        If AppSettings.ShowParameters = True Then
                            Dim dtmEntryDate As DateTime = Format(Now, AppState.DateFormat) & Resources2.StringTable.GetString2(99424) & Format(Now, AppState.ShortTimePattern)
                            dtmEntryDate = AppState.ApplyTimeOffset(dtmEntryDate)
                            .Item(196) = DateFormatting.FormatTime(dtmEntryDate, False)
                        Else
                            .Item(196) = DateFormatting.FormatTime(DateTime.Now.ToString, False)
                        End If
                        .Item(197) = ""
                        .Item(198) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99428))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99432)))
                        .Item(209) = 0
                        .Item(201) = IIf(IsDBNull(drQS1.Item(Resources2.StringTable.GetString2(99436))) = True, "", drQS1.Item(Resources2.StringTable.GetString2(99440)))
                    End With
                Loop
            End With

        Catch ex As Exception
            ' Slots already filled before the error keep their values. Slots not reached keep "".
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(99444), ex.ToString(), "")

        Finally
            ' The reader is closed only if still open. The shared connection is not closed here,
            ' so later calls can reuse it.
            If Not drQS1 Is Nothing AndAlso Not drQS1.IsClosed Then drQS1.Close()
            If Not cmdQS1 Is Nothing Then
                cmdQS1.Parameters.Clear()
                cmdQS1 = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns 0 at once unless at least one of AdultCount, _branchId or ChildCount is positive.
    ''' Only the first row of the rate query is used. Its base value dblSBPValue is taken as is,
    ''' while each of the five other values is multiplied by its AppState.ColumnWidths entry. The
    ''' sum is also kept in _averageValue. Any exception returns 0 and leaves _averageValue
    ''' unchanged.
    ''' </summary>
    Public Function CalculateTotal(ByVal pstrLocationID As String, ByVal parrItemList As Integer(), ByVal pdtmDate As Date) As Double

        If AdultCount <= 0 And _branchId <= 0 And ChildCount <= 0 Then Return 0

        Dim strSQL As String = ""
        Dim strItemList As String = ""

        Dim cmdQS As SqlCommand = Nothing
        Dim drQS As SqlDataReader = Nothing
        Try
            Dim dblSBPValue As Double = 0
            Dim dblFCPCost As Double = 0
            Dim dblCCPCost As Double = 0
            Dim dblFSPCost As Double = 0
            Dim dblPPICost As Double = 0
            Dim dblItemCost As Double = 0
            Dim dblFCPValue As Double
            Dim dblCCPValue As Double
            Dim dblFSPValue As Double
            Dim dblPPIValue As Double
            Dim dblItemValue As Double

            ' A missing or zero location becomes 1. A non-numeric string would make the comparison
            ' with 0 throw, and the Catch then returns 0.
            If IsNothing(pstrLocationID) Then
                pstrLocationID = 1
            Else
                If pstrLocationID = 0 Then pstrLocationID = 1
            End If
            Call ComputeRoundedAmount(pstrLocationID)
            Dim strLIC As String = Resources2.StringTable.GetString2(99448)

            ' AdultCount takes precedence: the child/branch query is used only when there are no
            ' adults. The early return above guarantees one of these branches sets strSQL. Adult
            ' and child counts and the location are concatenated into the text; only the date is a
            ' parameter.
            If AdultCount > 0 Then
                strSQL = Resources2.StringTable.GetString2(99452) & strLIC & Resources2.StringTable.GetString2(99456) & AdultCount & Resources2.StringTable.GetString2(99460) & pstrLocationID & Resources2.StringTable.GetString2(99464)
            ElseIf _branchId > 0 Or ChildCount > 0 Then
                strSQL = Resources2.StringTable.GetString2(99468) & strLIC & Resources2.StringTable.GetString2(99472) & pstrLocationID & Resources2.StringTable.GetString2(99476) & ChildCount & Resources2.StringTable.GetString2(99480)
            End If

            cmdQS = New SqlCommand
            With cmdQS
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(99484), DateFormatting.FormatDate(pdtmDate, False, True, True))

                drQS = .ExecuteReader
                ' With no rows, all six values stay 0, so the total becomes 0 unless later
                ' adjustments change them.
                If drQS.HasRows = True Then
                    drQS.Read()
                    dblSBPValue = drQS.Item(Resources2.StringTable.GetString2(99488))
                    dblFCPValue = drQS.Item(Resources2.StringTable.GetString2(99492))
                    dblCCPValue = drQS.Item(Resources2.StringTable.GetString2(99496))
                    dblFSPValue = drQS.Item(Resources2.StringTable.GetString2(99500))
                    dblPPIValue = drQS.Item(Resources2.StringTable.GetString2(99504))
                    dblItemValue = drQS.Item(Resources2.StringTable.GetString2(99508))
                End If

                ' The reader is closed as soon as the first row is read. The Finally block tests
                ' IsClosed, so it is not closed twice.
                drQS.Close()

                ' The six values are passed to SalesHelpers.ApplyRateAdjustments together with
                ' StayLength, _rateTable and _countTable. This happens only when _isActive and
                ' IsMemberRate are both true.
                If _isActive = True And IsMemberRate = True Then
                    Call SalesHelpers.ApplyRateAdjustments(StayLength, pdtmDate, _rateTable, _countTable, dblSBPValue, dblFCPValue, dblCCPValue, dblFSPValue, dblPPIValue, dblItemValue)
                End If

                ' A multiplier of zero or less leaves that cost at 0 rather than producing a
                ' negative or zero product.
                If AppState.ColumnWidths(0) > 0 Then
                    dblFCPCost = AppState.ColumnWidths(0) * dblFCPValue
                End If
                If AppState.ColumnWidths(1) > 0 Then
                    dblCCPCost = AppState.ColumnWidths(1) * dblCCPValue
                End If

                If AppState.ColumnWidths(2) > 0 Then
                    dblFSPCost = AppState.ColumnWidths(2) * dblFSPValue
                End If

                If AppState.ColumnWidths(3) > 0 Then
                    dblPPICost = AppState.ColumnWidths(3) * dblPPIValue
                End If

                If AppState.ColumnWidths(4) > 0 Then
                    dblItemCost = AppState.ColumnWidths(4) * dblItemValue
                End If
            End With
            ' For example, SBP 100, FCP 20 with ColumnWidths(0)=2 and CCP 15 with
            ' ColumnWidths(1)=0, with the rest 0, gives 100 + 40 + 0 = 140.
            _averageValue = dblSBPValue + dblFCPCost + dblCCPCost + dblFSPCost + dblPPICost + dblItemCost
            CalculateTotal = _averageValue
        Catch ex As Exception

            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(99512), ex.ToString(), strSQL)
            Return 0
        Finally
            If Not drQS Is Nothing AndAlso Not drQS.IsClosed Then drQS.Close()
            If Not cmdQS Is Nothing Then
                cmdQS.Parameters.Clear()
                cmdQS = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Single quotes in the form id are doubled so it can sit inside a quoted SQL literal. The
    ''' report id is inserted as a number. WordOpener is set on TapeChartForm before the command
    ''' runs, so it stays set even if the command fails.
    ''' </summary>
    Public Sub FlagAndQueue(ByVal pstrSampleFormID As String, ByVal pintActivityReportID As Integer)

        Dim strSQL As String = ""
        Try
            strSQL = Resources2.StringTable.GetString2(99516) & pintActivityReportID & Resources2.StringTable.GetString2(99520) & Replace(pstrSampleFormID, "'", "''") & Resources2.StringTable.GetString2(99524)
            My.Forms.TapeChartForm.WordOpener = True
            DatabaseModule.ExecuteCommand(strSQL)

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(99528), ex.ToString(), "")

        End Try

    End Sub

    ''' <summary>
    ''' Types 1, 2 and 3 each pair a check query with a write command, both built around
    ''' pintActivityID. The write runs only when its check returns no rows. Any other type does
    ''' nothing.
    ''' </summary>
    Public Sub CheckPeriodRule(ByVal pintType As Integer, ByVal pintActivityID As Integer)

        Dim strSQL As String = ""
        Try
            If pintType = 1 Then
                strSQL = Resources2.StringTable.GetString2(99532) & pintActivityID & Resources2.StringTable.GetString2(99536)

                If DatabaseModule.QueryHasRows(strSQL) = False Then
                    strSQL = Resources2.StringTable.GetString2(99540) & pintActivityID & Resources2.StringTable.GetString2(99544)

                    DatabaseModule.ExecuteCommand(strSQL)
                End If
            ElseIf pintType = 2 Then
                strSQL = Resources2.StringTable.GetString2(99548) & pintActivityID & Resources2.StringTable.GetString2(99552)

                If DatabaseModule.QueryHasRows(strSQL) = False Then
                    strSQL = Resources2.StringTable.GetString2(99556) & pintActivityID & Resources2.StringTable.GetString2(99560)

                    DatabaseModule.ExecuteCommand(strSQL)
                End If
            ElseIf pintType = 3 Then
                strSQL = Resources2.StringTable.GetString2(99564) & pintActivityID & Resources2.StringTable.GetString2(99568)

                If DatabaseModule.QueryHasRows(strSQL) = False Then
                    strSQL = Resources2.StringTable.GetString2(99572) & pintActivityID & Resources2.StringTable.GetString2(99576)

                    DatabaseModule.ExecuteCommand(strSQL)
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(99580), ex.ToString(), "")

        End Try

    End Sub

    ''' <summary>
    ''' pintServicesID wins over pintSampleID: a positive services id selects type 3, otherwise a
    ''' positive sample id selects type 2. If neither is positive, nothing runs. Both paths make the
    ''' same five calls in the same order. For example, ("F1", 5, 9) gives type 3, logs with id 9
    ''' and passes 5 to SyncItems.
    ''' </summary>
    Public Sub ProcessRecords(ByVal pstrSampleFormID As String, Optional ByVal pintSampleID As Integer = 0, Optional ByVal pintServicesID As Integer = 0)

        Dim intSampleTypeID As Integer = 0
        Try
            If pintServicesID > 0 Then
                intSampleTypeID = 3

                ' The save, notice, log, sync and status-log order is the same on both paths. An
                ' exception in any step skips the remaining steps.
                Call SaveRecord(pstrSampleFormID)
                Call SendNotice(pstrSampleFormID)
                Call WriteLogEntry(intSampleTypeID, pintServicesID, pstrSampleFormID)
                Call SyncItems(pintSampleID, pstrSampleFormID, intSampleTypeID)
                Call WriteStatusLog(intSampleTypeID, pintServicesID, pstrSampleFormID)

            ElseIf pintSampleID > 0 Then
                intSampleTypeID = 2
                Call SaveRecord(pstrSampleFormID)
                Call SendNotice(pstrSampleFormID)
                Call WriteLogEntry(intSampleTypeID, pintSampleID, pstrSampleFormID)
                Call SyncItems(pintSampleID, pstrSampleFormID, intSampleTypeID)
                Call WriteStatusLog(intSampleTypeID, pintSampleID, pstrSampleFormID)
            End If

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(99584), ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' The message box blocks until the user clicks OK, and only then is the command run. _details
    ''' is cleared in Finally, so it is reset whether or not the command succeeds.
    ''' </summary>
    Public Sub ShowWarningAndQueue(ByVal pstrSampleFormID As String, ByVal pintType As Integer)

        Try
            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(99588), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' pintType is inserted as a number and the form id has its quotes doubled.
            Dim strSQL As String = Resources2.StringTable.GetString2(99592) & pintType & Resources2.StringTable.GetString2(99596) & Replace(pstrSampleFormID, "'", "''") & Resources2.StringTable.GetString2(99600)
            DatabaseModule.ExecuteCommand(strSQL)

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(99604), ex.ToString(), "")
        Finally
            Me._details = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reads one row for pintOldRank giving intSBPID and a start and end date. Five commands run
    ''' only when pintNewRank differs from that intSBPID. If no row exists, the method exits and the
    ''' Finally block still closes the reader. The commands run one at a time, so an exception skips
    ''' the rest. Errors are shown in a message box instead of going to AppState.HandleError, and
    ''' the SQL text is not reported.
    ''' </summary>
    Public Sub SyncDateRange(ByVal pintNewRank As Integer, ByVal pintOldRank As Integer, ByVal pstrDate As String)

        Dim strSQL As String = ""
        Dim cmdQS As SqlCommand = Nothing
        Dim drQS As SqlDataReader = Nothing
        Try
            Dim intSBPID As Integer
            Dim dtmNewStartDate As Date
            Dim dtmNewEndDate As Date

            ' The rank is concatenated into the text; no parameters are used in this method.
            strSQL = Resources2.StringTable.GetString2(99608) & pintOldRank & Resources2.StringTable.GetString2(99612)

            cmdQS = New SqlCommand
            With cmdQS
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                drQS = .ExecuteReader
            End With
            If drQS.HasRows = True Then
                drQS.Read()
                intSBPID = drQS.Item(Resources2.StringTable.GetString2(99616))
                dtmNewStartDate = drQS.Item(Resources2.StringTable.GetString2(99620))
                dtmNewEndDate = drQS.Item(Resources2.StringTable.GetString2(99624))
            Else
                Exit Sub
            End If
            drQS.Close()

            ' Equal ranks mean there is nothing to change, so no command runs.
            If pintNewRank <> intSBPID Then
                ' The literal numbers 1 and 7 are concatenated into the SQL text exactly as
                ' written.
                strSQL = Resources2.StringTable.GetString2(99628) & 1 & Resources2.StringTable.GetString2(99632) & intSBPID & Resources2.StringTable.GetString2(99636) & 7 & Resources2.StringTable.GetString2(99640) & pintOldRank
                DatabaseModule.ExecuteCommand(strSQL)

                ' The end date is moved back one day before formatting, so an end date on the 10th
                ' is written as the 9th. The start date is written unchanged.
                strSQL = Resources2.StringTable.GetString2(99644) & 7 & Resources2.StringTable.GetString2(99648) & pintOldRank & Resources2.StringTable.GetString2(99652) & pintNewRank & Resources2.StringTable.GetString2(99656) & DateFormatting.FormatDate(dtmNewStartDate, False, True, True) & Resources2.StringTable.GetString2(99660) & DateFormatting.FormatDate(dtmNewEndDate.AddDays(-1), False, True, True) & Resources2.StringTable.GetString2(99664) & 1 & Resources2.StringTable.GetString2(99668) & 5 & Resources2.StringTable.GetString2(99672) & 7 & Resources2.StringTable.GetString2(99676)
                DatabaseModule.ExecuteCommand(strSQL)

                strSQL = Resources2.StringTable.GetString2(99680) & pintNewRank & Resources2.StringTable.GetString2(99684) & pintOldRank
                DatabaseModule.ExecuteCommand(strSQL)

                strSQL = Resources2.StringTable.GetString2(99688) & pintOldRank
                DatabaseModule.ExecuteCommand(strSQL)

                ' pstrDate has its single quotes doubled before it is placed in a quoted literal.
                strSQL = Resources2.StringTable.GetString2(99692) & pintOldRank & Resources2.StringTable.GetString2(99696) & Replace(pstrDate, "'", "''") & Resources2.StringTable.GetString2(99700)
                DatabaseModule.ExecuteCommand(strSQL)
            End If

        Catch ex As Exception
            zaldetiaMsgBox.Show(_logPrefix & Resources2.StringTable.GetString2(99704), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Finally
            If Not drQS Is Nothing AndAlso Not drQS.IsClosed Then drQS.Close()
            If Not cmdQS Is Nothing Then
                cmdQS.Parameters.Clear()
                cmdQS = Nothing
            End If
        End Try
    End Sub

End Class
