' Saves a check-in through a stored procedure and builds the bill for a check-in in a Krypton
' grid. SaveReservation sends values from an integer-keyed dictionary to the procedure. Only after
' a zero result code does it request CRS inventory, mail a confirmation file and queue a pending
' entry. LoadBillingData fills the rate-line, payment and extra-charge tables and keeps the
' check-in ID and discount inputs in fields. It then calls BuildBillGrid, which lays out the rows,
' calls CalculateDiscount and stores the discounted amount in Total. SendCheckInMail and
' GetMailAddress share the fallback-address flag, and the remaining public members are standalone
' reads keyed by an ID.
Imports System.Data.SqlClient
Imports System.IO
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries
Imports Resources2

''' <summary>
''' Holds per-bill state between calls, so LoadBillingData has to run on the same instance before
''' BuildBillGrid. On a fresh instance the bill tables are Nothing, and BuildBillGrid's loops raise
''' an exception that its own handler logs.
''' </summary>
Public Class CheckInProcessor

#Region "Variable Declarations and Enumerations"

    ''' <summary>
    ''' Built by LoadBillingData with five columns created by name only, so every value is held as
    ''' text. BuildBillGrid turns each row into one grid line and converts its amounts back to
    ''' numbers.
    ''' </summary>
    Private dtbBillDetails As DataTable
    ''' <summary>
    ''' Payment rows loaded by check-in ID. BuildBillGrid shows each one without filtering.
    ''' </summary>
    Private dtbPayments As DataTable
    ''' <summary>
    ''' Extra-charge rows loaded by check-in ID. BuildBillGrid skips those whose amount reads as
    ''' zero.
    ''' </summary>
    Private dtbExtraCharges As DataTable

    ''' <summary>
    ''' Date cursor for LoadBillingData's rate loop. It starts at the end date and is stepped back a
    ''' day at a time.
    ''' </summary>
    Private dteCurrentDate As DateTime
    ''' <summary>
    ''' Backing value of Total. BuildBillGrid sets it at the end to the bill total after discount.
    ''' </summary>
    Private dblTotalAmount As Double
    ''' <summary>
    ''' Discount base summed from the raw detail values. It is reset in LoadBillingData, added to in
    ''' BuildBillGrid and read by CalculateDiscount for flag position 1.
    ''' </summary>
    Private dblChargeTotal As Double = 0.0
    ''' <summary>
    ''' Same sum, but each value is first rounded through AppState.AmountFormat. CalculateDiscount
    ''' reads it for flag position 3.
    ''' </summary>
    Private dblRoundedChargeTotal As Double = 0.0
    ''' <summary>
    ''' Check-in ID captured by LoadBillingData. Its text is spliced into the queries that
    ''' CalculateDiscount runs later.
    ''' </summary>
    Private intCheckInID As Integer
    ''' <summary>
    ''' Discount input. In percentage mode CalculateDiscount replaces it with the amount derived
    ''' from the percentage.
    ''' </summary>
    Private dblDiscountAmount As Double
    ''' <summary>
    ''' Percentage input. In amount mode CalculateDiscount replaces it with the percentage the
    ''' amount represents.
    ''' </summary>
    Private dblDiscountPercentage As Double
    ''' <summary>
    ''' Chooses which of the two discount fields is the input and which one is derived.
    ''' </summary>
    Private bolUsePercentage As Boolean
    ''' <summary>
    ''' CalculateDiscount compares this with one fixed string to decide where the four include flags
    ''' come from.
    ''' </summary>
    Private strCalcCode As String = ""
    ''' <summary>
    ''' Prefix for the error source text passed to AppState.HandleError in most methods.
    ''' </summary>
    Private strModuleName As String = StringTable.GetString2(10496)
    ''' <summary>
    ''' Set by GetMailAddress when the CC address has become the recipient. SendCheckInMail reads it
    ''' to avoid adding the same CC and clears it in its Finally block.
    ''' </summary>
    Private bolUseFallbackAddress As Boolean = False
#End Region '#Region "Variable Declarations and Enumerations"

#Region "Public Variables and Properties"
    ''' <summary>
    ''' Reads the discounted bill total last computed by BuildBillGrid. Writing it changes nothing
    ''' else in this class.
    ''' </summary>
    Public Property Total() As Double
        Get
            Return dblTotalAmount
        End Get
        Set(ByVal value As Double)
            dblTotalAmount = value
        End Set
    End Property

    ''' <summary>
    ''' True makes CalculateDiscount turn the percentage into an amount; False makes it turn the
    ''' amount into a percentage.
    ''' </summary>
    Public Property UsePercentage() As Boolean
        Get
            Return bolUsePercentage
        End Get
        Set(ByVal value As Boolean)
            bolUsePercentage = value
        End Set
    End Property

    ''' <summary>
    ''' Read only by CalculateDiscount, where it chooses between include flags from a query and
    ''' flags from the billing-options form.
    ''' </summary>
    Public Property CalcCode() As String
        Get
            Return strCalcCode
        End Get
        Set(ByVal value As String)
            strCalcCode = value
        End Set
    End Property
#End Region '#Region "Public Variables And Properties"

    ''' <summary>
    ''' Returns True only when the procedure reports zero and no exception escapes the steps that
    ''' follow. A missing key in dicCheckInInfo raises KeyNotFoundException, which the general
    ''' handler logs, together with the parameters added so far, before returning False.
    ''' bolUseCheckInTime swaps the start value from a formatted date to a date-and-time range built
    ''' from keys 96 and 161. bolOptionFlag becomes 1 or 0 in one parameter.
    ''' </summary>
    Public Function SaveReservation(ByVal dicCheckInInfo As Dictionary(Of Integer, String), ByVal dteEndDate As DateTime, ByVal dteEndTime As DateTime, ByVal bolUseCheckInTime As Boolean, Optional ByVal bolOptionFlag As Boolean = False) As Boolean

        Dim cmdSave As SqlCommand = Nothing

        Try
            Dim intResult As Integer
            Dim dteNow As DateTime
            Dim objCrs As CrsRequestService

            ' ExecuteNonQuery needs the shared AppState.DbConnection to be open. This method
            ' neither opens nor closes it.
            cmdSave = New SqlCommand()
            With cmdSave
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                .CommandText = StringTable.GetString2(10500)

                With .Parameters
                    .Clear()
                    .AddWithValue(StringTable.GetString2(10504), AppSettings.ShowParameters)
                    .AddWithValue(StringTable.GetString2(10508), dicCheckInInfo(1))
                    .AddWithValue(StringTable.GetString2(10512), dicCheckInInfo(2))
                    ' The two branches add parameters under different names, so the procedure
                    ' receives either the plain start date or the joined start date and time.
                    If Not bolUseCheckInTime Then
                        .AddWithValue(StringTable.GetString2(10516), DateFormatting.FormatDate(dicCheckInInfo(96), False, True, True))
                        .AddWithValue(StringTable.GetString2(10520), DateFormatting.FormatDateRange(dteEndDate, dteEndTime))
                    Else
                        .AddWithValue(StringTable.GetString2(10524), DateFormatting.FormatDateRange(CDate(dicCheckInInfo(96)), CDate(dicCheckInInfo(161))))
                        .AddWithValue(StringTable.GetString2(10528), DateFormatting.FormatDateRange(dteEndDate, dteEndTime))
                    End If
                    .AddWithValue(StringTable.GetString2(10532), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    ' Val reads the leading number in the text and gives 0 when there is none, so
                    ' an empty or non-numeric entry in these keys passes 0 instead of raising.
                    ' CInt then rounds the result, so for example "12abc" becomes 12.
                    .AddWithValue(StringTable.GetString2(10536), CInt(Val(dicCheckInInfo(211))))
                    .AddWithValue(StringTable.GetString2(10540), CInt(Val(dicCheckInInfo(159))))
                    .AddWithValue(StringTable.GetString2(10544), AppState.ClientModuleId)
                    .AddWithValue(StringTable.GetString2(10548), CInt(Val(dicCheckInInfo(126))))
                    ' AppSettings.ShowParameters also decides how the two current-time values are
                    ' built. When it is set, the time is formatted, shifted by
                    ' AppState.ApplyTimeOffset and paired with the reference date; otherwise
                    ' DateTime.Now is passed unchanged.
                    If AppSettings.ShowParameters Then
                        ' The formatted date and time are parsed back with CDate under the current
                        ' culture. AppState.dateFormat and AppState.ShortTimePattern must therefore
                        ' produce text that culture can read.
                        dteNow = CDate(Format(Now, AppState.dateFormat) & StringTable.GetString2(10552) & Format(Now, AppState.ShortTimePattern))
                        dteNow = AppState.ApplyTimeOffset(dteNow)
                        .AddWithValue(StringTable.GetString2(10556), DateFormatting.FormatDateRange(dteNow, dteNow))
                        ' The second value joins the text of AppState.ReferenceDate with the
                        ' current time before the offset is applied. This ties the time to the
                        ' reference day rather than to today.
                        dteNow = CDate(CStr(AppState.ReferenceDate) & StringTable.GetString2(10560) & Format(Now, AppState.ShortTimePattern))
                        dteNow = AppState.ApplyTimeOffset(dteNow)
                        ' Formatting through AppState.TimeDisplayFormat and parsing back keeps
                        ' only the parts of the time that format shows.
                        .AddWithValue(StringTable.GetString2(10564), DateFormatting.FormatDateRange(AppState.ReferenceDate, CDate(Format(dteNow, AppState.TimeDisplayFormat))))
                    Else
                        .AddWithValue(StringTable.GetString2(10568), DateFormatting.FormatDateRange(DateTime.Now, DateTime.Now))
                        .AddWithValue(StringTable.GetString2(10572), DateFormatting.FormatDateRange(AppState.ReferenceDate, DateTime.Now))
                    End If
                    ' Val returns a Double, so these two keys reach the procedure as
                    ' floating-point values, unlike the CInt keys above.
                    .AddWithValue(StringTable.GetString2(10576), Val(dicCheckInInfo(112)))
                    .AddWithValue(StringTable.GetString2(10580), Val(dicCheckInInfo(111)))
                    If bolOptionFlag Then
                        .AddWithValue(StringTable.GetString2(10584), 1)
                    Else
                        .AddWithValue(StringTable.GetString2(10588), 0)
                    End If
                    ' Key 91 is sent here and also decides, after a successful save, whether
                    ' InsertPendingEntry runs.
                    .AddWithValue(StringTable.GetString2(10592), Val(dicCheckInInfo(91)))
                    .AddWithValue(StringTable.GetString2(10596), AppState.ShiftId)
                    ' The output parameter starts at 0. After execution, the result code is read
                    ' back through the command's parameter collection.
                    .AddWithValue(StringTable.GetString2(10600), 0).Direction = ParameterDirection.Output
                End With

                'executing the command
                .ExecuteNonQuery()
                ' A DBNull in that parameter would make CInt throw, and the general handler would
                ' then log it and return False.
                intResult = CInt(.Parameters(StringTable.GetString2(10604)).Value)

                ' Any non-zero code returns False before CRS, mail and the pending entry run. A
                ' rejected save therefore has none of those side effects.
                If intResult <> 0 Then
                    ' The parameter dump is built before the Select so that unexpected codes can
                    ' be logged with it. cmdSave was assigned above and is not Nothing here.
                    Dim strParameters As String = ""
                    If cmdSave IsNot Nothing Then
                        Dim objCommon As Common = New Common()
                        strParameters = objCommon.GetCommandParameters(cmdSave)
                        objCommon = Nothing
                    End If

                    ' Codes 200, 300 and 400 only show an information box. Every other code goes
                    ' to AppState.HandleError with the code and the parameter dump.
                    Select Case intResult
                        Case 200, 300
                            If intResult = 200 Then
                                zaldetiaMsgBox.Show(StringTable.GetString2(10608), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Else
                                zaldetiaMsgBox.Show(StringTable.GetString2(10612), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        Case 400
                            zaldetiaMsgBox.Show(StringTable.GetString2(10616), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Case Else
                            AppState.HandleError(StringTable.GetString2(10620) & Err.Source, StringTable.GetString2(10624) & CStr(intResult) & StringTable.GetString2(10628), StringTable.GetString2(10632) & strParameters)
                    End Select
                    Return False
                End If

                ' Runs only when AppState.IsCrsLicensed is set. The range ends one day before key
                ' 98: a start on the 10th with key 98 on the 13th requests the 10th to the 12th.
                ' An exception here reaches the general handler, so the method returns False even
                ' though the procedure has already run.
                If AppState.IsCrsLicensed Then
                    objCrs = New CrsRequestService()
                    objCrs.RequestInventory(CDate(dicCheckInInfo(96)), DateAdd(DateInterval.Day, -1, CDate(dicCheckInInfo(98))), CInt(dicCheckInInfo(153)), "")
                    objCrs = Nothing
                End If

                ' Key 96 is the start date, and key 161 the start time when check-in time is on.
                ' Only the date part is used unless check-in time is on, and then the two are
                ' joined. Mail errors are handled inside and do not change this method's result.
                SendCheckInMail(dicCheckInInfo, bolUseCheckInTime, CDate(dicCheckInInfo(96)), If(bolUseCheckInTime, CDate(dicCheckInInfo(161)), CDate(dicCheckInInfo(96))), dteEndDate, dteEndTime)
            End With

            ' Only a positive key 91 queues the pending entry. Errors inside InsertPendingEntry
            ' are logged there and leave this method's True result unchanged.
            If Val(dicCheckInInfo(91)) > 0 Then
                InsertPendingEntry(CInt(Val(dicCheckInInfo(91))))
            End If

            Return True

        Catch exSqlException As SqlException
            Dim strParameters As String = ""
            If cmdSave IsNot Nothing Then
                Dim objCommon As Common = New Common()
                strParameters = objCommon.GetCommandParameters(cmdSave)
                objCommon = Nothing
            End If
            AppState.HandleError(StringTable.GetString2(10636), exSqlException.ToString(), StringTable.GetString2(10640) & strParameters)
            Return False
        Catch exException As Exception
            Dim strParameters As String = ""
            If cmdSave IsNot Nothing Then
                Dim objCommon As Common = New Common()
                strParameters = objCommon.GetCommandParameters(cmdSave)
                objCommon = Nothing
            End If
            AppState.HandleError(StringTable.GetString2(10644), exException.ToString(), StringTable.GetString2(10648) & strParameters)
            Return False
        Finally 'cleaning up variables
            ' Clearing the collection detaches the parameters from the command. The shared
            ' connection itself is left as it is.
            If Not IsNothing(cmdSave) Then
                cmdSave.Parameters.Clear()
                cmdSave = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the per-bill state and then the grid in one call. It resets both discount bases and
    ''' keeps intCheckIn, dblDiscount and dblPercentage in fields for CalculateDiscount. It then
    ''' fills the rate, payment and extra-charge tables before handing over to BuildBillGrid.
    ''' bolIsGroupBill switches the rate query, skips the room count and the date walk, and changes
    ''' the description layout.
    ''' </summary>
    Public Sub LoadBillingData(ByVal grdBill As KryptonDataGridView, ByVal intCheckIn As Integer, ByVal dteFromDate As DateTime, ByVal dteToDate As DateTime, ByVal dblRoomRate As Double, ByVal dblDiscount As Double, ByVal dblPercentage As Double, Optional ByVal bolApplyRoomRate As Boolean = False, Optional ByVal bolIsGroupBill As Boolean = False)

        Dim bolMultipleRooms As Boolean
        Dim dblRate As Double
        Dim cmdCharges As SqlCommand
        Dim dtaBill As SqlDataAdapter
        Dim dtbRates As DataTable
        Dim strSQL As String = ""

        dtbRates = New DataTable
        bolMultipleRooms = False
        dtaBill = Nothing
        cmdCharges = Nothing

        Try
            Dim intRow As Integer
            Dim drwBill As DataRow

            ' Resetting here is what stops BuildBillGrid's running sums from carrying over from
            ' the previous bill.
            dblChargeTotal = 0.0
            dblRoundedChargeTotal = 0.0
            intCheckInID = intCheckIn
            dblDiscountAmount = dblDiscount
            dblDiscountPercentage = dblPercentage

            dtbBillDetails = New DataTable
            dtbBillDetails.Columns.Add(StringTable.GetString2(10652))
            dtbBillDetails.Columns.Add(StringTable.GetString2(10656))
            dtbBillDetails.Columns.Add(StringTable.GetString2(10660))
            dtbBillDetails.Columns.Add(StringTable.GetString2(10664))
            dtbBillDetails.Columns.Add(StringTable.GetString2(10668))

            dtbRates = New DataTable
            If Not bolIsGroupBill Then
                strSQL = StringTable.GetString2(10672) & CStr(intCheckInID) & StringTable.GetString2(10676)
            Else
                strSQL = StringTable.GetString2(10680) & CStr(intCheckInID) & StringTable.GetString2(10684)
            End If
            dtaBill = New SqlDataAdapter(strSQL, AppState.DbConnection)
            dtaBill.Fill(dtbRates)
            dtaBill.Dispose()

            If Not bolIsGroupBill Then
                strSQL = StringTable.GetString2(10688) & CStr(intCheckInID) & StringTable.GetString2(10692)
                ' A count above 1 marks a stay with several rooms, which adds one more segment to
                ' every description. Val turns an empty or non-numeric result into 0, which is
                ' treated as a single room.
                If Val(DatabaseModule.QueryString(strSQL)) > 1 Then
                    bolMultipleRooms = True
                End If
            End If

            ' The cursor starts at the end date and steps back a day whenever a row's date is
            ' earlier. When it reaches dteFromDate, dteToDate is reset to the next day. For
            ' example, with from = 10 and to = 11, the cursor starts at 11, a row dated 10 moves
            ' it to 10, and dteToDate becomes 11 again.
            dteCurrentDate = dteToDate

            If dtbRates.Rows.Count > 0 Then
                For intRow = 0 To dtbRates.Rows.Count - 1
                    drwBill = dtbBillDetails.NewRow()

                    If Not bolIsGroupBill Then
                        If dtbRates.Rows(intRow)(StringTable.GetString2(10696)) < dteCurrentDate Then
                            dteCurrentDate = DateAdd(DateInterval.Day, -1, dteCurrentDate)
                        End If
                        If dteCurrentDate = dteFromDate Then
                            dteToDate = DateAdd(DateInterval.Day, 1, dteCurrentDate)
                        End If
                    End If

                    ' The first detail column is copied straight from the rate row.
                    drwBill(StringTable.GetString2(10700)) = dtbRates.Rows(intRow)(StringTable.GetString2(10704))

                    ' The entered room rate replaces the stored rate only when bolApplyRoomRate is
                    ' set and the cursor lies inside the row's two bounding dates, both ends
                    ' included. And evaluates all three operands, so both date columns are
                    ' compared for every row even when bolApplyRoomRate is False.
                    If dteCurrentDate >= dtbRates.Rows(intRow)(StringTable.GetString2(10708)) And dteCurrentDate <= dtbRates.Rows(intRow)(StringTable.GetString2(10712)) And bolApplyRoomRate Then
                        ' Formatting and parsing back rounds the rate to the precision
                        ' AppState.AmountFormat gives, so the stored value matches what the grid
                        ' shows.
                        dblRate = CDbl(Format(dblRoomRate, AppState.AmountFormat))
                    Else
                        dblRate = CDbl(Format(dtbRates.Rows(intRow)(StringTable.GetString2(10716)), AppState.AmountFormat))
                    End If

                    If Not bolIsGroupBill Then
                        If bolMultipleRooms Then
                            ' IIf evaluates both branches before choosing, so both candidate
                            ' columns are read for every row. One of them is picked depending on
                            ' whether two other columns are equal.
                            drwBill(StringTable.GetString2(10720)) = IIf(dtbRates.Rows(intRow)(StringTable.GetString2(10724)) = dtbRates.Rows(intRow)(StringTable.GetString2(10728)), dtbRates.Rows(intRow)(StringTable.GetString2(10732)), dtbRates.Rows(intRow)(StringTable.GetString2(10736))) & StringTable.GetString2(10740) & dtbRates.Rows(intRow)(StringTable.GetString2(10744)) & StringTable.GetString2(10748) & dtbRates.Rows(intRow)(StringTable.GetString2(10752))
                        Else
                            drwBill(StringTable.GetString2(10756)) = IIf(dtbRates.Rows(intRow)(StringTable.GetString2(10760)) = dtbRates.Rows(intRow)(StringTable.GetString2(10764)), dtbRates.Rows(intRow)(StringTable.GetString2(10768)), dtbRates.Rows(intRow)(StringTable.GetString2(10772))) & StringTable.GetString2(10776) & dtbRates.Rows(intRow)(StringTable.GetString2(10780))
                        End If
                    Else
                        drwBill(StringTable.GetString2(10784)) = IIf(dtbRates.Rows(intRow)(StringTable.GetString2(10788)) = dtbRates.Rows(intRow)(StringTable.GetString2(10792)), dtbRates.Rows(intRow)(StringTable.GetString2(10796)), dtbRates.Rows(intRow)(StringTable.GetString2(10800))) & StringTable.GetString2(10804) & dtbRates.Rows(intRow)(StringTable.GetString2(10808))
                    End If

                    ' The stop test runs before Rows.Add. A row whose date is on or after
                    ' dteToDate ends the loop and is not placed in dtbBillDetails.
                    If dtbRates.Rows(intRow)(StringTable.GetString2(10812)) >= dteToDate Then
                        Exit For
                    End If

                    ' The cursor is reset to dteToDate and may step back once more. The rate and
                    ' description are then recomputed and overwrite the first pair, so the row
                    ' that is added carries these second values.
                    dteCurrentDate = dteToDate
                    If Not bolIsGroupBill AndAlso dtbRates.Rows(intRow)(StringTable.GetString2(10816)) < dteCurrentDate Then
                        dteCurrentDate = DateAdd(DateInterval.Day, -1, dteCurrentDate)
                    End If

                    If dteCurrentDate >= dtbRates.Rows(intRow)(StringTable.GetString2(10820)) And dteCurrentDate <= dtbRates.Rows(intRow)(StringTable.GetString2(10824)) And bolApplyRoomRate Then
                        dblRate = CDbl(Format(dblRoomRate, AppState.AmountFormat))
                    Else
                        dblRate = CDbl(Format(dtbRates.Rows(intRow)(StringTable.GetString2(10828)), AppState.AmountFormat))
                    End If

                    If Not bolIsGroupBill Then
                        If bolMultipleRooms Then
                            drwBill(StringTable.GetString2(10832)) = IIf(dtbRates.Rows(intRow)(StringTable.GetString2(10836)) = dtbRates.Rows(intRow)(StringTable.GetString2(10840)), dtbRates.Rows(intRow)(StringTable.GetString2(10844)), dtbRates.Rows(intRow)(StringTable.GetString2(10848))) & StringTable.GetString2(10852) & dtbRates.Rows(intRow)(StringTable.GetString2(10856)) & StringTable.GetString2(10860) & dtbRates.Rows(intRow)(StringTable.GetString2(10864))
                        Else
                            drwBill(StringTable.GetString2(10868)) = IIf(dtbRates.Rows(intRow)(StringTable.GetString2(10872)) = dtbRates.Rows(intRow)(StringTable.GetString2(10876)), dtbRates.Rows(intRow)(StringTable.GetString2(10880)), dtbRates.Rows(intRow)(StringTable.GetString2(10884))) & StringTable.GetString2(10888) & dtbRates.Rows(intRow)(StringTable.GetString2(10892))
                        End If
                    Else
                        drwBill(StringTable.GetString2(10896)) = IIf(dtbRates.Rows(intRow)(StringTable.GetString2(10900)) = dtbRates.Rows(intRow)(StringTable.GetString2(10904)), dtbRates.Rows(intRow)(StringTable.GetString2(10908)), dtbRates.Rows(intRow)(StringTable.GetString2(10912))) & StringTable.GetString2(10916) & dtbRates.Rows(intRow)(StringTable.GetString2(10920))
                    End If

                    drwBill(StringTable.GetString2(10924)) = dblRate
                    drwBill(StringTable.GetString2(10928)) = dtbRates.Rows(intRow)(StringTable.GetString2(10932))
                    dtbBillDetails.Rows.Add(drwBill)
                Next
            End If

            ' Payments are loaded by check-in ID and shown as they are.
            dtbPayments = New DataTable
            strSQL = StringTable.GetString2(10936) & CStr(intCheckInID) & StringTable.GetString2(10940)
            dtaBill = New SqlDataAdapter(strSQL, AppState.DbConnection)
            dtaBill.Fill(dtbPayments)
            dtaBill.Dispose()

            dtbExtraCharges = New DataTable
            ' The query text is built from fixed pieces with AppState.AppName and
            ' AppState.MessageTokenOne spliced in. AppState.PreviewLength, the Authorized status
            ' and the check-in ID are passed as parameters.
            strSQL = StringTable.GetString2(10944)
            strSQL += StringTable.GetString2(10948)
            strSQL = strSQL & StringTable.GetString2(10952) & AppState.AppName & StringTable.GetString2(10956) & AppState.MessageTokenOne & StringTable.GetString2(10960)

            cmdCharges = New SqlCommand()
            With cmdCharges
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(10964), AppState.PreviewLength)
                .Parameters.AddWithValue(StringTable.GetString2(10968), Enumerations.gEnumAuthorizeStatus.Authorized)
                .Parameters.AddWithValue(StringTable.GetString2(10972), intCheckInID)
            End With
            dtaBill = New SqlDataAdapter()
            dtaBill.SelectCommand = cmdCharges
            dtaBill.Fill(dtbExtraCharges)

            ' The grid is built only after all three tables have loaded. A failure in any query
            ' above skips it and leaves the grid unchanged.
            BuildBillGrid(grdBill, bolIsGroupBill)

        Catch exSqlException As SqlException
            ' The log gets the last query text built, which for the extra-charges command is text
            ' whose parameters are not filled in.
            AppState.HandleError(StringTable.GetString2(10976), exSqlException.Message, strSQL)
        Catch exException As Exception
            AppState.HandleError(StringTable.GetString2(10980), exException.Message, "")
        Finally 'cleaning up variables
            dtaBill = Nothing
            If Not IsNothing(cmdCharges) Then
                cmdCharges.Parameters.Clear()
                cmdCharges = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Lays out, in this order: a header, one line per bill-detail row, a subtotal, payments,
    ''' non-zero extra charges, the discount, the total and the balance. It reads the tables and
    ''' totals that LoadBillingData left in fields. CalculateDiscount runs between the charges and
    ''' the discount row, so the discount shown is whatever that call leaves in dblDiscountAmount.
    ''' Only the grid's contents and settings are changed.
    ''' </summary>
    Public Sub BuildBillGrid(ByRef grdBill As KryptonDataGridView, ByVal bolIsGroupBill As Boolean)

        Dim intRow As Integer = 0
        Dim dblDiscount As Double
        dblDiscount = 0.0
        Dim dblAmountTotal As Double = 0.0
        Dim intGridRow As Integer
        Dim dblBillTotal As Double
        Dim dblPaidTotal As Double
        Dim colGrid As DataGridViewColumn

        Try
            With grdBill
                ' Columns are rebuilt on every call, so the indexes 0 to 4 used below follow the
                ' order of the Add calls.
                .Columns.Clear()
                .Rows.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .MultiSelect = False
                .BackgroundColor = Color.White
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .GridStyles.StyleColumn = GridStyle.List

                .Columns.Add(StringTable.GetString2(11000), StringTable.GetString2(11004))
                .Columns.Add(StringTable.GetString2(11008), StringTable.GetString2(11012))
                ' Group bills only get different headings for the two middle columns. The rest of
                ' the layout is shared, apart from the widths set at the end.
                If Not bolIsGroupBill Then
                    .Columns.Add(StringTable.GetString2(11016), StringTable.GetString2(11020))
                    .Columns.Add(StringTable.GetString2(11024), StringTable.GetString2(11028))
                Else
                    .Columns.Add(StringTable.GetString2(11032), StringTable.GetString2(11036))
                    .Columns.Add(StringTable.GetString2(11040), StringTable.GetString2(11044))
                End If
                .Columns.Add(StringTable.GetString2(11048), StringTable.GetString2(11052))

                .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(2).DefaultCellStyle.Format = AppState.AmountFormat
                .Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(3).DefaultCellStyle.Format = AppState.AmountFormat

                ' Every column is read-only. Column 0 and column 4 are hidden, which leaves three
                ' visible columns.
                For Each colGrid In grdBill.Columns
                    Select Case colGrid.Index
                        Case 0
                            colGrid.ReadOnly = True
                            colGrid.Visible = False
                        Case 1
                            colGrid.ReadOnly = True
                        Case 2
                            colGrid.ReadOnly = True
                        Case 3
                            colGrid.ReadOnly = True
                        Case 4
                            colGrid.ReadOnly = True
                            colGrid.Visible = False
                        Case Else
                            colGrid.ReadOnly = True
                            colGrid.Visible = False
                    End Select
                Next

                ' intGridRow always holds the index of the row just added. Each block adds a row
                ' and then addresses it by that index, so rows must not be inserted anywhere else
                ' in between.
                intGridRow = 0
                .Rows.Add()
                .Rows(intGridRow).Cells(StringTable.GetString2(11056)).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(intGridRow).Cells(StringTable.GetString2(11060)).Value = Replace(StringTable.GetString2(11064), StringTable.GetString2(11068), AppState.AppName)

                For intRow = 0 To dtbBillDetails.Rows.Count - 1
                    intGridRow += 1
                    .Rows.Add()
                    .Rows(intGridRow).Cells(StringTable.GetString2(11072)).Value = dtbBillDetails.Rows(intRow)(StringTable.GetString2(11076))
                    .Rows(intGridRow).Cells(StringTable.GetString2(11080)).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Rows(intGridRow).Cells(StringTable.GetString2(11084)).Value = dtbBillDetails.Rows(intRow)(StringTable.GetString2(11088))
                    ' The cell holds formatted text. With a two-decimal AmountFormat, for example,
                    ' 120.456 shows as 120.46, and the subtotal below adds the same 120.46.
                    .Rows(intGridRow).Cells(StringTable.GetString2(11092)).Value = Format(CDbl(dtbBillDetails.Rows(intRow)(StringTable.GetString2(11096))), AppState.AmountFormat)
                    ' The amount subtotal sums each row already rounded through AppState.AmountFormat.
                    ' The next two lines add to the discount bases: the first raw, the second
                    ' rounded.
                    dblAmountTotal += Val(Format(Convert.ToDouble(dtbBillDetails.Rows(intRow)(StringTable.GetString2(11100))), AppState.AmountFormat))
                    dblChargeTotal += dtbBillDetails.Rows(intRow)(StringTable.GetString2(11104))
                    dblRoundedChargeTotal += Val(Format(Convert.ToDouble(dtbBillDetails.Rows(intRow)(StringTable.GetString2(11108))), AppState.AmountFormat))
                Next

                ' Unlike the formatted lines above, the subtotal is stored as a Double.
                intGridRow += 1
                .Rows.Add()
                .Rows(intGridRow).Cells(StringTable.GetString2(11112)).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(intGridRow).Cells(StringTable.GetString2(11116)).Value = StringTable.GetString2(11120)
                .Rows(intGridRow).Cells(StringTable.GetString2(11124)).Value = dblAmountTotal

                ' Payment rows are added without filtering.
                For intRow = 0 To dtbPayments.Rows.Count - 1
                    intGridRow += 1
                    .Rows.Add()
                    .Rows(intGridRow).Cells(StringTable.GetString2(11128)).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Rows(intGridRow).Cells(StringTable.GetString2(11132)).Value = dtbPayments.Rows(intRow)(StringTable.GetString2(11136))
                    .Rows(intGridRow).Cells(StringTable.GetString2(11140)).Value = dtbPayments.Rows(intRow)(StringTable.GetString2(11144))
                Next

                ' Val reads the amount, and rows that come out as zero are left off the bill.
                For intRow = 0 To dtbExtraCharges.Rows.Count - 1
                    If Val(dtbExtraCharges.Rows(intRow)(StringTable.GetString2(11148))) <> 0 Then
                        intGridRow += 1
                        .Rows.Add()
                        .Rows(intGridRow).Cells(StringTable.GetString2(11152)).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Rows(intGridRow).Cells(StringTable.GetString2(11156)).Value = dtbExtraCharges.Rows(intRow)(StringTable.GetString2(11160))
                        .Rows(intGridRow).Cells(StringTable.GetString2(11164)).Value = Format(Val(dtbExtraCharges.Rows(intRow)(StringTable.GetString2(11168))), AppState.AmountFormat)
                    End If
                Next

                ' This call has to come after the detail loop, because it reads the two charge
                ' totals that loop accumulated. It also has to come before the discount row, which
                ' shows its result.
                CalculateDiscount()

                intGridRow += 1
                .Rows.Add()
                .Rows(intGridRow).Cells(StringTable.GetString2(11172)).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(intGridRow).Cells(StringTable.GetString2(11176)).Value = StringTable.GetString2(11180)
                .Rows(intGridRow).Cells(StringTable.GetString2(11184)).Value = Format(dblDiscountAmount, AppState.AmountFormat)
                ' The discount is read back from the cell text, so the total below subtracts the
                ' rounded amount that is displayed.
                dblDiscount = CDbl(.Rows(intGridRow).Cells(StringTable.GetString2(11188)).Value)

                intGridRow += 1
                .Rows.Add()
                .Rows(intGridRow).DefaultCellStyle.Font = New Font(.Font, FontStyle.Bold)
                .Rows(intGridRow).Cells(StringTable.GetString2(11192)).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(intGridRow).Cells(StringTable.GetString2(11196)).Value = StringTable.GetString2(11200)

                ' Scans every grid row added so far, including the header and subtotal rows.
                ' Comparisons are late-bound, and an empty cell compares as zero, so rows with no
                ' value in the tested column are skipped. The bill sum also skips rows whose other
                ' tested cell equals one fixed string.
                For intRow = 0 To grdBill.RowCount - 1
                    If grdBill(StringTable.GetString2(11204), intRow).Value <> 0.0 And grdBill(StringTable.GetString2(11208), intRow).Value <> StringTable.GetString2(11212) Then
                        dblBillTotal += .Rows(intRow).Cells(StringTable.GetString2(11216)).Value
                    End If
                    If grdBill(StringTable.GetString2(11220), intRow).Value <> 0.0 Then
                        dblPaidTotal += .Rows(intRow).Cells(StringTable.GetString2(11224)).Value
                    End If
                Next

                ' Example: a bill sum of 500, a discount of 50 and payments of 300 give 450 on
                ' this row. The row below then shows a balance of 150 in red.
                .Rows(intGridRow).Cells(StringTable.GetString2(11228)).Value = CDbl(Format(dblBillTotal, AppState.AmountFormat)) - dblDiscount
                dblBillTotal = CDbl(.Rows(intGridRow).Cells(StringTable.GetString2(11232)).Value)
                .Rows(intGridRow).Cells(StringTable.GetString2(11236)).Value = Format(dblPaidTotal, AppState.AmountFormat)

                intGridRow += 1
                .Rows.Add()
                .Rows(intGridRow).DefaultCellStyle.Font = New Font(.Font, FontStyle.Bold)
                .Rows(intGridRow).Cells(StringTable.GetString2(11240)).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(intGridRow).Cells(StringTable.GetString2(11244)).Value = StringTable.GetString2(11248)
                .Rows(intGridRow).Cells(StringTable.GetString2(11252)).Value = Format(dblBillTotal - dblPaidTotal, AppState.AmountFormat)
                ' Any non-zero balance, including an overpayment, is drawn in red.
                If dblBillTotal - dblPaidTotal <> 0 Then
                    .Rows(intGridRow).DefaultCellStyle.ForeColor = Color.Red
                    .Rows(intGridRow).DefaultCellStyle.SelectionForeColor = Color.Red
                End If

                ' Columns 2 and 3 share one width. Column 1 is then resized to the width remaining
                ' after the others.
                If Not bolIsGroupBill Then
                    .Columns(1).Width = 180
                    .Columns(2).Width = 130
                Else
                    .Columns(1).Width = 250
                    .Columns(2).Width = 85
                End If
                .Columns(3).Width = .Columns(2).Width
                .Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(grdBill, 1, 8)

                ' Total changes only when the whole layout succeeds. An exception before this
                ' point leaves the previous value.
                dblTotalAmount = dblBillTotal
            End With
        Catch exException As Exception
            AppState.HandleError(StringTable.GetString2(11256), exException.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Works in one of two directions. With UsePercentage set it turns dblDiscountPercentage into
    ''' an amount; otherwise it turns dblDiscountAmount into a percentage. Both directions use a
    ''' base summed from up to four amounts selected by four flag characters. It reads intCheckInID
    ''' and both charge totals, so it depends on LoadBillingData and BuildBillGrid's detail loop
    ''' having run first.
    ''' </summary>
    Private Sub CalculateDiscount()

        Dim cmdTotals As SqlCommand
        Dim rdrTotals As SqlDataReader
        Dim dblBaseAmount As Double
        Dim dblSecondAmount As Double
        Dim dblFourthAmount As Double
        Dim strSQL As String = ""

        dblBaseAmount = 0.0
        dblFourthAmount = 0.0
        dblSecondAmount = 0.0
        cmdTotals = Nothing
        rdrTotals = Nothing

        Try
            Dim strFlags As String

            cmdTotals = New SqlCommand()
            With cmdTotals
                strSQL = StringTable.GetString2(11260) & CStr(intCheckInID) & StringTable.GetString2(11264)
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = strSQL
                .Parameters.Clear()

                ' Only the first row is read. If there are no rows, both amounts stay at 0.
                rdrTotals = .ExecuteReader()
                If rdrTotals.HasRows Then
                    rdrTotals.Read()
                    dblSecondAmount = CDbl(rdrTotals(StringTable.GetString2(11268)))
                    dblFourthAmount = CDbl(rdrTotals(StringTable.GetString2(11272)))
                End If
                rdrTotals.Close()
            End With

            dblBaseAmount = 0.0
            ' When CalcCode matches the fixed string, the flags come from a query by check-in ID.
            ' Otherwise they come from the billing-options form.
            If strCalcCode = StringTable.GetString2(11276) Then
                strFlags = DatabaseModule.QueryString(StringTable.GetString2(11280) & CStr(intCheckInID) & "")
                ' Each flag position adds one amount: position 1 the raw charge total, positions 2
                ' and 4 the two amounts read above, and position 3 the rounded charge total.
                If Mid(strFlags, 1, 1) = StringTable.GetString2(11284) Then
                    dblBaseAmount += dblChargeTotal
                End If
                If Mid(strFlags, 2, 1) = StringTable.GetString2(11288) Then
                    dblBaseAmount += dblSecondAmount
                End If
                If Mid(strFlags, 3, 1) = StringTable.GetString2(11292) Then
                    dblBaseAmount += dblRoundedChargeTotal
                End If
                If Mid(strFlags, 4, 1) = StringTable.GetString2(11296) Then
                    dblBaseAmount += dblFourthAmount
                End If
            Else
                ' My.Forms returns the form's default instance and creates it if it does not
                ' exist. GetIncludeFlags is called once for each position.
                If Mid(My.Forms.frmBillingOptions.GetIncludeFlags(), 1, 1) = StringTable.GetString2(11300) Then
                    dblBaseAmount += dblChargeTotal
                End If
                If Mid(My.Forms.frmBillingOptions.GetIncludeFlags(), 2, 1) = StringTable.GetString2(11304) Then
                    dblBaseAmount += dblSecondAmount
                End If
                If Mid(My.Forms.frmBillingOptions.GetIncludeFlags(), 3, 1) = StringTable.GetString2(11308) Then
                    dblBaseAmount += dblRoundedChargeTotal
                End If
                If Mid(My.Forms.frmBillingOptions.GetIncludeFlags(), 4, 1) = StringTable.GetString2(11312) Then
                    dblBaseAmount += dblFourthAmount
                End If
            End If

            ' Example: a base of 2000 at 10 percent gives a discount of 200. The percentage itself
            ' is kept as given.
            If bolUsePercentage Then
                dblDiscountAmount = CDbl(Format(dblBaseAmount * dblDiscountPercentage / 100, AppState.AmountFormat))
                Exit Sub
            End If

            ' A zero or negative base leaves the previous percentage untouched, so no division by
            ' zero occurs. Example: a discount of 150 on a base of 1000 gives 15.
            If dblBaseAmount <= 0 Then
            Else
                dblDiscountPercentage = CDbl(Format(100 * dblDiscountAmount / dblBaseAmount, AppState.AmountFormat))
            End If

        Catch exException As Exception
            AppState.HandleError(StringTable.GetString2(11316), exException.Message, strSQL)
        Finally 'cleaning up variables
            If Not IsNothing(rdrTotals) Then
                If Not rdrTotals.IsClosed Then
                    rdrTotals.Close()
                End If
                rdrTotals = Nothing
            End If
            If Not IsNothing(cmdTotals) Then
                cmdTotals.Parameters.Clear()
                cmdTotals = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Produces a confirmation file through SchedulerHost and mails it to the address
    ''' GetMailAddress chooses. Nothing happens unless both AppState.MailOnCheckOut and
    ''' AppState.IsPageBreak are set. Every exception is logged here rather than passed to
    ''' SaveReservation, and the fallback flag is cleared in Finally whatever the outcome.
    ''' </summary>
    Private Sub SendCheckInMail(ByVal dicCheckInInfo As Dictionary(Of Integer, String), ByVal bolUseCheckInTime As Boolean, ByVal dteStartDate As DateTime, ByVal dteStartTime As DateTime, ByVal dteEndDate As DateTime, ByVal dteEndTime As DateTime)

        Dim intCheckIn As Integer
        Dim objEmail As Email
        Dim objScheduler As SchedulerHost
        Dim strToAddress As String = ""

        ' Key 1, read with Val, is the number that appears in the confirmation file's path.
        intCheckIn = CInt(Val(dicCheckInInfo(1)))

        Try
            If Not AppState.MailOnCheckOut Or Not AppState.IsPageBreak Then
                Exit Sub
            End If

            objScheduler = New SchedulerHost()
            ' GetMailAddress may show a selection form and may set the fallback flag. When it
            ' returns False, no file is produced and no mail is sent.
            If GetMailAddress(strToAddress, dicCheckInInfo) Then

                ' CheckOutMailFolio chooses which scheduler call produces the confirmation file. With any
                ' other value nothing is produced, but an existing file is still mailed.
                Select Case AppState.CheckOutMailFolio
                    Case 0
                        ' Case 0 converts keys 1, 89 and 90 with CInt alone, so non-numeric text
                        ' there raises an exception that the handler below logs. The other cases
                        ' read those keys through Val.
                        objScheduler.InvokeExternalSecondary(CInt(dicCheckInInfo(1)), CInt(dicCheckInInfo(89)), CInt(dicCheckInInfo(90)), False, True, 1)
                    Case 1
                        objScheduler.InvokeExternalPrimary(CInt(Val(dicCheckInInfo(1))), CInt(Val(dicCheckInInfo(89))), CInt(Val(dicCheckInInfo(90))), False, True, 1)
                    Case 2
                        If Not bolUseCheckInTime Then
                            objScheduler.InvokeExternalWithDates(CInt(Val(dicCheckInInfo(1))), CInt(Val(dicCheckInInfo(89))), CInt(Val(dicCheckInInfo(90))), dteStartDate.Date, dteEndDate.Date, 0, Val(dicCheckInInfo(112)), Val(dicCheckInInfo(111)), bolUseCheckInTime, False, CBool(dicCheckInInfo(157)), False, True, 1)
                        Else
                            ' With check-in time on, FormatDateRange joins each date and time as
                            ' text, and CDate parses the result back under the current culture.
                            objScheduler.InvokeExternalWithDates(CInt(Val(dicCheckInInfo(1))), CInt(Val(dicCheckInInfo(89))), CInt(Val(dicCheckInInfo(90))), CDate(DateFormatting.FormatDateRange(dteStartDate.Date, dteStartTime)), CDate(DateFormatting.FormatDateRange(dteEndDate.Date, dteEndTime)), 0, Val(dicCheckInInfo(112)), Val(dicCheckInInfo(111)), bolUseCheckInTime, False, CBool(dicCheckInInfo(157)), False, True, 1)
                        End If
                        ' Assigning Nothing to a My.Forms default instance disposes it, so the
                        ' next use creates a fresh form.
                        My.Forms.frmCheckInReport = Nothing
                End Select

                ' The path is built from AppState.ServerHost and the check-in number, and the same
                ' path is used for the attachment and for the delete.
                If File.Exists(AppState.ServerHost & StringTable.GetString2(11352) & CStr(intCheckIn) & StringTable.GetString2(11356)) Then
                    objEmail = New Email()
                    With objEmail
                        .ApplicationName = AppState.AppTitle
                        .DatabaseConnection = AppState.DbConnection
                        .FromAddress = AppState.Email
                        .strDisplayName = AppState.headerText1
                        ' In fallback mode the recipient is already AppState.CheckInCcAddress, so it is
                        ' not added again as CC.
                        If Not bolUseFallbackAddress Then
                            .ToAddress = strToAddress
                            .CC = AppState.CheckInCcAddress
                        Else
                            .ToAddress = strToAddress
                        End If
                        .Subject = AppState.headerText1 & StringTable.GetString2(11360) & dicCheckInInfo(4) & StringTable.GetString2(11364) & dicCheckInInfo(6)
                        ' The file is deleted only after SendEmail reports success. A failed send
                        ' leaves it in place.
                        If .SendEmail(AppState.ServerHost & StringTable.GetString2(11368) & CStr(intCheckIn) & StringTable.GetString2(11372), Nothing) Then
                            File.Delete(AppState.ServerHost & StringTable.GetString2(11376) & CStr(intCheckIn) & StringTable.GetString2(11380))
                            ' DoEvents processes pending window messages before the modal message
                            ' box opens.
                            Application.DoEvents()
                            zaldetiaMsgBox.Show(StringTable.GetString2(11384) & strToAddress & StringTable.GetString2(11388), AppState.AppTitle, MessageBoxIcon.Information)
                        End If
                    End With
                End If
            End If

        Catch exException As Exception
            AppState.HandleError(strModuleName & StringTable.GetString2(11392), exException.ToString(), "")
        Finally 'cleaning up variables
            objEmail = Nothing
            ' Clearing the flag stops a fallback in one call from suppressing the CC in the next.
            bolUseFallbackAddress = False
        End Try

    End Sub

    ''' <summary>
    ''' Puts the chosen recipient into strToAddress. It returns True only when both a recipient and
    ''' AppState.Email are non-empty. Keys 71 to 73 hold the candidate addresses and key 74 selects
    ''' the preferred one. bolUseFallbackAddress is set when the CC address becomes the recipient.
    ''' </summary>
    Private Function GetMailAddress(ByRef strToAddress As String, ByVal dicCheckInInfo As Dictionary(Of Integer, String)) As Boolean

        Dim intAddressCount As Integer

        Try
            If Not AppState.IsPageBreak Then
                Return False
            End If

            ' Values 1, 2 and 3 in key 74 select keys 71, 72 and 73. Any other value selects key
            ' 72.
            Select Case dicCheckInInfo(74)
                Case CStr(1)
                    strToAddress = dicCheckInInfo(71).ToString()
                Case CStr(2)
                    strToAddress = dicCheckInInfo(72).ToString()
                Case CStr(3)
                    strToAddress = dicCheckInInfo(73).ToString()
                Case Else
                    strToAddress = dicCheckInInfo(72).ToString()
            End Select

            ' Counts the non-empty candidates and, if the preferred one is empty, takes the first
            ' non-empty candidate in key order. Example: key 74 is 1, key 71 is empty, and keys 72
            ' and 73 are filled. Key 72 fills the recipient, the count reaches 2, and the
            ' selection form is shown.
            intAddressCount = 0
            If dicCheckInInfo(71).ToString() <> "" Then
                If strToAddress = "" Then
                    strToAddress = dicCheckInInfo(71).ToString()
                End If
                intAddressCount += 1
            End If
            If dicCheckInInfo(72).ToString() <> "" Then
                If strToAddress = "" Then
                    strToAddress = dicCheckInInfo(72).ToString()
                End If
                intAddressCount += 1
            End If
            If dicCheckInInfo(73).ToString() <> "" Then
                If strToAddress = "" Then
                    strToAddress = dicCheckInInfo(73).ToString()
                End If
                intAddressCount += 1
            End If

            ' With more than one candidate, the earlier choice is discarded and the selection form
            ' fills strToAddress. If the form leaves it empty, the fallback below applies.
            If intAddressCount > 1 Then
                strToAddress = ""
                My.Forms.EmailSelectionForm.SelectEmails(strToAddress, dicCheckInInfo)
                My.Forms.EmailSelectionForm = Nothing
            End If

            ' Falls back to the trimmed AppState.CheckInCcAddress. If that is empty too, no mail is
            ' sent.
            If strToAddress = "" Then
                strToAddress = Trim(AppState.CheckInCcAddress)
                If strToAddress = "" Then
                    Return False
                End If
                bolUseFallbackAddress = True
            End If

            ' The sender check runs only after a recipient exists. Without a sender, a localized
            ' message is shown and no mail is sent.
            If AppState.Email = "" Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(1088, StringTable.GetString2(11396)), AppState.AppTitle, MessageBoxIcon.Information)
                Return False
            End If

            Return True
        Catch exException As Exception
            AppState.HandleError(strModuleName & StringTable.GetString2(11400), exException.Message, "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Inserts one pending row for intLinkID together with AppState.ClientModuleId. It stops early
    ''' when either of the first two counts is non-zero, and inserts only when the third count is
    ''' zero. The count queries splice the Integer ID into their text, while the insert is
    ''' parameterised. Errors are logged and not rethrown.
    ''' </summary>
    Private Sub InsertPendingEntry(ByVal intLinkID As Integer)

        Dim dicParameters As Dictionary(Of String, String)
        Dim intCount As Integer
        Dim strSQL As String = ""

        dicParameters = Nothing
        intCount = 0

        Try
            dicParameters = New Dictionary(Of String, String)

            intCount = DatabaseModule.QueryInt(StringTable.GetString2(11404), StringTable.GetString2(11408) & CStr(intLinkID) & StringTable.GetString2(11412))
            If intCount <> 0 Then
                Exit Sub
            End If

            intCount = DatabaseModule.QueryInt(StringTable.GetString2(11416), StringTable.GetString2(11420) & CStr(intLinkID) & StringTable.GetString2(11424))
            If intCount <> 0 Then
                Exit Sub
            End If

            intCount = DatabaseModule.QueryInt(StringTable.GetString2(11428), StringTable.GetString2(11432) & CStr(intLinkID) & StringTable.GetString2(11436))
            If intCount = 0 Then
                strSQL = StringTable.GetString2(11440)
                dicParameters.Clear()
                dicParameters.Add(StringTable.GetString2(11444), CStr(AppState.ClientModuleId))
                dicParameters.Add(StringTable.GetString2(11448), CStr(intLinkID))
                DatabaseModule.ExecuteNonQueryWithParameters(strSQL, dicParameters)
            End If

        Catch exSqlException As SqlException
            AppState.HandleError(strModuleName & StringTable.GetString2(11452), exSqlException.ToString(), strSQL)
        Catch exException As Exception
            AppState.HandleError(strModuleName & StringTable.GetString2(11456), exException.ToString(), "")
        Finally 'cleaning up variables
            dicParameters = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Returns whether a query that uses intID in three places yields any row. On error it logs and
    ''' returns True, so a failed check reads the same as a found row.
    ''' </summary>
    Public Function CheckFlag(ByVal intID As Integer) As Boolean

        Dim strSQL As String = ""

        Try
            strSQL = StringTable.GetString2(11460) & CStr(intID) & StringTable.GetString2(11464) & CStr(intID) & StringTable.GetString2(11468) & CStr(intID) & StringTable.GetString2(11472)
            Return DatabaseModule.QueryHasRows(strSQL)
        Catch exException As Exception
            AppState.HandleError(strModuleName & StringTable.GetString2(11476), exException.Message, "")
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Returns the query's single value through Val. An empty, non-numeric or failed read gives 0,
    ''' and leading numeric text such as 12.5x gives 12.5.
    ''' </summary>
    Public Function ReadAmount(ByVal intID As Integer) As Double

        Dim dblAmount As Double
        Dim strSQL As String = ""

        dblAmount = 0.0

        Try
            strSQL = StringTable.GetString2(11480) & CStr(intID) & StringTable.GetString2(11484)
            dblAmount = Val(DatabaseModule.QueryString(strSQL))
            Return dblAmount
        Catch exException As Exception
            AppState.HandleError(strModuleName & StringTable.GetString2(11488), exException.Message, "")
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Writes the two columns of the first result row into the ByRef arguments. When the query
    ''' returns no rows or fails, both arguments keep the values the caller passed in, so callers
    ''' need to initialise them.
    ''' </summary>
    Public Sub ReadTotals(ByVal intID As Integer, ByRef dblFirstTotal As Double, ByRef dblSecondTotal As Double)

        Dim rdrTotals As SqlDataReader
        Dim cmdTotals As SqlCommand
        Dim strSQL As String = ""

        rdrTotals = Nothing
        cmdTotals = Nothing

        Try
            strSQL = StringTable.GetString2(11492) & CStr(intID) & StringTable.GetString2(11496)

            cmdTotals = New SqlCommand()
            With cmdTotals
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                rdrTotals = .ExecuteReader()
            End With

            If rdrTotals.HasRows Then
                rdrTotals.Read()
                dblFirstTotal = CDbl(rdrTotals(StringTable.GetString2(11500)))
                dblSecondTotal = CDbl(rdrTotals(StringTable.GetString2(11504)))
            End If
            rdrTotals.Close()

        Catch exException As Exception
            AppState.HandleError(strModuleName & StringTable.GetString2(11508), exException.Message, "")
        Finally 'cleaning up variables
            If Not IsNothing(rdrTotals) AndAlso Not rdrTotals.IsClosed Then
                rdrTotals.Close()
            End If
            rdrTotals = Nothing
            cmdTotals = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' When bolAllRates is set, one query is used. Otherwise intType at or below 0 selects a second
    ''' query and a positive intType a third. All three take intID as a parameter, and the method
    ''' returns the filled table, or Nothing after logging an error.
    ''' </summary>
    Public Function FetchRateTable(ByVal intID As Integer, ByVal intType As Integer, ByVal bolAllRates As Boolean) As DataTable

        Dim dtaRates As SqlDataAdapter
        Dim dtbRates As DataTable
        Dim strSQL As String = ""

        dtaRates = Nothing
        dtbRates = Nothing

        Try
            If Not bolAllRates Then
                If intType <= 0 Then
                    strSQL = StringTable.GetString2(11512)
                Else
                    strSQL = StringTable.GetString2(11516)
                End If
            Else
                strSQL = StringTable.GetString2(11520)
            End If

            dtaRates = New SqlDataAdapter()
            dtaRates.SelectCommand = New SqlCommand()
            With dtaRates.SelectCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(11524), intID)
            End With

            dtbRates = New DataTable
            dtbRates.Rows.Clear()
            dtaRates.Fill(dtbRates)
            Return dtbRates

        Catch exSqlException As SqlException
            AppState.HandleError(strModuleName & StringTable.GetString2(11528), exSqlException.Message, strSQL & StringTable.GetString2(11532) & CStr(intID))
            Return Nothing
        Catch exException As Exception
            AppState.HandleError(strModuleName & StringTable.GetString2(11536), exException.Message, "")
            Return Nothing
        Finally 'cleaning up variables
            ' Return has already captured the table, so clearing the local variable here does not
            ' affect what the caller receives.
            If dtbRates IsNot Nothing Then
                dtbRates = Nothing
            End If
            If dtaRates IsNot Nothing Then
                dtaRates = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Binds the grid through DatabaseModule.BindReadOnlyGrid from a parameterised query that takes
    ''' intID and AppState.PreviewLength. Errors are logged, and the grid is left however the helper
    ''' left it.
    ''' </summary>
    Public Sub ShowReportGrid(ByRef grdReport As KryptonDataGridView, ByVal intID As Integer)

        Dim dicParameters As Dictionary(Of String, String)
        Dim strSQL As String = ""

        dicParameters = Nothing

        Try
            strSQL = StringTable.GetString2(11540)
            dicParameters = New Dictionary(Of String, String)
            dicParameters.Clear()
            dicParameters.Add(StringTable.GetString2(11544), CStr(intID))
            dicParameters.Add(StringTable.GetString2(11548), CStr(AppState.PreviewLength))
            DatabaseModule.BindReadOnlyGrid(strSQL, grdReport, dicParameters)
        Catch exException As Exception
            AppState.HandleError(strModuleName & StringTable.GetString2(11552), exException.Message, "")
        Finally 'cleaning up variables
            dicParameters = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Binds the grid through DatabaseModule.BindReadOnlyGrid from a parameterised query that takes
    ''' only intID. Errors are logged and not rethrown.
    ''' </summary>
    Public Sub ShowSummaryGrid(ByRef grdSummary As KryptonDataGridView, ByVal intID As Integer)

        Dim dicParameters As Dictionary(Of String, String)
        Dim strSQL As String = ""

        dicParameters = Nothing

        Try
            strSQL = StringTable.GetString2(11556)
            dicParameters = New Dictionary(Of String, String)
            dicParameters.Clear()
            dicParameters.Add(StringTable.GetString2(11560), CStr(intID))
            DatabaseModule.BindReadOnlyGrid(strSQL, grdSummary, dicParameters)
        Catch exException As Exception
            AppState.HandleError(strModuleName & StringTable.GetString2(11564), exException.Message, "")
        Finally 'cleaning up variables
            dicParameters = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Fills a table through DatabaseModule.FillDataTable and substitutes an empty table when it
    ''' comes back as Nothing, so a successful call does not return Nothing. After an error it
    ''' returns whatever dtbLookup held at that moment, which may be Nothing.
    ''' </summary>
    Public Function LoadLookupTable(ByVal intID As Integer) As DataTable

        Dim dicParameters As Dictionary(Of String, String)
        Dim dtbLookup As DataTable
        Dim strSQL As String = ""

        dicParameters = Nothing
        dtbLookup = Nothing

        Try
            strSQL = StringTable.GetString2(11568)
            dicParameters = New Dictionary(Of String, String)
            dicParameters.Clear()
            dicParameters.Add(StringTable.GetString2(11572), CStr(intID))
            DatabaseModule.FillDataTable(dtbLookup, strSQL, dicParameters, "")
            If IsNothing(dtbLookup) Then
                dtbLookup = New DataTable
            End If
            Return dtbLookup
        Catch exException As Exception
            AppState.HandleError(strModuleName & StringTable.GetString2(11576), exException.Message, "")
            Return dtbLookup
        Finally 'cleaning up variables
            ' The return value is captured before Finally runs, so clearing dtbLookup here does
            ' not change what the caller gets.
            dtbLookup = Nothing
            dicParameters = Nothing
        End Try

    End Function

End Class
