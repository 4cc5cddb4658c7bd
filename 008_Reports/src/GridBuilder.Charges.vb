' Writes one database record per rate-history row and picks a "current" rate for the caller,
' working from _historyTable and a grid whose rows line up with it by index. UpdateCheckoutCharges
' and SaveGridCharges follow the same path. Each runs one command keyed by _operatorName, then
' walks _historyTable and reads the grid row with the same index. For each row it calls
' DatabaseModule.CalculateRates to fill the price variables and runs a parameterised command built
' from both sources, handing back the chosen rate through ByRef arguments. LoadLabelMaps rebuilds
' three integer-keyed dictionaries from one reader. Failures in any method go to
' AppState.HandleError and are not rethrown.
Imports ComponentFactory.Krypton.Toolkit
Imports System.Data.SqlClient
Partial Public Class GridBuilder


    ''' <summary>
    ''' currentRate is the only result returned to the caller; each row otherwise produces a
    ''' database command. The grid must have at least as many rows as _historyTable and hold a rate
    ''' in column 1, minutes in column 7 and a Boolean in column 8. If _historyTable is empty the
    ''' loop never runs and currentRate keeps the value it came in with.
    ''' </summary>
    Public Sub UpdateCheckoutCharges(ByVal grid As KryptonDataGridView, ByRef currentRate As Double, ByVal rateMode As Integer, ByVal useAllRows As Boolean)


        Dim Command As SqlCommand = Nothing
        Dim peakPricePerMinute As Double = 0
        Dim offPeakPricePerMinute As Double = 0
        Dim offHourPricePerMinute As Double = 0
        Dim distanceBasedPrice As Double = 0
        Dim distancePrice As Double = 0
        Dim rowId As Integer = 0
        Dim QueryStr As String = ""
        ' The same as-of date is passed to CalculateRates for every row, so all rows are priced
        ' against the last business date rather than against their own period.
        Dim asOfDate As Date = AppState.LastBusinessDate
        Dim stoptimeTotalPrice As Double = 0

        Try
            Dim dtStartMonitoringTime As DateTime
            Dim strCurrentTime As DateTime
            ' Both branches build the time of day as text and convert it implicitly to a DateTime.
            ' Only the ShowParameters branch routes it through AppState.ApplyTimeOffset first, so
            ' the two branches can disagree by that offset.
            If AppSettings.ShowParameters Then
                dtStartMonitoringTime = Now.Date & Resources2.StringTable.GetString2(47992) & Format(Now, AppState.ShortTimePattern)
                dtStartMonitoringTime = AppState.ApplyTimeOffset(dtStartMonitoringTime)
                strCurrentTime = dtStartMonitoringTime.Hour & Resources2.StringTable.GetString2(47996) & dtStartMonitoringTime.Minute & Resources2.StringTable.GetString2(48000)

            Else

                strCurrentTime = Now.Hour & Resources2.StringTable.GetString2(48004) & Now.Minute & Resources2.StringTable.GetString2(48008)
            End If

            Dim dtCurrentDate As DateTime = AppState.LastBusinessDate & Resources2.StringTable.GetString2(48012) & strCurrentTime

            ' Joins the last business date with the current hour and minute into one string. The
            ' rate-selection tests below compare these strings as text, so their order follows the
            ' text that FormatDate and Format produce rather than DateTime ordering.
            Dim strCurrentDateTime As String = DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True) & Format(strCurrentTime.Hour, Resources2.StringTable.GetString2(48016)) & Format(strCurrentTime.Minute, Resources2.StringTable.GetString2(48020)) & Resources2.StringTable.GetString2(48024)


            ' My.Forms returns the form's default instance, so the out date and time are whatever
            ' that form currently shows, even if it is not open.
            Dim dtOutDate As Date = My.Forms.CheckOutFolioForm.dtpOutDate.Value
            Dim dtOutTime As DateTime = My.Forms.CheckOutFolioForm.dtpOutTime.Value

            Dim strOutDateTimes As String
            strOutDateTimes = DateFormatting.FormatDate(CStr(dtOutDate), False, True, True) & Format(dtOutTime.Hour, Resources2.StringTable.GetString2(48028)) & Format(dtOutTime.Minute, Resources2.StringTable.GetString2(48032)) & Resources2.StringTable.GetString2(48036)


            ' Runs once before the loop with only the operator name. Its outcome is not read back;
            ' the row id used afterwards comes from the separate QueryString call.
            Command = New SqlCommand
            With Command
                QueryStr = Resources2.StringTable.GetString2(48040)
                .CommandText = QueryStr
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text

                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(48044), Me._operatorName)

                .ExecuteNonQuery()
                .Parameters.Clear()
            End With
            ' A single rowId is fetched once and sent with every row's command, tying all rows of
            ' this run to the same value.
            rowId = DatabaseModule.QueryString(Resources2.StringTable.GetString2(48048))
            For index As Integer = 0 To Me._historyTable.Rows.Count - 1
                Dim stDate As DateTime = Me._historyTable.Rows(index)(Resources2.StringTable.GetString2(48052))
                Dim enDate As DateTime = Me._historyTable.Rows(index)(Resources2.StringTable.GetString2(48056))

                Dim strStDate As String = DateFormatting.FormatDate(CStr(stDate), False, True, True) & Format(stDate.Hour, Resources2.StringTable.GetString2(48060)) & Format(stDate.Minute, Resources2.StringTable.GetString2(48064)) & Resources2.StringTable.GetString2(48068)
                Dim strEnDate As String = DateFormatting.FormatDate(CStr(enDate), False, True, True) & Format(enDate.Hour, Resources2.StringTable.GetString2(48072)) & Format(enDate.Minute, Resources2.StringTable.GetString2(48076)) & Resources2.StringTable.GetString2(48080)


                If useAllRows Then
                    ' With useAllRows set, currentRate is overwritten on every pass, so after the
                    ' loop it holds column 1 of the last row.
                    currentRate = grid(1, index).Value
                Else

                    ' Row 0 seeds currentRate so the caller gets a value even when none of the
                    ' tests below match.
                    If index = 0 Then
                        currentRate = grid(1, index).Value
                    End If

                    ' The order of these tests matters. For a non-network site with the out time
                    ' at or before now, every pass takes the last row's rate. For a network site
                    ' with an earlier out time, each pass takes its own row, so the last row wins.
                    ' Otherwise only a row whose start–end text spans the current moment changes
                    ' the rate. For example, with rows covering 01–05 and 06–10 and the current
                    ' date on 07, the second row is chosen.
                    If AppState.IsNetworkSite = False And strOutDateTimes <= strCurrentDateTime Then
                        currentRate = grid(1, Me._historyTable.Rows.Count - 1).Value
                    ElseIf strOutDateTimes < strCurrentDateTime Then
                        currentRate = grid(1, index).Value
                    Else
                        If strCurrentDateTime >= strStDate And strCurrentDateTime <= strEnDate Then
                            currentRate = grid(1, index).Value
                        End If
                    End If

                End If
                ' Total minutes come from the grid, not from _historyTable, so user edits in
                ' column 7 reach the saved record.
                Dim totalMinutes As Double = grid(7, index).Value
                Dim numRatio As Integer = 1
                Dim rateFlag As Integer = 0


                ' numRatio is always 1 here, whereas SaveGridCharges passes a vehicle class id in
                ' this position. The price variables are declared outside the loop and sent as
                ' parameters right after this call.
                Call DatabaseModule.CalculateRates(rateMode, grid(1, index).Value, numRatio, peakPricePerMinute, offPeakPricePerMinute, offHourPricePerMinute, distanceBasedPrice, distancePrice, stoptimeTotalPrice, asOfDate, Me._groupId, Me._currentIndex, Me._offset, Me._hasTiers, Me._enabled, Me._amountTotals, Me._countsByKey, rateFlag)


                QueryStr = Resources2.StringTable.GetString2(48084)
                ' The one SqlCommand is reused for every row, so its parameters must be cleared
                ' before re-adding or the names would be duplicated.
                With Command
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = QueryStr
                    .Connection = AppState.DbConnection

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48088), rowId)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48092), DateFormatting.FormatDateRange(CDate(Me._historyTable.Rows(index)(Resources2.StringTable.GetString2(48096))), CDate(Me._historyTable.Rows(index)(Resources2.StringTable.GetString2(48100)))))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48104), DateFormatting.FormatDateRange(CDate(Me._historyTable.Rows(index)(Resources2.StringTable.GetString2(48108))), CDate(Me._historyTable.Rows(index)(Resources2.StringTable.GetString2(48112)))))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48116), Me._historyTable.Rows(index)(Resources2.StringTable.GetString2(48120)))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48124), grid(1, index).Value)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48128), peakPricePerMinute)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48132), offPeakPricePerMinute)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48136), offHourPricePerMinute)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48140), distanceBasedPrice)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48144), distancePrice)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48148), stoptimeTotalPrice)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48152), totalMinutes)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48156), Me._historyTable.Rows(index)(Resources2.StringTable.GetString2(48160)))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48164), Me._historyTable.Rows(index)(Resources2.StringTable.GetString2(48168)))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48172), Me._historyTable.Rows(index)(Resources2.StringTable.GetString2(48176)))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48180), Me._operatorName)
                    ' Converts the grid's Boolean column 8 to 1 or 0 for the database.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48184), IIf(grid(8, index).Value = True, 1, 0))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48188), Me._historyTable.Rows(index)(Resources2.StringTable.GetString2(48192)))

                    .ExecuteNonQuery()
                End With


                ' In rate mode 1 with the out time at or before now, this runs after the save and
                ' overrides any earlier choice with this row, so the last row processed decides.
                If rateMode = 1 And strOutDateTimes <= strCurrentDateTime Then
                    currentRate = grid(1, index).Value

                End If

            Next
        Catch ex As Exception
            ' A failure ends the loop at the failing row. Commands already executed for earlier
            ' rows are not undone by this method.
            AppState.HandleError(Me._errorPrefix & Resources2.StringTable.GetString2(48196), ex.Message, "")
        Finally
            ' Runs on success or failure so the shared command leaves no parameters behind.
            If Not IsNothing(Command) Then
                Command.Parameters.Clear()
                Command = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' The grid columns used here differ from UpdateCheckoutCharges: column 1 holds a rate code,
    ''' column 2 an amount, column 8 a numeric flag and column 9 a Boolean. rateCode, rateAmount and
    ''' rateId come back through ByRef, and the caller's rateCode decides whether row 0 seeds them.
    ''' </summary>
    Public Sub SaveGridCharges(ByVal agreementId As Long, ByVal grid As KryptonDataGridView, _
 ByRef isChanged As Boolean, ByRef rateCode As String, ByRef rateAmount As Double, ByVal rateMode As Integer, _
 ByRef rateId As Integer, ByVal remarks As String, ByVal vehicleClassId As Integer)

        Dim counter As Integer = 0
        Dim firstRateId As Integer = 0
        Dim QueryStr As String = ""

        Dim peakPricePerMinute As Double = 0
        Dim offPeakPricePerMinute As Double = 0
        Dim offHourPricePerMinute As Double = 0
        Dim distanceBasedPrice As Double = 0
        Dim distancePrice As Double = 0
        Dim stoptimeTotalPrice As Double = 0
        Dim flag As Double
        Dim ActualDropOffDate As Date = AppState.LastBusinessDate
        Dim Command As SqlCommand = Nothing
        Dim variables As Dictionary(Of String, String) = Nothing

        Try

            variables = New Dictionary(Of String, String)

            QueryStr = Resources2.StringTable.GetString2(48200)
            Command = New SqlCommand
            With Command
                .CommandText = QueryStr
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text

                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(48204), Me._operatorName)
                .ExecuteNonQuery()
            End With

            ' Row 0 is read before the loop, so an empty _historyTable raises an exception here
            ' that is handled by the Catch block, and nothing is saved.
            firstRateId = Me._historyTable.Rows(0)(Resources2.StringTable.GetString2(48208))

            For counter = 0 To Me._historyTable.Rows.Count - 1

                ' Rate modes 0 through 4 take part in rate selection; any other mode skips it but
                ' still saves every row.
                If rateMode = 0 Or rateMode = 1 Or rateMode = 4 Or rateMode = 2 Or rateMode = 3 Then


                    ' Seeding happens only on the first row and only when the caller passed an
                    ' empty rateCode, so a non-empty code from the caller is kept unless a later
                    ' branch replaces it.
                    If counter = 0 AndAlso rateCode = "" Then


                        rateCode = grid(1, counter).Value
                        rateAmount = grid(2, counter).Value
                        rateId = Me._historyTable.Rows(counter)(Resources2.StringTable.GetString2(48212))
                    End If

                    ' For a non-network site whose business date is on or before the last business
                    ' date, every pass picks the final row. The ElseIf is reached only on network
                    ' sites and then picks the current row, so the final row wins there too. The
                    ' last branch picks a row only when the drop-off date falls between that row's
                    ' two date columns, and takes the code from _historyTable instead of the grid.
                    If AppState.IsNetworkSite = False And Me._businessDate <= AppState.LastBusinessDate Then

                        rateCode = grid(1, Me._historyTable.Rows.Count - 1).Value
                        rateAmount = grid(2, Me._historyTable.Rows.Count - 1).Value
                        rateId = Me._historyTable.Rows(Me._historyTable.Rows.Count - 1)(Resources2.StringTable.GetString2(48216))
                    ElseIf Me._businessDate < AppState.LastBusinessDate Then

                        rateCode = grid(1, counter).Value
                        rateAmount = grid(2, counter).Value
                        rateId = Me._historyTable.Rows(counter)(Resources2.StringTable.GetString2(48220))


                    ElseIf CBool(ActualDropOffDate >= Me._historyTable.Rows(counter)(Resources2.StringTable.GetString2(48224)) And ActualDropOffDate <= Me._historyTable.Rows(counter)(Resources2.StringTable.GetString2(48228))) Then

                        rateCode = Me._historyTable.Rows(counter)(Resources2.StringTable.GetString2(48232))
                        rateAmount = grid(2, counter).Value
                        rateId = Me._historyTable.Rows(counter)(Resources2.StringTable.GetString2(48236))

                    End If

                End If
                ' flag is a Double read from grid column 8 and sent unchanged with the row.
                flag = grid(8, counter).Value

                QueryStr = Resources2.StringTable.GetString2(48240)
                variables.Clear()
                variables.Add(Resources2.StringTable.GetString2(48244), grid(1, counter).Value)
                ' vehicleClassId is replaced on each row by a scalar looked up with the row's grid
                ' code. The looked-up value is what CalculateRates receives, after an implicit
                ' conversion from the returned string.
                vehicleClassId = DatabaseModule.ExecuteScalarString(QueryStr, variables)

                Dim rateFlag As Integer = 0
                ' Unlike UpdateCheckoutCharges, pricing here uses the amount in grid column 2 and
                ' the drop-off date, which is fixed at the last business date.
                Call DatabaseModule.CalculateRates(rateMode, grid(2, counter).Value, vehicleClassId, peakPricePerMinute, offPeakPricePerMinute, offHourPricePerMinute, distanceBasedPrice, distancePrice, stoptimeTotalPrice, ActualDropOffDate, Me._groupId, Me._currentIndex, Me._offset, Me._hasTiers, Me._enabled, Me._amountTotals, Me._countsByKey, _
                    rateFlag)

                QueryStr = Resources2.StringTable.GetString2(48248)
                With Command
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = QueryStr
                    .Connection = AppState.DbConnection

                    ' The first parameter is always -1 for every row.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48252), -1)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48256), agreementId)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48260), DateFormatting.FormatDate(CStr(Me._historyTable.Rows(counter)(Resources2.StringTable.GetString2(48264))), False, True, True))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48268), DateFormatting.FormatDate(CStr(Me._historyTable.Rows(counter)(Resources2.StringTable.GetString2(48272))), False, True, True))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48276), Me._historyTable.Rows(counter)(Resources2.StringTable.GetString2(48280)))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48284), grid(2, counter).Value)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48288), peakPricePerMinute)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48292), offPeakPricePerMinute)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48296), offHourPricePerMinute)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48300), distanceBasedPrice)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48304), distancePrice)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48308), stoptimeTotalPrice)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48312), flag)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48316), Me._historyTable.Rows(counter)(Resources2.StringTable.GetString2(48320)))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48324), Me._historyTable.Rows(counter)(Resources2.StringTable.GetString2(48328)))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48332), Me._historyTable.Rows(counter)(Resources2.StringTable.GetString2(48336)))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48340), Me._historyTable.Rows(counter)(Resources2.StringTable.GetString2(48344)))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48348), Me._hasTiers)
                    ' A history column whose text matches DBNull's text is sent as DBNull;
                    ' otherwise the column value is passed as is. IIf evaluates both branches
                    ' before choosing.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48352), IIf(Me._historyTable.Rows(counter)(Resources2.StringTable.GetString2(48356)).ToString() = DBNull.Value.ToString(), DBNull.Value, Me._historyTable.Rows(counter)(Resources2.StringTable.GetString2(48360))))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48364), IIf(Me._historyTable.Rows(counter)(Resources2.StringTable.GetString2(48368)).ToString() = DBNull.Value.ToString(), DBNull.Value, Me._historyTable.Rows(counter)(Resources2.StringTable.GetString2(48372))))

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48376), remarks)
                    ' The Boolean in grid column 9 is sent as 1 or 0.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48380), IIf(grid(9, counter).Value = True, 1, 0))

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48384), Me._historyTable.Rows(counter)(Resources2.StringTable.GetString2(48388)))

                    .ExecuteNonQuery()

                End With
                ' The business date is compared as formatted text with AppState.CancellationDate.
                ' In rate mode 1, each row that passes resets rateAmount, so the last row decides.
                If rateMode = 1 And DateFormatting.FormatDate(CStr(Me._businessDate), False, True, True) <= AppState.CancellationDate Then
                    rateAmount = grid(2, counter).Value
                End If


            Next

        Catch ex As Exception
            AppState.HandleError(Me._errorPrefix & Resources2.StringTable.GetString2(48392), ex.Message, "")
        Finally
            If Not IsNothing(Command) Then
                Command.Parameters.Clear()
                Command = Nothing
            End If
            ' Dropping the dictionary reference here does not change any command already run.
            If Not IsNothing(variables) Then
                variables = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The three dictionaries are rebuilt from scratch on every call. New instances replace the old
    ''' ones, so code still holding the previous dictionaries keeps the old content.
    ''' </summary>
    Public Sub LoadLabelMaps(ByVal fromDate As Date, ByVal toDate As Date, ByVal mode As Integer)

        Dim Command As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim QueryStr As String

        Try
            Me._codeLabels = New Dictionary(Of Integer, String)
            Me._codeLabels.Clear()
            Me._nameLabels = New Dictionary(Of Integer, String)
            Me._nameLabels.Clear()

            Me._adjustmentRates = New Dictionary(Of Integer, String)
            Me._adjustmentRates.Clear()

            ' When both dates format to the same text, toDate is moved one day later.
            If DateFormatting.FormatDate(CStr(fromDate), False, True, True) = DateFormatting.FormatDate(CStr(toDate), False, True, True) Then
                toDate = DateAdd(DateInterval.Day, 1, toDate)
            End If

            ' The query text and its first parameter depend on the same test. If fromDate is on or
            ' before AppState.ReferenceDate, one query runs with fromDate; otherwise the other
            ' query runs with the reference date itself. For example, with reference date 10 and
            ' fromDate 12, the second query receives 10, not 12.
            If DateFormatting.FormatDate(CStr(fromDate), False, True, True) <= DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                QueryStr = Resources2.StringTable.GetString2(48396)
            Else
                QueryStr = Resources2.StringTable.GetString2(48400)
            End If

            Command = New SqlCommand
            With Command
                .CommandText = QueryStr
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()

                If DateFormatting.FormatDate(CStr(fromDate), False, True, True) <= DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48404), DateFormatting.FormatDate(CStr(fromDate), False, True, True))
                Else
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(48408), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                End If

                ' The upper bound is always the day after the reference date, whatever toDate
                ' holds.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(48412), DateFormatting.FormatDate(CStr(AppState.ReferenceDate.AddDays(1)), False, True, True))
                Reader = .ExecuteReader
                If Reader.HasRows Then
                    Do While Reader.Read

                        ' Dictionary.Add throws on a repeated key, so a duplicate value in any key
                        ' column stops the read. That leaves the dictionaries partly filled and
                        ' reports the error through the Catch block.
                        Me._codeLabels.Add(Reader(Resources2.StringTable.GetString2(48416)), Reader(Resources2.StringTable.GetString2(48420)))
                        Me._nameLabels.Add(Reader(Resources2.StringTable.GetString2(48424)), Reader(Resources2.StringTable.GetString2(48428)))

                        Me._adjustmentRates.Add(Reader(Resources2.StringTable.GetString2(48432)), Reader(Resources2.StringTable.GetString2(48436)))
                    Loop 'Reader
                End If 'HasRows
            End With
        Catch ex As Exception
            AppState.HandleError(Me._errorPrefix & Resources2.StringTable.GetString2(48440), ex.Message, "")

        Finally


            ' The reader is closed even after an error, because an open SqlDataReader blocks other
            ' commands on the shared connection.
            If Not IsNothing(Reader) Then
                If Not Reader.IsClosed Then Reader.Close()
                Reader = Nothing
            End If

            Command = Nothing
        End Try
    End Sub

End Class
