' Records a rate quote for one reservation and runs follow-up processing once it is stored.
' RecordQuote first fills six amounts through DatabaseModule.CalculateRates, using guest counts,
' stay length and rate tables held on the class. It then takes a daily or an hourly path, which
' mirror each other. Each path works out a date or time key, looks up an existing rate key for the
' reservation, and picks one of three statements from the string table. That statement's
' parameters come from the BaseRates, TaxRates, FeeRates and NetRates lookups for that key, and it
' is executed before RunPostProcessing is called.
Partial Public Class CheckInInfoLoader

#Region "Private Variables"
#End Region

    ''' <summary>
    ''' The rate values written for each branch come from the per-key lookups, not from rateAmount,
    ''' which is used only by CalculateRates. Any failure is logged through AppState.HandleError
    ''' instead of being raised, so callers cannot tell whether a quote was stored.
    ''' </summary>
    Public Sub RecordQuote(ByVal reservationId As String, ByVal rateAmount As Double, ByVal rateType As Integer, ByVal checkOutDate As Date, ByVal checkOutTime As Date, ByVal isHourly As Boolean, ByVal checkInDate As Date, ByVal checkInTime As Date, ByVal usePeriodStart As Boolean, ByVal quantity As Integer, ByVal percentage As Double)
        ' Assigning Nothing to a Double gives 0, so each amount starts at zero. The amounts go to
        ' CalculateRates below and are then bound as the first six parameters of whichever
        ' statement is chosen.
        Dim amount2 As Double = Nothing
        Dim percentAmount As Double
        Dim amount1 As Double = Nothing
        Dim amount4 As Double = Nothing
        Dim amount5 As Double = Nothing
        Dim amount6 As Double = Nothing
        Dim baseRate As Double
        Dim amount3 As Double = Nothing
        ' Declared outside the Try so that the Finally block can release it on every exit path,
        ' including Exit Sub and exceptions.
        Dim parameters As Dictionary(Of String, String) = Nothing
        Dim stayDate As String
        Dim sql As String = ""
        ' Holds the key returned by the lookup query. An empty string means the lookup found
        ' nothing, which the code tests right after each lookup.
        Dim rateKey As String = ""
        baseRate = 0
        Try
            parameters = New Dictionary(Of String, String)

            ' Besides the arguments, this call passes class state: AdultCount, ChildCount,
            ' StayLength, _isActive, IsMemberRate, _rateTable and _countTable. That state must be
            ' loaded before RecordQuote is called.
            DatabaseModule.CalculateRates(rateType, rateAmount, quantity, amount1, amount2, amount3, amount4, amount5, amount6, checkInDate, AdultCount, ChildCount, StayLength, _isActive, IsMemberRate, _rateTable, _countTable, 0)
            ' Daily rates are keyed by a formatted date; hourly rates are keyed by a date plus a
            ' formatted hour.
            If Not isHourly Then
                ' The stay date is clamped into the stay relative to the reference date. With a
                ' reference date of the 10th, a check-in on the 12th gives the 12th. A stay from
                ' the 5th to the 9th gives the 8th, its last night. A stay from the 5th to the
                ' 15th gives the 10th.
                If checkInDate.Date >= AppState.ReferenceDate.Date Then
                    stayDate = DateFormatting.FormatDate(checkInDate, False, True, True)
                ElseIf checkOutDate.Date <= AppState.ReferenceDate.Date Then
                    stayDate = DateFormatting.FormatDate(checkOutDate.AddDays(-1), False, True, True)
                Else
                    stayDate = DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)
                End If

                ' VB's Or does not short-circuit, so the form's check-in picker is read even when
                ' rateType alone is 0, 1, 4 or 5. When no part of the condition holds, the quote
                ' is written against PeriodEnd without a lookup.
                If My.Forms.ReservationForm.dtpInDate.Value = AppState.LastBusinessDate Or rateType = 0 Or rateType = 1 Or rateType = 4 Or rateType = 5 Then
                    sql = ResourceStrings.StringTable.GetString2(97220)
                    parameters.Clear()
                    parameters.Add(ResourceStrings.StringTable.GetString2(97224), stayDate)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97228), reservationId)

                    rateKey = DatabaseModule.ExecuteScalarString(sql, parameters)
                    ' On a non-network site an empty key ends the method with nothing written and
                    ' no post-processing. On a network site it falls through to the PeriodStart
                    ' branch below.
                    If Not AppState.IsNetworkSite And rateKey = "" Then Exit Sub
                    If rateKey = "" Then
                        ' The percentage is applied to the PeriodStart base rate. For example, 10
                        ' percent of 200 gives 20.
                        percentAmount = percentage * BaseRates(DateFormatting.FormatDate(PeriodStart, False, True, True)) / 100
                        sql = ResourceStrings.StringTable.GetString2(97232)
                        parameters.Clear()
                        parameters.Add(ResourceStrings.StringTable.GetString2(97236), amount1)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97240), amount2)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97244), amount3)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97248), amount4)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97252), amount5)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97256), amount6)
                        ' The base, tax and fee values are all read with the same PeriodStart date
                        ' text, so the key format used here must match the one used wherever these
                        ' lookups are filled.
                        parameters.Add(ResourceStrings.StringTable.GetString2(97260), BaseRates(DateFormatting.FormatDate(PeriodStart, False, True, True)))
                        parameters.Add(ResourceStrings.StringTable.GetString2(97264), TaxRates(DateFormatting.FormatDate(PeriodStart, False, True, True)))
                        parameters.Add(ResourceStrings.StringTable.GetString2(97268), FeeRates(DateFormatting.FormatDate(PeriodStart, False, True, True)))
                        parameters.Add(ResourceStrings.StringTable.GetString2(97272), percentAmount)
                        ' The total is the percentage amount plus tax plus fee. Continuing the
                        ' example, 20 + 5 + 3 = 28.
                        parameters.Add(ResourceStrings.StringTable.GetString2(97276), percentAmount + TaxRates(DateFormatting.FormatDate(PeriodStart, False, True, True)) + FeeRates(DateFormatting.FormatDate(PeriodStart, False, True, True)))
                        parameters.Add(ResourceStrings.StringTable.GetString2(97280), reservationId)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97284), DateFormatting.FormatDate(PeriodStart, False, True, True))
                    Else
                        ' A key was found, so the stored rates for that key are used directly. The
                        ' net rate takes the place of the percentage amount used in the other
                        ' branches.
                        sql = ResourceStrings.StringTable.GetString2(97288)
                        parameters.Clear()
                        parameters.Add(ResourceStrings.StringTable.GetString2(97292), amount1)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97296), amount2)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97300), amount3)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97304), amount4)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97308), amount5)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97312), amount6)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97316), BaseRates(rateKey))
                        parameters.Add(ResourceStrings.StringTable.GetString2(97320), TaxRates(rateKey))
                        parameters.Add(ResourceStrings.StringTable.GetString2(97324), FeeRates(rateKey))
                        parameters.Add(ResourceStrings.StringTable.GetString2(97328), NetRates(rateKey))
                        ' The total here is net plus tax plus fee, read with the key returned by
                        ' the lookup rather than with a date formatted in this method.
                        parameters.Add(ResourceStrings.StringTable.GetString2(97332), NetRates(rateKey) + TaxRates(rateKey) + FeeRates(rateKey))
                        parameters.Add(ResourceStrings.StringTable.GetString2(97336), reservationId)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97340), rateKey)
                    End If
                Else
                    ' The base rate is kept in a local because both the percentage amount and the
                    ' base-rate parameter need it.
                    baseRate = BaseRates(DateFormatting.FormatDate(PeriodEnd, False, True, True))
                    percentAmount = percentage * baseRate / 100
                    sql = ResourceStrings.StringTable.GetString2(97344)
                    parameters.Clear()
                    parameters.Add(ResourceStrings.StringTable.GetString2(97348), amount1)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97352), amount2)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97356), amount3)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97360), amount4)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97364), amount5)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97368), amount6)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97372), baseRate)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97376), TaxRates(DateFormatting.FormatDate(PeriodEnd, False, True, True)))
                    parameters.Add(ResourceStrings.StringTable.GetString2(97380), FeeRates(DateFormatting.FormatDate(PeriodEnd, False, True, True)))
                    parameters.Add(ResourceStrings.StringTable.GetString2(97384), percentAmount)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97388), percentAmount + TaxRates(DateFormatting.FormatDate(PeriodEnd, False, True, True)) + FeeRates(DateFormatting.FormatDate(PeriodEnd, False, True, True)))
                    parameters.Add(ResourceStrings.StringTable.GetString2(97392), reservationId)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97396), DateFormatting.FormatDate(PeriodEnd, False, True, True))
                End If
            Else
                ' The hourly path compares moments within a day, so it needs the current time as
                ' well as the business dates.
                Dim startTime As Date
                Dim currentTime, startDateTime As Date, startKey, endKey As String
                startTime = checkInTime
                ' When ShowParameters is set, the current time is built as text from today's date,
                ' a separator and the short time. That text is converted implicitly to Date, so it
                ' must parse under the current culture. ApplyTimeOffset then adjusts it.
                If AppSettings.ShowParameters Then
                    Dim currentStamp As Date
                    currentStamp = Format(Now.Date, AppState.dateFormat) & ResourceStrings.StringTable.GetString2(97400) & Format(Now, AppState.ShortTimePattern)
                    currentStamp = AppState.ApplyTimeOffset(currentStamp)
                    ' The result is compared below as a full Date against startDateTime and
                    ' checkOutTime.
                    currentTime = DateFormatting.FormatDateRange(AppState.ReferenceDate, currentStamp)
                Else
                    currentTime = DateFormatting.FormatDateRange(AppState.ReferenceDate, Date.Now)
                End If
                ' The start is anchored to LastBusinessDate with the check-in time's clock value,
                ' not to checkInDate.
                startDateTime = DateFormatting.FormatDateRange(AppState.LastBusinessDate, startTime)

                ' This adjustment applies only when the start and the current time fall on the
                ' same calendar day. If now lies between the start and check-out, the start moves
                ' up to now. For example, with a start of 14:00, now at 15:30 and check-out at
                ' 18:00, the start becomes 15:30. If now is past check-out, PeriodStart is used.
                ' If now is before the start, the start stays unchanged.
                If startDateTime.Date = currentTime.Date Then
                    If startDateTime <= currentTime And currentTime <= checkOutTime Then
                        startDateTime = DateFormatting.FormatDateRange(AppState.LastBusinessDate, currentTime)
                    ElseIf currentTime > checkOutTime Then
                        startDateTime = PeriodStart
                    End If
                End If

                startKey = DateFormatting.FormatDate(AppState.LastBusinessDate, False, True, True) & Format(startTime.Hour, ResourceStrings.StringTable.GetString2(97404)) & Format(startTime.Minute, ResourceStrings.StringTable.GetString2(97408)) & ResourceStrings.StringTable.GetString2(97412)
                endKey = DateFormatting.FormatDate(checkOutDate, False, True, True) & Format(checkOutTime.Hour, ResourceStrings.StringTable.GetString2(97416)) & Format(checkOutTime.Minute, ResourceStrings.StringTable.GetString2(97420)) & ResourceStrings.StringTable.GetString2(97424)

                ' This uses the same test as the daily path: either the form's check-in picker
                ' matches LastBusinessDate or rateType is 0, 1, 4 or 5.
                If My.Forms.ReservationForm.dtpInDate.Value = AppState.LastBusinessDate Or rateType = 0 Or rateType = 1 Or rateType = 4 Or rateType = 5 Then
                    sql = ResourceStrings.StringTable.GetString2(97428)
                    parameters.Clear()
                    parameters.Add(ResourceStrings.StringTable.GetString2(97432), DateFormatting.FormatDateRange(startDateTime, startDateTime))
                    parameters.Add(ResourceStrings.StringTable.GetString2(97436), reservationId)

                    ' The lookup uses the adjusted start moment, so a stay already under way is
                    ' matched at its current slot.
                    rateKey = DatabaseModule.ExecuteScalarString(sql, parameters)
                    ' As in the daily path, an empty key ends the method only on a non-network
                    ' site.
                    If Not AppState.IsNetworkSite And rateKey = "" Then Exit Sub
                    ' The PeriodStart branch is taken when the caller asks for it, or when the
                    ' start key does not sort before the end key. Otherwise the found key's rates
                    ' are written.
                    If usePeriodStart Or startKey >= endKey Then
                        ' Hourly lookup keys are the PeriodStart date text followed by its
                        ' formatted hour, and the same composite key is rebuilt for each lookup
                        ' below.
                        percentAmount = percentage * BaseRates(DateFormatting.FormatDate(PeriodStart, False, True, True) & Format(PeriodStart.Hour, ResourceStrings.StringTable.GetString2(97440))) / 100
                        sql = ResourceStrings.StringTable.GetString2(97444)
                        parameters.Clear()
                        parameters.Add(ResourceStrings.StringTable.GetString2(97448), amount1)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97452), amount2)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97456), amount3)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97460), amount4)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97464), amount5)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97468), amount6)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97472), BaseRates(DateFormatting.FormatDate(PeriodStart, False, True, True) & Format(PeriodStart.Hour, ResourceStrings.StringTable.GetString2(97476))))
                        parameters.Add(ResourceStrings.StringTable.GetString2(97480), TaxRates(DateFormatting.FormatDate(PeriodStart, False, True, True) & Format(PeriodStart.Hour, ResourceStrings.StringTable.GetString2(97484))))
                        parameters.Add(ResourceStrings.StringTable.GetString2(97488), FeeRates(DateFormatting.FormatDate(PeriodStart, False, True, True) & Format(PeriodStart.Hour, ResourceStrings.StringTable.GetString2(97492))))
                        parameters.Add(ResourceStrings.StringTable.GetString2(97496), percentAmount)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97500), percentAmount + TaxRates(DateFormatting.FormatDate(PeriodStart, False, True, True) & Format(PeriodStart.Hour, ResourceStrings.StringTable.GetString2(97504))) + FeeRates(DateFormatting.FormatDate(PeriodStart, False, True, True) & Format(PeriodStart.Hour, ResourceStrings.StringTable.GetString2(97508))))
                        parameters.Add(ResourceStrings.StringTable.GetString2(97512), reservationId)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97516), DateFormatting.FormatDateRange(PeriodStart, PeriodStart))
                    Else
                        ' The statement text has the amounts and rates placed between string-table
                        ' pieces, and the same values are also bound as parameters. Because +
                        ' binds tighter than &, net + tax + fee is added up as numbers before it
                        ' is joined as text.
                        sql = ResourceStrings.StringTable.GetString2(97520) & amount1 & ResourceStrings.StringTable.GetString2(97524) & _
                                    amount2 & ResourceStrings.StringTable.GetString2(97528) & amount3 & ResourceStrings.StringTable.GetString2(97532) & _
                                    amount4 & ResourceStrings.StringTable.GetString2(97536) & amount5 & ResourceStrings.StringTable.GetString2(97540) & _
                                   amount6 & ResourceStrings.StringTable.GetString2(97544) & BaseRates(rateKey) & ResourceStrings.StringTable.GetString2(97548) & TaxRates(rateKey) & ResourceStrings.StringTable.GetString2(97552) & FeeRates(rateKey) & ResourceStrings.StringTable.GetString2(97556) & NetRates(rateKey) & ResourceStrings.StringTable.GetString2(97560) & NetRates(rateKey) + TaxRates(rateKey) + FeeRates(rateKey) & ResourceStrings.StringTable.GetString2(97564)

                        parameters.Clear()
                        parameters.Add(ResourceStrings.StringTable.GetString2(97568), amount1)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97572), amount2)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97576), amount3)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97580), amount4)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97584), amount5)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97588), amount6)
                        parameters.Add(ResourceStrings.StringTable.GetString2(97592), BaseRates(rateKey))
                        parameters.Add(ResourceStrings.StringTable.GetString2(97596), TaxRates(rateKey))
                        parameters.Add(ResourceStrings.StringTable.GetString2(97600), FeeRates(rateKey))
                        parameters.Add(ResourceStrings.StringTable.GetString2(97604), NetRates(rateKey))
                        parameters.Add(ResourceStrings.StringTable.GetString2(97608), NetRates(rateKey) + TaxRates(rateKey) + FeeRates(rateKey))
                        parameters.Add(ResourceStrings.StringTable.GetString2(97612), reservationId)
                        ' The row is identified by the adjusted start, matching the moment used
                        ' for the lookup above.
                        parameters.Add(ResourceStrings.StringTable.GetString2(97616), DateFormatting.FormatDateRange(startDateTime, startDateTime))
                    End If
                Else
                    ' With no lookup, the PeriodEnd date and hour form the key for the base, tax
                    ' and fee values.
                    baseRate = BaseRates(DateFormatting.FormatDate(PeriodEnd, False, True, True) & Format(PeriodEnd.Hour, ResourceStrings.StringTable.GetString2(97620)))
                    percentAmount = percentage * baseRate / 100
                    sql = ResourceStrings.StringTable.GetString2(97624)
                    parameters.Clear()
                    parameters.Add(ResourceStrings.StringTable.GetString2(97628), amount1)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97632), amount2)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97636), amount3)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97640), amount4)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97644), amount5)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97648), amount6)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97652), baseRate)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97656), TaxRates(DateFormatting.FormatDate(PeriodEnd, False, True, True) & Format(PeriodEnd.Hour, ResourceStrings.StringTable.GetString2(97660))))
                    parameters.Add(ResourceStrings.StringTable.GetString2(97664), FeeRates(DateFormatting.FormatDate(PeriodEnd, False, True, True) & Format(PeriodEnd.Hour, ResourceStrings.StringTable.GetString2(97668))))
                    parameters.Add(ResourceStrings.StringTable.GetString2(97672), percentAmount)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97676), percentAmount + TaxRates(DateFormatting.FormatDate(PeriodEnd, False, True, True) & Format(PeriodEnd.Hour, ResourceStrings.StringTable.GetString2(97680))) + FeeRates(DateFormatting.FormatDate(PeriodEnd, False, True, True) & Format(PeriodEnd.Hour, ResourceStrings.StringTable.GetString2(97684))))
                    parameters.Add(ResourceStrings.StringTable.GetString2(97688), reservationId)
                    parameters.Add(ResourceStrings.StringTable.GetString2(97692), DateFormatting.FormatDateRange(PeriodEnd, PeriodEnd))
                End If
            End If

            ' Post-processing runs only after the statement has executed without throwing.
            If sql <> "" Then
                '-- Call the function to insert the values into the SQL Database.
                DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)

                ' isHourly is passed on so that the follow-up step can tell which key scheme the
                ' stored row uses.
                RunPostProcessing(reservationId, isHourly)
            End If
        Catch ex As Exception
            ' The exception is logged together with a class prefix and then swallowed. Since the
            ' write comes before post-processing, a failure during post-processing leaves the
            ' stored row in place.
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString2(97696), ex.ToString(), "")
        Finally
            ' The reference is dropped on every exit, including the early Exit Sub paths.
            parameters = Nothing
        End Try
    End Sub

End Class
