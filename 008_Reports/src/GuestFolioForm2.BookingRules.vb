' Holds the booking-rule and rate logic for the guest folio form, run over the shared
' AppState.DbConnection with SQL text taken from Resources2.StringTable. CheckExistingBookings
' reads the booking's rule rows and sorts them into three tallies by rule type. It also asks a
' BookingChart whether any row is hit. CheckAvailability and CheckVacancy start from that result,
' and when the booking passes they hand the tallies to _planCalculator.ProcessAll. ValidateBooking
' takes a similar path from its own two counts and always finishes with
' _planCalculator.DeleteRecord. BuildBookingQuery makes the date-range subquery that the
' availability checks wrap in count queries, and LoadRates fills DailyRates and DailyCounts before
' SalesHelpers.ApplyRateAdjustments.
Imports System.Data.SqlClient

Partial Public Class GuestFolioForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Tally of third-type rule rows, meaning rows where neither of the first two limit fields is
    ''' positive. CheckExistingBookings adds one per such row and does not reset it first.
    ''' </summary>
    Private _infantCount As Integer
    ''' <summary>
    ''' Tally of second-type rule rows, incremented by CheckExistingBookings. CheckAvailability
    ''' compares it with a count query built on thirdField and passes it to ProcessAll.
    ''' </summary>
    Private _pageIndex As Integer
    ''' <summary>
    ''' Tally of first-type rule rows. CheckAvailability requires the count over the booking
    ''' subquery to equal this number exactly.
    ''' </summary>
    Private _firstTypeCount As Integer
    ''' <summary>
    ''' Key concatenated straight into the first LoadRates query and passed on to
    ''' SalesHelpers.ApplyRateAdjustments.
    ''' </summary>
    Private transactionSurrogateKey As Integer

    ''' <summary>
    ''' Writes one record whose text depends on the first positive count, checked in the order
    ''' roomCount, extra, pax. For example, roomCount 0, extra 2 and pax 5 takes the extra branch
    ''' and ignores pax. Only when all three are zero or negative does it send the date and status
    ''' as named values.
    ''' </summary>
    Private Sub SendAlert(ByVal roomCount As Integer, ByVal extra As Integer, ByVal pax As Integer, ByVal roomRate As Date, ByVal reservationStatus As String)
        Dim dDetails As Dictionary(Of String, String)
        Dim sAuditMsg As String = ""
        Try
            ' Runs before the message is built, so it happens even when every count is zero.
            ' UpdateGuestCode handles its own errors, so a failure there does not stop this
            ' method.
            UpdateGuestCode(reservationStatus)
            dDetails = New Dictionary(Of String, String)
            ' In the three count branches dDetails stays empty, and the count is concatenated into
            ' the text itself.
            If roomCount > 0 Then
                sAuditMsg = Resources2.StringTable.GetString2(148012) & reservationStatus & Resources2.StringTable.GetString2(148016) & roomCount & ""
            ElseIf extra > 0 Then
                sAuditMsg = Resources2.StringTable.GetString2(148020) & reservationStatus & Resources2.StringTable.GetString2(148024) & extra & ""
            ElseIf pax > 0 Then
                sAuditMsg = Resources2.StringTable.GetString2(148028) & reservationStatus & Resources2.StringTable.GetString2(148032) & pax & ""
            Else
                ' A date later than AppState.ReferenceDate is pulled back to it, so the recorded
                ' date never runs past the reference date.
                If roomRate > AppState.ReferenceDate Then
                    roomRate = AppState.ReferenceDate
                End If
                sAuditMsg = Resources2.StringTable.GetString2(148036)
                dDetails.Add(Resources2.StringTable.GetString2(148040), DateFormatting.FormatDate(CStr(roomRate), False, True, True))
                dDetails.Add(Resources2.StringTable.GetString2(148044), reservationStatus)
            End If
            ' In the count branches the dictionary is empty, so the values reach the database only
            ' through the concatenated text.
            DatabaseModule.ExecuteNonQueryWithParameters(sAuditMsg, dDetails)
        Catch ex As Exception
            AppState.HandleError(Me.ToString & Resources2.StringTable.GetString2(148048) & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        Finally
            dDetails = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Executes one fixed command on the shared AppState.DbConnection, with sId bound as its only
    ''' parameter. It neither opens nor closes that connection, so the caller must leave it usable.
    ''' Failures are reported through AppState.HandleError and not rethrown, which is why SendAlert
    ''' and HandleSaveClick carry on after calling it.
    ''' </summary>
    Public Sub UpdateGuestCode(ByVal sId As String)
        Dim oCmd As SqlCommand
        Dim sSQL As String = ""
        oCmd = Nothing
        Try
            sSQL = Resources2.StringTable.GetString2(148052)

            oCmd = New SqlCommand
            With oCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(148056), sId)
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(148060), ex.Message, "")
        Finally
            If Not oCmd Is Nothing Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens the tax-exemption dialog for the current booking when the tax-remark link is clicked.
    ''' The BillingCalculator first loads the booking's id lists, and its lines and warnings seed
    ''' the dialog. Only a confirmed dialog pushes the chosen remark and exempt id lists back into
    ''' the folio and refreshes the group members.
    ''' </summary>
    Private Sub HandleSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnklblTaxRemark.LinkClicked
        Dim alIDs As ArrayList
        Dim alComputed As ArrayList
        Dim dt As DataTable = Nothing
        Dim xRem As TaxExemptForm
        Dim objRes As BillingCalculator

        Try
            objRes = New BillingCalculator
            ' Editing is refused while the in-date or the number of days differs from the values
            ' the form was loaded with. Or evaluates both comparisons. For example, moving the
            ' in-date by one day with the same stay length still shows the warning and exits
            ' before any database call.
            If _originalInDate.Date <> dtpInDate.Value.Date Or nduNoOfDays.Value <> _originalNoOfDays Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(148064), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            objRes.LoadIdLists(_bookingId, dt)
            alComputed = objRes.GetLines
            alIDs = objRes.GetWarnings
            xRem = New TaxExemptForm
            If xRem.ShowTaxExemptDialog(dt, "", GuestId, _bookingId, alComputed, alIDs) Then
                LoadFolioDetails(xRem.GetRemark, xRem.GetExemptIdList, xRem.GetNewExemptIdList)
                RefreshGroupMembers()
            End If
            ' Runs whether the dialog was confirmed or cancelled, but not after the early exit
            ' above.
            UpdateGuestCode(GuestId)
            xRem = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(148068), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds DailyRates and DailyCounts, each keyed 0 to 5, for transactionSurrogateKey. It then
    ''' settles on a room count and optional pick-up figures and passes everything to
    ''' SalesHelpers.ApplyRateAdjustments. If the first query returns no row, both dictionaries stay
    ''' empty and the total stays 0.
    ''' </summary>
    Private Sub LoadRates()
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        ' Assigning Nothing to a Double gives 0, so any pick-up value not read below reaches
        ' ApplyRateAdjustments as 0.
        Dim pickUpRoomCount As Double = Nothing, limitPerDay As Double = Nothing, pickUpPax As Double = Nothing
        Dim pickUpRate As Double = Nothing, inventory As Double = Nothing, pickUpExtra As Double = Nothing
        Dim runningRoomCount As Integer
        Dim totalRoomCount As Integer = 0
        Dim outDateKey As Integer
        Dim sSQL As String = ""

        outDateKey = 0
        cmd = Nothing
        dr = Nothing
        Try
            ' Fresh dictionaries on each call keep the Add calls below from throwing on keys left
            ' over from an earlier load.
            DailyRates = New Dictionary(Of Integer, Double)
            DailyCounts = New Dictionary(Of Integer, Integer)
            sSQL = Resources2.StringTable.GetString2(148072) & transactionSurrogateKey & Resources2.StringTable.GetString2(148076)
            cmd = New SqlCommand
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sSQL
                dr = .ExecuteReader
            End With
            If dr.HasRows Then
                ' Only the first row is read; any further rows are ignored.
                dr.Read()
                totalRoomCount = CInt(dr(Resources2.StringTable.GetString2(148080)))
                DailyRates.Add(0, CDbl(dr(Resources2.StringTable.GetString2(148084))))
                DailyRates.Add(1, CDbl(dr(Resources2.StringTable.GetString2(148088))))
                DailyRates.Add(2, CDbl(dr(Resources2.StringTable.GetString2(148092))))
                DailyRates.Add(3, CDbl(dr(Resources2.StringTable.GetString2(148096))))
                DailyRates.Add(4, CDbl(dr(Resources2.StringTable.GetString2(148100))))
                DailyRates.Add(5, CDbl(dr(Resources2.StringTable.GetString2(148104))))
                DailyCounts.Add(0, CInt(dr(Resources2.StringTable.GetString2(148108))))
                DailyCounts.Add(1, CInt(dr(Resources2.StringTable.GetString2(148112))))
                DailyCounts.Add(2, CInt(dr(Resources2.StringTable.GetString2(148116))))
                DailyCounts.Add(3, CInt(dr(Resources2.StringTable.GetString2(148120))))
                DailyCounts.Add(4, CInt(dr(Resources2.StringTable.GetString2(148124))))
                DailyCounts.Add(5, CInt(dr(Resources2.StringTable.GetString2(148128))))
            End If
            ' The reader is closed before the same connection runs the second reader below.
            ' Without multiple active result sets, an open reader blocks further commands on that
            ' connection.
            dr.Close()
            ' A total that is not positive means one room is assumed and ReuseRoomFlag is set. For
            ' example, a total of 0 gives runningRoomCount 1, while a total of 4 keeps 4.
            If totalRoomCount <= 0 Then
                runningRoomCount = 1
                ReuseRoomFlag = True
            Else
                runningRoomCount = totalRoomCount
            End If
            sSQL = Resources2.StringTable.GetString2(148132)
            ' The pick-up query runs only when no positive total was found; runningRoomCount is
            ' then 1 and outDateKey is still 0. In every other case the six pick-up figures stay
            ' 0.
            If totalRoomCount <= 0 Then
                cmd = New SqlCommand
                With cmd
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sSQL
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(148136), DateFormatting.FormatDate(CStr(dtpInDate.Value), False, True, True))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(148140), runningRoomCount)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(148144), outDateKey)
                    dr = .ExecuteReader
                End With
                If dr.HasRows Then
                    dr.Read()
                    limitPerDay = CDbl(dr(Resources2.StringTable.GetString2(148148)))
                    pickUpRoomCount = CDbl(dr(Resources2.StringTable.GetString2(148152)))
                    pickUpExtra = CDbl(dr(Resources2.StringTable.GetString2(148156)))
                    pickUpPax = CDbl(dr(Resources2.StringTable.GetString2(148160)))
                    pickUpRate = CDbl(dr(Resources2.StringTable.GetString2(148164)))
                    inventory = CDbl(dr(Resources2.StringTable.GetString2(148168)))
                End If
            End If
            ' When the pick-up query was skipped, dr is still the first reader and is already
            ' closed; closing a SqlDataReader again has no effect.
            dr.Close()
            ' _memberCount follows the chosen room count, so after a normal run it is at least 1.
            _memberCount = runningRoomCount

            SalesHelpers.ApplyRateAdjustments(transactionSurrogateKey, dtpInDate.Value.Date, DailyRates, DailyCounts, limitPerDay, pickUpRoomCount, pickUpExtra, pickUpPax, pickUpRate, inventory)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(148172), ex.Message, "")
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
            dr = Nothing
            cmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the booking passes every rule. It fails fast on two existence checks,
    ''' then reads two counts for the booking and treats both being zero as nothing to check,
    ''' leaving errMsg unchanged. Otherwise it evaluates the rule through _planCalculator, checks
    ''' the booking subquery against the counts, and calls SaveEntries before returning True with a
    ''' message.
    ''' </summary>
    Private Function ValidateBooking(ByRef errMsg As String, ByVal rType As Integer, ByVal inDate As Date, ByVal outDate As Date) As Boolean
        Dim isAvailable As Boolean = False
        Dim params As Dictionary(Of String, String)
        Dim secondCount As Integer
        Dim firstCount As Integer
        Dim bookingQuery As String
        Dim secondField As String
        Dim sql As String = ""
        bookingQuery = ""
        Dim firstField As String = ""
        secondField = ""
        firstCount = 0
        secondCount = 0
        Try
            sql = Resources2.StringTable.GetString2(148176) & CStr(_bookingId) & Resources2.StringTable.GetString2(148180)
            ' The booking id is concatenated into the SQL text, and any row found stops
            ' validation.
            If DatabaseModule.QueryHasRows(sql) Then
                errMsg = Resources2.StringTable.GetString2(148184)
                Return False
            End If
            If _planCalculator.HasExistingRecords(_bookingId) Then
                errMsg = Resources2.StringTable.GetString2(148188)
                Return False
            End If
            params = New Dictionary(Of String, String)
            firstField = Resources2.StringTable.GetString2(148192)
            secondField = Resources2.StringTable.GetString2(148196)
            params(Resources2.StringTable.GetString2(148200)) = CStr(_bookingId)
            sql = Resources2.StringTable.GetString2(148204) & firstField
            ' Val reads a non-numeric scalar result as 0, so such a count is treated as zero.
            firstCount = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))
            sql = Resources2.StringTable.GetString2(148208) & secondField
            secondCount = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))
            If secondCount = 0 And firstCount = 0 Then
                Return True
            End If
            ' A count of -1 in either field fails the booking with its own message.
            If secondCount = -1 Or firstCount = -1 Then
                errMsg = Resources2.StringTable.GetString2(148212)
                Return False
            End If
            ' Rule type 1 is handled as type 2 from here on. So types 1, 2 and 3 can all reach the
            ' saving branch below, while any other value ends in the final else.
            If rType = 1 Then
                rType = 2
            End If
            ' isAvailable goes in as False and is read afterwards as the rule's outcome. When it
            ' stays False, the method drops to the final failure branch.
            _planCalculator.EvaluateRule(isAvailable, _bookingId, rType)
            If isAvailable Then
                BuildBookingQuery(inDate, outDate, bookingQuery)
                ' The extra availability check against the built subquery runs only when the
                ' second count is positive.
                If secondCount > 0 Then
                    CheckAvailability(isAvailable, bookingQuery, False)
                End If
                If Not isAvailable Then
                    errMsg = Resources2.StringTable.GetString2(148216)
                    Return False
                End If
            End If
            If isAvailable And (rType = 2 Or rType = 3) Then
                isAvailable = False
                errMsg = Resources2.StringTable.GetString2(148220)
                ' With a positive first count, the count query wrapped around the booking subquery
                ' must return exactly firstCount. For example, firstCount 3 with a result of 2
                ' fails the booking, and errMsg keeps the text set just above.
                If firstCount > 0 Then
                    sql = Resources2.StringTable.GetString2(148224) & bookingQuery & Resources2.StringTable.GetString2(148228) & firstField & Resources2.StringTable.GetString2(148232)
                    If CDbl(DatabaseModule.ExecuteScalarString(sql, params)) = firstCount Then
                        isAvailable = True
                    Else
                        isAvailable = False
                        Return False
                    End If
                Else
                    isAvailable = True
                End If
                If secondCount > 0 Then
                    If Not isAvailable Then
                        errMsg = Resources2.StringTable.GetString2(148236)
                        Return False
                    End If
                Else
                    isAvailable = True
                End If
                ' Entries are saved only when a count is positive. The in and out values join each
                ' date picker's date with its time picker's formatted value.
                If isAvailable And (secondCount > 0 Or firstCount > 0) Then
                    isAvailable = True
                    _planCalculator.SaveEntries(_bookingId, rType, CStr(dtpInDate.Value.Date) & Resources2.StringTable.GetString2(148240) & Format(dtpInTime.Value, Resources2.StringTable.GetString2(148244)), CStr(dtpOutDate.Value.Date) & Resources2.StringTable.GetString2(148248) & Format(dtpOutTime.Value, Resources2.StringTable.GetString2(148252)), Convert.ToInt32(nduNoOfDays.Value), GuestId, firstCount, secondCount)
                    errMsg = Resources2.StringTable.GetString2(148256)
                    Return True
                End If
            Else
                ' Reached when the rule evaluation left isAvailable False, or when rType is
                ' neither 2 nor 3 after the mapping.
                errMsg = Resources2.StringTable.GetString2(148260)
                Return False
            End If
            Return False
        Catch ex As Exception
            ' The error is reported and errMsg carries its text.
            AppState.HandleError(_errorPrefix & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
            errMsg = ex.Message
            Return False
        Finally
            ' Being in Finally, DeleteRecord for GuestId runs after every validation, whether it
            ' succeeds, fails early or throws.
            _planCalculator.DeleteRecord(GuestId)
            params = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds a SQL fragment through the ByRef query from string-table pieces, the booking id,
    ''' AppState.AppName and three dates formatted the same way: the start, the end and
    ''' AppState.ReferenceDate. ValidateBooking and CheckAvailability embed the result inside count
    ''' queries. When AppState.IsPrinterReady is True, a further block using the same dates is
    ''' appended.
    ''' </summary>
    Public Sub BuildBookingQuery(ByVal startDate As Date, ByVal endDate As Date, ByRef query As String)
        Dim fromDate As String = ""
        Dim toDate As String = ""
        Dim refDate As String = ""
        Try
            fromDate = DateFormatting.FormatDate(CStr(startDate), False, True, True)
            toDate = DateFormatting.FormatDate(CStr(endDate), False, True, True)
            refDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
            ' query is assigned only after all three dates are formatted, so a formatting failure
            ' leaves the caller's value unchanged.
            query = Resources2.StringTable.GetString2(148264) & AppState.AppName & Resources2.StringTable.GetString2(148268) & AppState.AppName &
                Resources2.StringTable.GetString2(148272) & CStr(_bookingId) & Resources2.StringTable.GetString2(148276) & fromDate &
                Resources2.StringTable.GetString2(148280) & toDate & Resources2.StringTable.GetString2(148284) & fromDate &
                Resources2.StringTable.GetString2(148288) & toDate & Resources2.StringTable.GetString2(148292) & fromDate &
                Resources2.StringTable.GetString2(148296) & toDate & Resources2.StringTable.GetString2(148300) & refDate &
                Resources2.StringTable.GetString2(148304) & CStr(_bookingId) & Resources2.StringTable.GetString2(148308) & fromDate &
                Resources2.StringTable.GetString2(148312) & 6 & Resources2.StringTable.GetString2(148316) & fromDate &
                Resources2.StringTable.GetString2(148320) & toDate & Resources2.StringTable.GetString2(148324)
            query = query & Resources2.StringTable.GetString2(148328) & 6 & Resources2.StringTable.GetString2(148332) & fromDate &
                Resources2.StringTable.GetString2(148336) & toDate & Resources2.StringTable.GetString2(148340)
            ' The appended block is built in several assignments, so a failure part-way leaves
            ' query holding the text appended so far.
            If AppState.IsPrinterReady Then
                query = query & Resources2.StringTable.GetString2(148344) & AppState.AppName & Resources2.StringTable.GetString2(148348) & AppState.AppName &
                    Resources2.StringTable.GetString2(148352) & fromDate & Resources2.StringTable.GetString2(148356) & toDate &
                    Resources2.StringTable.GetString2(148360) & fromDate & Resources2.StringTable.GetString2(148364) & toDate &
                    Resources2.StringTable.GetString2(148368) & fromDate & Resources2.StringTable.GetString2(148372) & toDate &
                    Resources2.StringTable.GetString2(148376) & refDate & Resources2.StringTable.GetString2(148380) & fromDate &
                    Resources2.StringTable.GetString2(148384) & 6 & Resources2.StringTable.GetString2(148388) & 2 &
                    Resources2.StringTable.GetString2(148392) & 3 & Resources2.StringTable.GetString2(148396)
                query = query & Resources2.StringTable.GetString2(148400) & 6 & Resources2.StringTable.GetString2(148404) & fromDate &
                    Resources2.StringTable.GetString2(148408) & toDate & Resources2.StringTable.GetString2(148412)
                query = query & Resources2.StringTable.GetString2(148416) & fromDate & Resources2.StringTable.GetString2(148420)
                query = query & Resources2.StringTable.GetString2(148424)
                query = query & Resources2.StringTable.GetString2(148428) & 2 & Resources2.StringTable.GetString2(148432) & 3 &
                    Resources2.StringTable.GetString2(148436) & 2 & Resources2.StringTable.GetString2(148440) & 3 &
                    Resources2.StringTable.GetString2(148444)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(148448) & ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Decides availability from the rule tallies that CheckExistingBookings(True) adds to, and on
    ''' success records the booking through ProcessAll and sets message. inDate and outDate feed
    ''' only the booking subquery; the conflict check and ProcessAll use the form's date and time
    ''' pickers.
    ''' </summary>
    Private Sub CheckAvailability(ByRef isAvailable As Boolean, ByRef message As String, ByVal inDate As Date, ByVal outDate As Date)
        Dim params As Dictionary(Of String, String)
        Dim bookingQuery As String
        Dim secondField As String
        Dim firstField As String
        Dim sql As String = ""
        bookingQuery = ""
        firstField = ""
        Dim thirdField As String = ""
        secondField = ""
        params = Nothing
        Try
            params = New Dictionary(Of String, String)
            firstField = Resources2.StringTable.GetString2(148452)
            thirdField = Resources2.StringTable.GetString2(148456)
            secondField = Resources2.StringTable.GetString2(148460)
            params(Resources2.StringTable.GetString2(148464)) = CStr(_bookingId)
            ' This call also adds to the three tallies. Later steps overwrite its result in most
            ' paths; for example, all three tallies at zero make the booking available regardless.
            isAvailable = Not CheckExistingBookings(True)
            If _infantCount = 0 And _pageIndex = 0 And _firstTypeCount = 0 Then
                isAvailable = True
                Exit Sub
            End If
            ' A tally of -1 fails the check with its own message before any query is built.
            If _infantCount = -1 Or _pageIndex = -1 Or _firstTypeCount = -1 Then
                isAvailable = False
                message = Resources2.StringTable.GetString2(148468)
                Exit Sub
            End If
            BuildBookingQuery(inDate, outDate, bookingQuery)
            ' The tallies pick the check: first-type plus third-type rows use the True variant,
            ' third-type rows alone use the False variant, and no third-type rows count as
            ' available.
            If _firstTypeCount > 0 And _infantCount > 0 Then
                CheckAvailability(isAvailable, bookingQuery, True)
            ElseIf _infantCount > 0 Then
                CheckAvailability(isAvailable, bookingQuery, False)
            ElseIf _infantCount = 0 Then
                isAvailable = True
            End If
            If Not isAvailable Then
                message = Resources2.StringTable.GetString2(148472)
                Exit Sub
            End If
            If _firstTypeCount > 0 Then
                sql = Resources2.StringTable.GetString2(148476) & bookingQuery & Resources2.StringTable.GetString2(148480) & firstField & Resources2.StringTable.GetString2(148484)
                ' An exact match is required: the count over the booking subquery must equal the
                ' first-type tally.
                If CDbl(DatabaseModule.ExecuteScalarString(sql, params)) = _firstTypeCount Then
                    isAvailable = True
                Else
                    message = Resources2.StringTable.GetString2(148488)
                    isAvailable = False
                    Exit Sub
                End If
            Else
                isAvailable = True
            End If
            If _pageIndex > 0 Then
                ' Uses thirdField and compares the result with _pageIndex, the second-type tally.
                sql = Resources2.StringTable.GetString2(148492) & bookingQuery & Resources2.StringTable.GetString2(148496) & thirdField & Resources2.StringTable.GetString2(148500)
                If CDbl(DatabaseModule.ExecuteScalarString(sql, params)) = _pageIndex Then
                    isAvailable = True
                Else
                    message = Resources2.StringTable.GetString2(148504)
                    isAvailable = False
                    Exit Sub
                End If
            Else
                isAvailable = True
            End If
            ' Any non-empty conflict text from _planCalculator makes the booking unavailable and
            ' stays in message for the caller.
            message = _planCalculator.FindConflictMessage(_bookingId, CDate(CStr(dtpInDate.Value.Date) & Resources2.StringTable.GetString2(148508) & Format(dtpInTime.Value, Resources2.StringTable.GetString2(148512))), CDate(CStr(dtpOutDate.Value.Date) & Resources2.StringTable.GetString2(148516) & Format(dtpOutTime.Value, Resources2.StringTable.GetString2(148520))))
            If message <> "" Then
                isAvailable = False
            End If
            ' On success, message is overwritten with a fixed text after ProcessAll records the
            ' booking with all three tallies.
            If isAvailable And (_infantCount > 0 Or _pageIndex > 0 Or _firstTypeCount > 0) Then
                _planCalculator.ProcessAll(_bookingId, CStr(dtpInDate.Value.Date) & Resources2.StringTable.GetString2(148524) & Format(dtpInTime.Value, Resources2.StringTable.GetString2(148528)), CStr(dtpOutDate.Value.Date) & Resources2.StringTable.GetString2(148532) & Format(dtpOutTime.Value, Resources2.StringTable.GetString2(148536)), Convert.ToInt32(nduNoOfDays.Value), GuestId, _pageIndex, _infantCount, _firstTypeCount)
                message = Resources2.StringTable.GetString2(148540)
            End If
        Catch ex As Exception
            ' On an exception, isAvailable and message keep whatever they held at that point.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(148544) & ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Follows the final step of CheckAvailability without the subquery counts or the conflict
    ''' check. Any BookingChart hit makes the booking unavailable; otherwise a positive tally
    ''' triggers ProcessAll. message is set only on that success path, and inDate and outDate are
    ''' not read.
    ''' </summary>
    Private Sub CheckVacancy(ByRef isAvailable As Boolean, ByRef message As String, ByVal inDate As Date, ByVal outDate As Date)
        Try
            ' With includeAll False, CheckExistingBookings may take a row's own end date instead
            ' of the out-date picker.
            isAvailable = Not CheckExistingBookings(False)
            If isAvailable And (_infantCount > 0 Or _pageIndex > 0 Or _firstTypeCount > 0) Then
                _planCalculator.ProcessAll(_bookingId, CStr(dtpInDate.Value.Date) & Resources2.StringTable.GetString2(148548) & Format(dtpInTime.Value, Resources2.StringTable.GetString2(148552)), CStr(dtpOutDate.Value.Date) & Resources2.StringTable.GetString2(148556) & Format(dtpOutTime.Value, Resources2.StringTable.GetString2(148560)), Convert.ToInt32(nduNoOfDays.Value), GuestId, _pageIndex, _infantCount, _firstTypeCount)
                message = Resources2.StringTable.GetString2(148564)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(148568), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the booking's rule rows in query order and returns True as soon as BookingChart
    ''' reports a hit for one of them. Each row read also increments one of the three tallies, so
    ''' after an early True only rows up to the hit are counted: with three rows where the second
    ''' hits, two are tallied. SQL and other errors are reported and give False.
    ''' </summary>
    Private Function CheckExistingBookings(Optional ByVal includeAll As Boolean = False) As Boolean
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim endDate As Date, startDate As Date, finishDate As Date
        Dim thirdLimit As Integer, firstLimit As Integer, ruleType As Integer, secondLimit As Integer, roomTypeKey As Integer
        Dim chart As BookingChart
        Dim sql As String = ""
        ruleType = 0
        roomTypeKey = 0
        firstLimit = 0
        secondLimit = 0
        thirdLimit = 0
        cmd = Nothing
        dr = Nothing
        chart = Nothing
        Try
            sql = Resources2.StringTable.GetString2(148572)
            sql &= Resources2.StringTable.GetString2(148576)
            sql &= Resources2.StringTable.GetString2(148580)
            sql &= Resources2.StringTable.GetString2(148584)
            sql &= Resources2.StringTable.GetString2(148588)
            cmd = New SqlCommand
            With cmd
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(148592), _bookingId)
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                dr = .ExecuteReader
            End With
            If dr.HasRows Then
                chart = New BookingChart
                While dr.Read
                    ' Each row resets all limits to -1, so only the limit of the row's own type
                    ' carries a real value into CheckBookingRule.
                    firstLimit = -1
                    secondLimit = -1
                    thirdLimit = -1
                    roomTypeKey = CInt(dr(Resources2.StringTable.GetString2(148596)))
                    ' The type comes from the first positive field in order. For example, a row
                    ' with both the first and second fields positive counts only as type 1.
                    If Val(dr(Resources2.StringTable.GetString2(148600))) > 0 Then
                        ruleType = 1
                        firstLimit = CInt(Val(dr(Resources2.StringTable.GetString2(148604))))
                        _firstTypeCount += 1
                    ElseIf Val(dr(Resources2.StringTable.GetString2(148608))) > 0 Then
                        ruleType = 2
                        secondLimit = CInt(Val(dr(Resources2.StringTable.GetString2(148612))))
                        _pageIndex += 1
                    Else
                        ruleType = 3
                        thirdLimit = CInt(Val(dr(Resources2.StringTable.GetString2(148616))))
                        _infantCount += 1
                    End If
                    startDate = CDate(dr(Resources2.StringTable.GetString2(148620)))
                    finishDate = CDate(dr(Resources2.StringTable.GetString2(148624)))
                    ' The out-date picker is the default end. With includeAll False, a row date
                    ' that formats earlier than the picker's formatted value makes the end come
                    ' from the row instead, and that comparison is between strings.
                    endDate = dtpOutDate.Value
                    If Not includeAll AndAlso DateFormatting.FormatDate(CStr(dr(Resources2.StringTable.GetString2(148628))), False, True, True) < DateFormatting.FormatDate(CStr(dtpOutDate.Value), False, True, True) Then
                        endDate = CDate(dr(Resources2.StringTable.GetString2(148632)))
                    End If
                    ' The row's start date is passed to both start arguments and its room type key
                    ' to both key arguments, followed by GuestId, the rule type and 1.
                    If chart.CheckBookingRule(firstLimit, secondLimit, thirdLimit, startDate, endDate, startDate, finishDate, roomTypeKey, roomTypeKey, GuestId, ruleType, 1) Then
                        Return True
                    End If
                End While
            End If
            Return False
        Catch ex As SqlException
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(148636), ex.Message, sql)
            Return False
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(148640), ex.Message, "")
            Return False
        Finally
            ' The reader is closed and the parameters cleared on every exit, including the early
            ' True return from inside the loop.
            If Not IsNothing(dr) Then
                If Not dr.IsClosed Then
                    dr.Close()
                End If
                dr = Nothing
            End If
            If Not IsNothing(cmd) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
            chart = Nothing
        End Try
    End Function

End Class
