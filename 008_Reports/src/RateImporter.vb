' Saves the rows ticked in a booking grid as records through CheckInInfoLoader, after checking
' quotas and booking rules. It also offers helper queries for room counts, per-code setting rows,
' level records, selection confirmation, a stored procedure and export-file cleanup. Callers first
' set the configuration fields through the Set methods and then call SaveGridRates. For each
' qualifying row it fills a positional field list, posts per-period and per-hour rate rows in
' PostDailyRates, posts charges in PostCharges and saves in one of three report modes.
' mvRoomTypeCode and mvCheckInLoader are shared state: SaveGridRates replaces them per row and the
' two helpers read them.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Imports Resources2

Public Class RateImporter
    ''' <summary>
    ''' Prefix for the error context passed to AppState.HandleError. Every catch block in the class,
    ''' and the non-zero return path of RunBookingProcedure, appends its own string-table suffix so
    ''' the logged source tells the methods apart.
    ''' </summary>
    Private mvModuleName As String = StringTable.GetString2(35860)
    ''' <summary>
    ''' Loader shared by SaveGridRates, PostDailyRates and PostCharges. SaveGridRates creates it,
    ''' replaces it after each saved repeat and sets it to Nothing in its Finally block, so it
    ''' carries nothing from one call to the next. PostDailyRates creates one only when it finds
    ''' Nothing, while PostCharges uses whatever is there.
    ''' </summary>
    Private mvCheckInLoader As CheckInInfoLoader
    ''' <summary>
    ''' Code that keys most database calls made for a row. The value a caller sets is what the quota
    ''' check and the booking-rule pass see. Once a row passes TrySaveRecord, SaveGridRates
    ''' overwrites it with the reservation form's GetText3 result, so after a save it holds the code
    ''' of the last processed row.
    ''' </summary>
    Private mvRoomTypeCode As String
    ''' <summary>
    ''' Per-row values with no setters. SaveGridRates reloads them from grid columns 12, 3 and 13
    ''' for each processed row, and PostDailyRates reads all three from here rather than taking them
    ''' as parameters.
    ''' </summary>
    Private mvRateAmount As Double
    Private mvUnitCount As Integer
    Private mvDayBasis As Integer
    ''' <summary>
    ''' Written into field 91 of each saved field list and passed to the stored procedure in
    ''' RunBookingProcedure.
    ''' </summary>
    Private mvOperatorId As Integer
    ''' <summary>
    ''' Range bounds used when a row does not carry its own dates (column 14 False): their times
    ''' then feed fields 161, 162 and 166 to 169. Both are also passed to the quota check and to
    ''' SaveRoomRecord whatever the row holds.
    ''' </summary>
    Private mvRangeStart As Date
    Private mvRangeEnd As Date
    ''' <summary>
    ''' Chooses the path through SaveGridRates. Modes 1 and 2 run the quota grouping and the status
    ''' lookup table, mode 3 takes repeat counts from column 10, and each of 1, 2 and 3 saves
    ''' through a different loader method. Any other value processes only ticked rows and makes no
    ''' save call.
    ''' </summary>
    Private mvReportMode As Integer
    ''' <summary>
    ''' Copied unchanged into fields 154 and 155 of each record.
    ''' </summary>
    Private mvExtraChargeA As Integer
    Private mvExtraChargeB As Integer
    ''' <summary>
    ''' Copied into fields 116 and 117. mvPriorityB is also assigned to the loader's ChangeCount
    ''' before each LoadMetrics call in PostDailyRates.
    ''' </summary>
    Private mvPriorityA As Integer
    Private mvPriorityB As Integer
    ''' <summary>
    ''' Discount settings that decide field 118. With mvHasDiscount False everything is zeroed, kind
    ''' 0 uses mvFixedDiscount, and any other kind applies the four percentage rates to the four
    ''' queried amounts.
    ''' </summary>
    Private mvHasDiscount As Boolean
    Private mvDiscountKind As Short
    Private mvFixedDiscount As Double
    Private mvDiscountRateA As Double
    Private mvDiscountRateB As Double
    Private mvDiscountRateC As Double
    Private mvDiscountRateD As Double
    ''' <summary>
    ''' Sets field 180, the loader's IsActive flag before each LoadMetrics call, and one 1/0
    ''' parameter of the daily rate insert.
    ''' </summary>
    Private mvPromotional As Boolean
    ''' <summary>
    ''' Four single-digit values taken from the first four characters of AppState.ViewFilter at the
    ''' start of SaveGridRates and handed to ImportRecords in PostDailyRates.
    ''' </summary>
    Private mvLevelArray(3) As Integer
    ''' <summary>
    ''' Passed to BuildStatistics and ExportReport at the end of PostDailyRates.
    ''' </summary>
    Private mvOverride As Boolean
    ''' <summary>
    ''' Read only by the quota check in step 1 of SaveGridRates.
    ''' </summary>
    Private mvSearchStart As Date
    Private mvSearchEnd As Date
    ''' <summary>
    ''' Handed to the loader's IsBlocked before each LoadMetrics call in PostDailyRates.
    ''' </summary>
    Private mvIsSeasonal As Boolean
    ''' <summary>
    ''' Assigned to the loader's Amounts and Quantities before each LoadMetrics call, so their
    ''' current contents are what each rate period is computed against.
    ''' </summary>
    Private mvSurchargeByDay As Dictionary(Of Integer, Double)
    Private mvCountByDay As Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Written to field 146 just after LoadRoomDetails, replacing the empty value set earlier in
    ''' the same pass.
    ''' </summary>
    Private mvRemarks As String = ""
    ''' <summary>
    ''' When True, SaveGridRates writes it into field 209 and runs RunCommand with the row's code
    ''' before any rates are posted.
    ''' </summary>
    Private mvSendNotice As Boolean
    ''' <summary>
    ''' Replaced by a new PageRecord on each repeat in SaveGridRates and saved once per night of the
    ''' row.
    ''' </summary>
    Private mvPageRecord As PageRecord = Nothing
    ''' <summary>
    ''' Scratch state for the EnsureLevel methods: each call builds a new parameter dictionary,
    ''' stores its count in mvRecordCount and drops the dictionary in Finally.
    ''' </summary>
    Private mvParameterList As Dictionary(Of String, String) = Nothing
    Private mvRecordCount As Integer = 0

    ''' <summary>
    ''' Plain accessors for the settings SaveGridRates and its helpers read during a run. Set them
    ''' before calling SaveGridRates, since it offers no other way to supply them.
    ''' </summary>
    Public Function GetOverride() As Boolean
        Return mvOverride
    End Function
    Public Sub SetOverride(ByVal A_1 As Boolean)
        mvOverride = A_1
    End Sub
    Public Function GetPromotional() As Boolean
        Return mvPromotional
    End Function
    Public Sub SetPromotional(ByVal A_1 As Boolean)
        mvPromotional = A_1
    End Sub
    Public Function GetDiscountRateA() As Double
        Return mvDiscountRateA
    End Function
    Public Sub SetDiscountRateA(ByVal A_1 As Double)
        mvDiscountRateA = A_1
    End Sub
    Public Function GetDiscountRateB() As Double
        Return mvDiscountRateB
    End Function
    Public Sub SetDiscountRateB(ByVal A_1 As Double)
        mvDiscountRateB = A_1
    End Sub
    Public Function GetDiscountRateC() As Double
        Return mvDiscountRateC
    End Function
    Public Sub SetDiscountRateC(ByVal A_1 As Double)
        mvDiscountRateC = A_1
    End Sub
    Public Function GetDiscountRateD() As Double
        Return mvDiscountRateD
    End Function
    Public Sub SetDiscountRateD(ByVal A_1 As Double)
        mvDiscountRateD = A_1
    End Sub
    Public Function GetFixedDiscount() As Double
        Return mvFixedDiscount
    End Function
    Public Sub SetFixedDiscount(ByVal A_1 As Double)
        mvFixedDiscount = A_1
    End Sub
    Public Function GetDiscountKind() As Short
        Return mvDiscountKind
    End Function
    Public Sub SetDiscountKind(ByVal A_1 As Short)
        mvDiscountKind = A_1
    End Sub
    Public Function GetHasDiscount() As Boolean
        Return mvHasDiscount
    End Function
    Public Sub SetHasDiscount(ByVal A_1 As Boolean)
        mvHasDiscount = A_1
    End Sub
    Public Function GetPriorityA() As Integer
        Return mvPriorityA
    End Function
    Public Sub SetPriorityA(ByVal A_1 As Integer)
        mvPriorityA = A_1
    End Sub
    Public Function GetPriorityB() As Integer
        Return mvPriorityB
    End Function
    Public Sub SetPriorityB(ByVal A_1 As Integer)
        mvPriorityB = A_1
    End Sub
    Public Function GetExtraChargeA() As Integer
        Return mvExtraChargeA
    End Function
    Public Sub SetExtraChargeA(ByVal A_1 As Integer)
        mvExtraChargeA = A_1
    End Sub
    Public Function GetExtraChargeB() As Integer
        Return mvExtraChargeB
    End Function
    Public Sub SetExtraChargeB(ByVal A_1 As Integer)
        mvExtraChargeB = A_1
    End Sub
    Public Function GetOperatorId() As Integer
        Return mvOperatorId
    End Function
    Public Sub SetOperatorId(ByVal A_1 As Integer)
        mvOperatorId = A_1
    End Sub
    Public Function GetRangeStart() As Date
        Return mvRangeStart
    End Function
    Public Sub SetRangeStart(ByVal A_1 As Date)
        mvRangeStart = A_1
    End Sub
    Public Function GetRangeEnd() As Date
        Return mvRangeEnd
    End Function
    Public Sub SetRangeEnd(ByVal A_1 As Date)
        mvRangeEnd = A_1
    End Sub
    Public Function GetReportMode() As Integer
        Return mvReportMode
    End Function
    Public Sub SetReportMode(ByVal A_1 As Integer)
        mvReportMode = A_1
    End Sub
    Public Function GetSearchStart() As Date
        Return mvSearchStart
    End Function
    Public Sub SetSearchStart(ByVal A_1 As Date)
        mvSearchStart = A_1
    End Sub
    Public Function GetSearchEnd() As Date
        Return mvSearchEnd
    End Function
    Public Sub SetSearchEnd(ByVal A_1 As Date)
        mvSearchEnd = A_1
    End Sub
    Public Function GetRoomTypeCode() As String
        Return mvRoomTypeCode
    End Function
    Public Sub SetRoomTypeCode(ByVal A_1 As String)
        mvRoomTypeCode = A_1
    End Sub
    Public Function GetIsSeasonal() As Boolean
        Return mvIsSeasonal
    End Function
    Public Sub SetIsSeasonal(ByVal A_1 As Boolean)
        mvIsSeasonal = A_1
    End Sub
    ''' <summary>
    ''' Returns the dictionary object itself, so changes a caller makes to it are seen by the next
    ''' PostDailyRates run.
    ''' </summary>
    Public Function GetSurchargeByDay() As Dictionary(Of Integer, Double)
        Return mvSurchargeByDay
    End Function
    Public Sub SetSurchargeByDay(ByVal value As Dictionary(Of Integer, Double))
        mvSurchargeByDay = value
    End Sub
    Public Function GetCountByDay() As Dictionary(Of Integer, Integer)
        Return mvCountByDay
    End Function
    Public Sub SetCountByDay(ByVal value As Dictionary(Of Integer, Integer))
        mvCountByDay = value
    End Sub
    Public Function GetRemarks() As String
        Return mvRemarks
    End Function
    Public Sub SetRemarks(ByVal A_1 As String)
        mvRemarks = A_1
    End Sub
    Public Function GetSendNotice() As Boolean
        Return mvSendNotice
    End Function
    Public Sub SetSendNotice(ByVal A_1 As Boolean)
        mvSendNotice = A_1
    End Sub

    ''' <summary>
    ''' Runs three passes over the grid: the quota check (modes 1 and 2), the booking-rule check,
    ''' then processing. Returns True when the processing pass finishes. Returns False when a
    ''' booking rule or a mode save fails or an exception is caught, and the quota stop leaves the
    ''' default False. Rows for which TrySaveRecord returns False are skipped without changing the
    ''' result.
    ''' </summary>
    Public Function SaveGridRates(ByRef dgvSelectedRecordList As KryptonDataGridView) As Boolean
        Dim lcCancelFlag As Integer
        Dim lcUseRowDates As Boolean
        Dim lcTotalDeposit As Double
        Dim lcTotalDiscount As Double
        Dim lcAmount1 As Double
        Dim lcAmount2 As Double
        Dim lcAmount3 As Double
        Dim lcAmount4 As Double
        Dim lcSqlCmd As SqlCommand
        Dim lcDtReader As SqlDataReader
        Dim lcFieldList As Dictionary(Of Integer, String)
        Dim lcCountList As Dictionary(Of Integer, Integer)
        Dim lcDataTable As DataTable
        Dim lcLoopDate As Date
        Dim lcLastDate As Date
        Dim lcStartDate As Date
        Dim lcEndDate As Date
        Dim lcStatus As Integer
        Dim lcSetCount As Integer
        Dim lcTCNo As Integer
        Dim lcTypeNo As Integer
        Dim lcLinkNo As Integer
        Dim lcRepeatCount As Integer
        Dim lcRoomID As Integer
        Dim lcGuestNo As Integer
        Dim lcBookingChart As BookingChart
        Dim lcCode As String = ""
        Dim lcIdList As String = ""

        ' lcTCNo is never changed after this, so field 159 is -1 in each record. lcTotalDiscount
        ' and lcTotalDeposit likewise stay 0 for the whole call.
        lcTCNo = -1
        lcFieldList = New Dictionary(Of Integer, String)
        lcAmount1 = 0
        lcAmount2 = 0
        lcAmount3 = 0
        lcAmount4 = 0
        lcTotalDiscount = 0
        lcTotalDeposit = 0
        lcDataTable = Nothing
        lcCancelFlag = 0
        lcLoopDate = Nothing
        lcLastDate = Nothing
        lcSetCount = 0
        lcDtReader = Nothing
        lcSqlCmd = Nothing
        Try
            Dim lcRecordNo As Integer
            Dim lcWInNo As Integer
            Dim lcTotalRow As Integer
            Dim lcKey As Integer
            Dim lcCheckRow As Integer
            Dim lcRowIndex As Integer
            Dim lcCounter As Integer
            Dim lcRow As DataRow
            Dim lcRepeat As Integer
            Dim lcTime1 As Date
            Dim lcTime2 As Date
            Dim lcDiscount As Double

            lcSqlCmd = New SqlCommand

            ' Each digit of the view filter becomes one level. Example: "1203" gives 1, 2, 0, 3,
            ' and "12" gives 1, 2, 0, 0, because Mid past the end returns an empty string and Val
            ' of that is 0.
            Me.mvLevelArray(0) = CInt(Val(Mid(AppState.ViewFilter, 1, 1)))
            Me.mvLevelArray(1) = CInt(Val(Mid(AppState.ViewFilter, 2, 1)))
            Me.mvLevelArray(2) = CInt(Val(Mid(AppState.ViewFilter, 3, 1)))
            Me.mvLevelArray(3) = CInt(Val(Mid(AppState.ViewFilter, 4, 1)))

            ' A fresh loader for this run; the quota checks and the helpers called later work on
            ' it until step 3 replaces it.
            mvCheckInLoader = New CheckInInfoLoader

            '1. GETTING THE SELECTIONS OF ITEMS IN THE LIST FROM USER
            If mvReportMode = 1 Or mvReportMode = 2 Then
                ' Groups ticked rows by their column-16 value (later read as lcGuestNo) and counts
                ' them. Each value's quota is then checked once, against the total number of rows
                ' asked for.
                lcCountList = New Dictionary(Of Integer, Integer)
                lcRecordNo = 0
                If mvCheckInLoader Is Nothing Then
                    mvCheckInLoader = New CheckInInfoLoader
                End If

                For lcTotalRow = 0 To dgvSelectedRecordList.Rows.Count - 1
                    If dgvSelectedRecordList.Rows(lcTotalRow).Cells(0).Value = True Then
                        lcWInNo = CInt(dgvSelectedRecordList.Rows(lcTotalRow).Cells(16).Value)

                        ' Consumes a run of consecutive ticked rows sharing one column-16 value.
                        ' Example: ticked rows with values 7, 7, 9, 7 give a run of two 7s, then
                        ' one 9, then one 7. The index ends on the first row outside the run, or
                        ' on Rows.Count at the end of the grid, where Exit While stops before a
                        ' missing row is read.
                        While lcWInNo = dgvSelectedRecordList.Rows(lcTotalRow).Cells(16).Value _
                            And dgvSelectedRecordList.Rows(lcTotalRow).Cells(0).Value = True
                            lcRecordNo = lcRecordNo + 1
                            lcTotalRow = lcTotalRow + 1
                            If lcTotalRow = dgvSelectedRecordList.Rows.Count Then
                                Exit While
                            End If
                        End While
                        ' Steps back one row so that Next lands on the row that ended the run
                        ' instead of skipping it. At the end of the grid this gives the last index
                        ' and the For loop ends.
                        lcTotalRow = lcTotalRow - 1

                        ' Runs of the same value that are not adjacent are added together: for 7,
                        ' 7, 9, 7 the dictionary ends as 7→3 and 9→1.
                        If Not lcCountList.ContainsKey(lcWInNo) Then
                            lcCountList.Add(lcWInNo, lcRecordNo)
                        Else
                            lcCountList(lcWInNo) += lcRecordNo
                        End If
                        lcRecordNo = 0
                    End If
                Next lcTotalRow

                For Each lcKey In lcCountList.Keys
                    ' A single exceeded quota stops the whole save before any booking rule is
                    ' checked or any row is written. The user sees one warning.
                    If mvCheckInLoader.IsQuotaExceeded(mvSearchStart, mvSearchEnd, lcKey, -1, -1, -1, mvRangeStart, mvRangeEnd, mvRoomTypeCode, lcCountList(lcKey), 0, False) Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(20, StringTable.GetString2(35864)) & StringTable.GetString2(35868) & MessageCatalog.GetMessage(21, StringTable.GetString2(35872)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ' Marks the stop as a cancellation, so the Finally block skips the notice,
                        ' delete and log calls on the loader.
                        lcCancelFlag = -1
                        Exit Function
                    End If
                Next

                ' The id list from the ticked rows is concatenated into the query text, while the
                ' context id goes in as a parameter. The result gives each room's status in step
                ' 3.
                lcIdList = SalesHelpers.JoinCheckedValues(dgvSelectedRecordList, 2, 0, True)
                Dim lcPkCol(0) As DataColumn

                With lcSqlCmd
                    lcDataTable = New DataTable
                    lcCode = StringTable.GetString2(35876) & lcIdList & StringTable.GetString2(35880)
                    .CommandType = CommandType.Text
                    .CommandText = lcCode
                    .Connection = AppState.DbConnection
                    .Parameters.Clear()
                    .Parameters.AddWithValue(StringTable.GetString2(35884), AppState.CurrentContextId)
                    lcDtReader = .ExecuteReader
                    ' The primary key is set only when the reader returned rows; Rows.Find in step
                    ' 3 needs it. With no rows the table stays empty, and step 3 treats every room
                    ' as status 0 through its Rows.Count test.
                    If lcDtReader.HasRows Then
                        lcDataTable.Load(lcDtReader)
                        lcPkCol(0) = lcDataTable.Columns(StringTable.GetString2(35888))
                        lcDataTable.PrimaryKey = lcPkCol
                    End If
                End With
                lcDtReader.Close()
            End If

            '2. Check the booking rule of the rows to be processed
            For lcCheckRow = 0 To dgvSelectedRecordList.Rows.Count - 1
                ' A row qualifies when its tick box in column 0 is set or, in mode 3 only, when
                ' column 10 holds a number above 0. Step 3 uses the same test, so both passes see
                ' the same rows.
                If dgvSelectedRecordList.Rows(lcCheckRow).Cells(0).Value = True _
                Or (mvReportMode = 3 And Val(dgvSelectedRecordList.Item(10, lcCheckRow).Value) > 0) Then
                    lcBookingChart = New BookingChart
                    ' Checks all qualifying rows before any is processed, so one rule hit aborts
                    ' the run with nothing from step 3 done. Start and end come from columns 4 and
                    ' 6, each passed twice, as is the column-16 value. Because lcCancelFlag stays
                    ' 0 on this exit, the Finally block still runs its notice, delete and log
                    ' calls.
                    If lcBookingChart.CheckBookingRule(-1, -1, -1,
                                    CDate(dgvSelectedRecordList.Rows(lcCheckRow).Cells(4).Value),
                                    CDate(dgvSelectedRecordList.Rows(lcCheckRow).Cells(6).Value),
                                    CDate(dgvSelectedRecordList.Rows(lcCheckRow).Cells(4).Value),
                                    CDate(dgvSelectedRecordList.Rows(lcCheckRow).Cells(6).Value),
                                    CInt(dgvSelectedRecordList.Rows(lcCheckRow).Cells(16).Value),
                                    CInt(dgvSelectedRecordList.Rows(lcCheckRow).Cells(16).Value),
                                    mvRoomTypeCode,
                                    mvReportMode,
                                    1) Then
                        lcBookingChart = Nothing
                        SaveGridRates = False
                        Exit Function
                    End If
                    lcBookingChart = Nothing
                End If
            Next

            '3. Process the selected rows
            For lcRowIndex = 0 To dgvSelectedRecordList.Rows.Count - 1
                If dgvSelectedRecordList.Rows(lcRowIndex).Cells(0).Value = True _
                Or (mvReportMode = 3 And Val(dgvSelectedRecordList.Item(10, lcRowIndex).Value) > 0) Then
                    ' Rebuilds the positional field list with keys 0 to 217, all empty, once per
                    ' row; Clear is needed because Add throws on an existing key. Repeats of the
                    ' same row in mode 3 reuse the list without resetting it.
                    lcFieldList.Clear()

                    For lcCounter = 0 To 217
                        lcFieldList.Add(lcCounter, "")
                    Next

                    ' Val turns a blank or non-numeric column 2 into 0, and a room id of 0 or less
                    ' skips the status lookup below.
                    lcRoomID = CInt(Val(dgvSelectedRecordList.Rows(lcRowIndex).Cells(2).Value))

                    If mvReportMode = 1 Then
                        lcStartDate = CDate(dgvSelectedRecordList.Rows(lcRowIndex).Cells(4).Value)
                        ' In mode 1 a start date after AppState.ReferenceDate or a missing room id
                        ' only raises a warning; processing of the row continues.
                        If lcStartDate.Date > AppState.ReferenceDate Or lcRoomID <= 0 Then
                            zaldetiaMsgBox.Show(StringTable.GetString2(35892), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End If

                    ' Uses the project's default instance of the form, so all rows in a run go
                    ' through the same form object.
                    Dim lcReservationForm As ReservationForm = My.Forms.ReservationForm

                    ' Status passed to TrySaveRecord. It is -1 with no room id or when the id is
                    ' absent from the step 1 table, and the table's value when the id is found. It
                    ' is 0 when the table is Nothing or empty, which covers mode 3, where step 1
                    ' does not run.
                    lcStatus = -1
                    If lcRoomID > 0 Then
                        If Not lcDataTable Is Nothing AndAlso lcDataTable.Rows.Count > 0 Then
                            lcRow = lcDataTable.Rows.Find(lcRoomID)
                            If Not lcRow Is Nothing Then
                                lcStatus = CInt(lcRow(StringTable.GetString2(35896)))
                            End If
                        Else
                            lcStatus = 0
                        End If
                    End If

                    ' A False result skips the row: nothing is posted or saved for it and the
                    ' overall result is unaffected.
                    If lcReservationForm.TrySaveRecord(lcStatus, lcRoomID, -1, -1, -1, StringTable.GetString2(35900)) Then
                        ' From here on mvRoomTypeCode is the form's code for this row, and the
                        ' queries, posts and saves for the row use it.
                        mvRoomTypeCode = lcReservationForm.GetText3()
                        mvRateAmount = Val(dgvSelectedRecordList.Rows(lcRowIndex).Cells(12).Value)
                        mvUnitCount = CInt(Val(dgvSelectedRecordList.Rows(lcRowIndex).Cells(3).Value))
                        mvDayBasis = CInt(Val(dgvSelectedRecordList.Rows(lcRowIndex).Cells(13).Value))
                        lcStartDate = CDate(dgvSelectedRecordList.Rows(lcRowIndex).Cells(4).Value)
                        lcUseRowDates = CBool(dgvSelectedRecordList.Rows(lcRowIndex).Cells(14).Value)
                        lcGuestNo = CInt(Val(dgvSelectedRecordList.Rows(lcRowIndex).Cells(16).Value))

                        ' Column 5 changes meaning with column 14. When the row carries its own
                        ' dates, it is a link number and the type number is fixed at 1. Otherwise
                        ' it is the type number and the link number is 0.
                        If lcUseRowDates Then
                            lcLinkNo = CInt(dgvSelectedRecordList.Rows(lcRowIndex).Cells(5).Value)
                            lcTypeNo = 1
                        Else
                            lcTypeNo = CInt(dgvSelectedRecordList.Rows(lcRowIndex).Cells(5).Value)
                            lcLinkNo = 0
                        End If
                        lcEndDate = CDate(dgvSelectedRecordList.Rows(lcRowIndex).Cells(6).Value)

                        ' Mode 3 saves the row as many times as column 10 says. A ticked row with
                        ' a blank column 10 gets 0 from Val, and the For loop below then runs zero
                        ' times.
                        If mvReportMode = 3 Then
                            lcRepeatCount = CInt(Val(dgvSelectedRecordList.Item(10, lcRowIndex).Value))
                        Else
                            lcRepeatCount = 1
                        End If

                        For lcRepeat = 1 To lcRepeatCount
                            With lcFieldList
                                .Item(1) = CStr(-1)
                                .Item(89) = CStr(-1)
                                .Item(90) = CStr(-1)
                                .Item(91) = CStr(mvOperatorId)
                                .Item(200) = CStr(1)
                                .Item(212) = ""
                                .Item(213) = CStr(1)
                                .Item(214) = CStr(0)
                                .Item(92) = CStr(AppState.ClientModuleId)
                                .Item(93) = CStr(AppState.ClientModuleId)
                                .Item(94) = CStr(-1)
                                ' Field 95 gets a code derived from the start date by
                                ' SalesHelpers.BuildDateCode, and field 96 the plain date text.
                                .Item(95) = SalesHelpers.BuildDateCode(lcStartDate)
                                .Item(96) = CStr(lcStartDate)
                                ' With row dates, the times in fields 161 and 162 come from the
                                ' row's own start and end; otherwise they come from mvRangeStart
                                ' and mvRangeEnd.
                                If lcUseRowDates Then
                                    .Item(161) = DateFormatting.FormatTime(CStr(lcStartDate), False)
                                Else
                                    .Item(161) = DateFormatting.FormatTime(CStr(mvRangeStart), False)
                                End If
                                .Item(97) = ""
                                .Item(98) = CStr(lcEndDate)
                                If lcUseRowDates Then
                                    .Item(162) = DateFormatting.FormatTime(CStr(lcEndDate), False)
                                Else
                                    .Item(162) = DateFormatting.FormatTime(CStr(mvRangeEnd), False)
                                End If
                                .Item(99) = ""
                                .Item(100) = CStr(lcTypeNo)
                                .Item(101) = CStr(lcRoomID)
                                ' Field 171 holds the day count SalesHelpers.ResolveDateRangeDays
                                ' gives for the start date and the row's day basis. PostDailyRates
                                ' uses the same helper to size each rate period.
                                .Item(171) = CStr(SalesHelpers.ResolveDateRangeDays(lcStartDate, mvDayBasis))
                                .Item(156) = AppState.PreviewText
                                .Item(111) = CStr(0)
                                .Item(157) = CStr(IIf(AppState.TaxClaimable, 1, 0))
                                .Item(158) = ""
                                ' Both values are 0 throughout, so fields 112 and 113 are 0 and
                                ' subtract nothing from field 128 below.
                                .Item(112) = CStr(lcTotalDiscount)
                                .Item(113) = CStr(lcTotalDeposit)
                                .Item(163) = CStr(lcUseRowDates)
                                .Item(170) = CStr(mvUnitCount)
                                If lcUseRowDates Then
                                    .Item(164) = CStr(lcLinkNo)
                                Else
                                    .Item(164) = CStr(0)
                                End If
                                .Item(115) = CStr(1)
                                .Item(116) = CStr(mvPriorityA)
                                .Item(117) = CStr(mvPriorityB)
                                .Item(180) = CStr(IIf(mvPromotional, 1, 0))
                                .Item(120) = CStr(1)
                                .Item(78) = CStr(0)
                                .Item(80) = ""
                                .Item(81) = ""
                                .Item(121) = ""
                                .Item(122) = ""
                                .Item(123) = ""
                                .Item(124) = ""
                                .Item(125) = CStr(0)
                                .Item(127) = CStr(0)
                                ' Each repeat gets two new codes from AppState.GenerateUniqueCode,
                                ' so repeated saves of the same row in mode 3 do not share them.
                                .Item(129) = CStr(AppState.GenerateUniqueCode())
                                .Item(88) = CStr(AppState.GenerateUniqueCode())

                                ' With AppSettings.ShowParameters set, field 130 joins the
                                ' reference date with the current clock time and then applies
                                ' AppState.ApplyTimeOffset. Otherwise it is simply the current
                                ' time. Field 148 below follows the same split.
                                If AppSettings.ShowParameters Then
                                    lcTime1 = CDate(CStr(AppState.ReferenceDate) & StringTable.GetString2(35904) & Format(Now, AppState.ShortTimePattern))
                                    lcTime1 = AppState.ApplyTimeOffset(lcTime1)
                                    .Item(130) = CStr(lcTime1)
                                Else
                                    .Item(130) = CStr(DateTime.Now)
                                End If

                                .Item(131) = CStr(AppState.ReferenceDate) & StringTable.GetString2(35908) & Format(Now, AppState.ShortTimePattern)
                                .Item(134) = CStr(AppState.ClientModuleId)
                                .Item(135) = CStr(AppState.ClientModuleId)
                                .Item(136) = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                                .Item(137) = CStr(False)
                                .Item(142) = CStr(AppState.LineSpacing)
                                .Item(146) = ""
                                .Item(144) = CStr(0)
                                .Item(143) = CStr(0)

                                If AppSettings.ShowParameters Then
                                    lcTime2 = CDate(CStr(AppState.ReferenceDate) & StringTable.GetString2(35912) & Format(Now, AppState.ShortTimePattern))
                                    lcTime2 = AppState.ApplyTimeOffset(lcTime2)
                                    .Item(148) = DateFormatting.FormatDate(CStr(lcTime2), False, True, True) & StringTable.GetString2(35916) & Format(lcTime2, AppState.TimeDisplayFormat)
                                Else
                                    .Item(148) = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(35920) & Format(Now, StringTable.GetString2(35924))
                                End If

                                .Item(149) = CStr(False)
                                .Item(153) = CStr(lcGuestNo)
                                .Item(154) = CStr(mvExtraChargeA)
                                .Item(155) = CStr(mvExtraChargeB)
                                .Item(151) = CStr(0)
                                .Item(152) = CStr(0)
                                .Item(84) = ""
                                .Item(159) = CStr(lcTCNo)
                                ' Field 160 is True when AppState.ActiveRequestCount is 1, 2, 5 or
                                ' 6 and False for any other value.
                                .Item(160) = CStr(IIf(AppState.ActiveRequestCount = 6 Or AppState.ActiveRequestCount = 2 Or AppState.ActiveRequestCount = 1 Or AppState.ActiveRequestCount = 5, True, False))
                                .Item(165) = CStr(0)

                                ' Fields 166 and 167 join each date with a time: with row dates
                                ' the date supplies its own time, otherwise the range bounds
                                ' supply it. Fields 168 and 169 follow the same choice.
                                If lcUseRowDates Then
                                    .Item(166) = DateFormatting.FormatDateRange(lcStartDate, lcStartDate)
                                    .Item(167) = DateFormatting.FormatDateRange(lcEndDate, lcEndDate)
                                Else
                                    .Item(166) = DateFormatting.FormatDateRange(lcStartDate, mvRangeStart)
                                    .Item(167) = DateFormatting.FormatDateRange(lcEndDate, mvRangeEnd)
                                End If

                                If lcUseRowDates Then
                                    .Item(168) = Format(lcStartDate, StringTable.GetString2(35928))
                                    .Item(169) = Format(lcEndDate, StringTable.GetString2(35932))
                                Else
                                    .Item(168) = Format(mvRangeStart, StringTable.GetString2(35936))
                                    .Item(169) = Format(mvRangeEnd, StringTable.GetString2(35940))
                                End If
                                .Item(2) = CStr(0)
                                .Item(179) = StringTable.GetString2(35944)
                                .Item(173) = CStr(AppState.ClientModuleId)
                                .Item(175) = mvRoomTypeCode
                                .Item(176) = CStr(AppState.LastBusinessDate)
                                .Item(177) = CStr(False)
                                .Item(126) = CStr(0)

                                ' Fills fields 102 to 106 from the database, keyed by room id or,
                                ' without one, by the column-16 value.
                                LoadRoomDetails(lcRoomID, lcGuestNo, lcFieldList)
                                .Item(146) = mvRemarks
                                ' All three ids are -1, so UpdateRoomRecord takes its date-based
                                ' branch and caps the start date at the reference date.
                                UpdateRoomRecord(-1, -1, -1, lcStartDate, mvRoomTypeCode)

                                If mvSendNotice Then
                                    .Item(209) = CStr(mvSendNotice)
                                    ' RunCommand runs before PostDailyRates for this row, so
                                    ' whatever it executes is done before rates are posted.
                                    RunCommand(mvRoomTypeCode)
                                End If
                                ' The row's start and end dates are also passed as the start and
                                ' end times. The hourly slots in PostDailyRates therefore begin
                                ' and end at the clock times those dates carry.
                                PostDailyRates(lcStartDate, lcEndDate, lcRoomID, lcGuestNo, lcUseRowDates, lcStartDate, lcEndDate)

                                ' One PageRecord per repeat is saved once for each night from the
                                ' start date up to, but not including, the end date. Example: the
                                ' 1st to the 4th saves the 1st, 2nd and 3rd, and equal dates save
                                ' nothing.
                                mvPageRecord = New PageRecord
                                mvCheckInLoader.SubmitRequest(mvRoomTypeCode)
                                lcLoopDate = lcStartDate.Date
                                lcLastDate = lcEndDate.Date
                                While lcLoopDate.Date < lcLastDate.Date
                                    With mvPageRecord
                                        .SetWidth(-1)
                                        .SetDepth(-1)
                                        .SetHeight(-1)
                                        .SetTop(1)
                                        .SetLastUpdated(lcLoopDate)
                                        .SetUserName(mvRoomTypeCode)
                                        .Save()
                                    End With
                                    lcLoopDate = lcLoopDate.AddDays(1)
                                End While

                                lcAmount1 = 0
                                lcAmount2 = 0
                                lcAmount3 = 0
                                lcAmount4 = 0
                                ' Amounts 1 and 2 come from a query chosen by whether the row
                                ' carries its own dates, with the code concatenated into the text.
                                ' If several rows come back the last one's values are kept; with
                                ' none, both stay 0.
                                If lcUseRowDates Then
                                    lcCode = StringTable.GetString2(35948) & mvRoomTypeCode & StringTable.GetString2(35952)
                                Else
                                    lcCode = StringTable.GetString2(35956) & mvRoomTypeCode & StringTable.GetString2(35960)
                                End If
                                With lcSqlCmd
                                    .Parameters.Clear()
                                    .Connection = AppState.DbConnection
                                    .CommandType = CommandType.Text
                                    .CommandText = lcCode
                                    lcDtReader = .ExecuteReader
                                End With
                                If lcDtReader.HasRows Then
                                    While lcDtReader.Read
                                        lcAmount1 = Val(lcDtReader(StringTable.GetString2(35964)))
                                        lcAmount2 = Val(lcDtReader(StringTable.GetString2(35968)))
                                    End While
                                End If
                                lcDtReader.Close()

                                ' PostCharges runs between the two amount queries. Amounts 3 and 4
                                ' are therefore read only after it has deleted and reposted this
                                ' code's charge records.
                                PostCharges(mvUnitCount, lcStartDate, lcEndDate)

                                lcCode = StringTable.GetString2(35972) & mvRoomTypeCode & StringTable.GetString2(35976)
                                With lcSqlCmd
                                    .Parameters.Clear()
                                    .Connection = AppState.DbConnection
                                    .CommandType = CommandType.Text
                                    .CommandText = lcCode
                                    lcDtReader = .ExecuteReader
                                End With
                                If lcDtReader.HasRows Then
                                    While lcDtReader.Read
                                        lcAmount3 = Val(lcDtReader(StringTable.GetString2(35980)))
                                        lcAmount4 = Val(lcDtReader(StringTable.GetString2(35984)))
                                    End While
                                End If
                                lcDtReader.Close()

                                .Item(172) = CStr(mvRateAmount)
                                .Item(107) = Format(lcAmount1, AppState.AmountFormat)
                                .Item(108) = Format(lcAmount2, AppState.AmountFormat)
                                .Item(109) = Format(lcAmount3, AppState.AmountFormat)
                                .Item(110) = Format(lcAmount4, AppState.AmountFormat)
                                ' Field 128 is the sum of the four amounts less discount and
                                ' deposit. Example: amounts 100, 50, 30 and 20 give 200, formatted
                                ' with AppState.AmountFormat.
                                .Item(128) = Format(lcAmount1 + lcAmount2 + lcAmount3 + lcAmount4 - lcTotalDiscount - lcTotalDeposit, AppState.AmountFormat)
                                .Item(181) = CStr(IIf(mvHasDiscount, 1, 0))
                                .Item(216) = CStr(0)

                                ' No discount zeroes each rate field and field 118. Kind 0 puts
                                ' mvFixedDiscount in field 118 and zeroes the four rates. Any
                                ' other kind stores the four rates and computes field 118 from
                                ' them. Fields 182 and 183 are written only in the no-discount
                                ' branch.
                                If Not mvHasDiscount Then
                                    .Item(118) = CStr(0)
                                    .Item(182) = CStr(0)
                                    .Item(119) = ""
                                    .Item(184) = CStr(0)
                                    .Item(186) = CStr(0)
                                    .Item(185) = CStr(0)
                                    .Item(187) = CStr(0)
                                    .Item(183) = CStr(0)
                                ElseIf mvDiscountKind = 0 Then
                                    .Item(184) = CStr(0)
                                    .Item(186) = CStr(0)
                                    .Item(185) = CStr(0)
                                    .Item(187) = CStr(0)
                                    .Item(118) = Format(mvFixedDiscount, AppState.AmountFormat)
                                Else
                                    .Item(184) = CStr(mvDiscountRateA)
                                    .Item(186) = CStr(mvDiscountRateB)
                                    .Item(185) = CStr(mvDiscountRateC)
                                    .Item(187) = CStr(mvDiscountRateD)
                                    ' Each rate is a percentage of its matching amount, and zero
                                    ' or negative rates add nothing. Example: amounts 100, 50, 30,
                                    ' 20 with rates 10, 0, 5, 50 give 10 + 0 + 1.5 + 10 = 21.5.
                                    lcDiscount = 0
                                    If mvDiscountRateA > 0 Then
                                        lcDiscount += lcAmount1 * mvDiscountRateA / 100
                                    End If
                                    If mvDiscountRateB > 0 Then
                                        lcDiscount += lcAmount2 * mvDiscountRateB / 100
                                    End If
                                    If mvDiscountRateC > 0 Then
                                        lcDiscount += lcAmount3 * mvDiscountRateC / 100
                                    End If
                                    If mvDiscountRateD > 0 Then
                                        lcDiscount += lcAmount4 * mvDiscountRateD / 100
                                    End If
                                    .Item(118) = Format(lcDiscount, AppState.AmountFormat)
                                End If
                            End With

                            ' A new loader replaces the one PostDailyRates and PostCharges just
                            ' used, so the save starts from a fresh instance. The next repeat or
                            ' row then posts its rates through this one. SortOrder carries the
                            ' room id, and IsLocked is set after SaveRoomRecord and before the
                            ' save call.
                            mvCheckInLoader = New CheckInInfoLoader
                            mvCheckInLoader.SortOrder = lcRoomID
                            mvCheckInLoader.SaveRoomRecord(-1, mvRoomTypeCode, CStr(mvReportMode), lcUseRowDates, lcStartDate, lcEndDate, False, mvRangeStart, mvRangeEnd, True)
                            mvCheckInLoader.IsLocked = True

                            ' The mode picks the save call: 3 uses SaveCheckIn, 2
                            ' SaveCheckInRecord and 1 SaveRecord with a different final argument.
                            ' A failed save ends the whole run with False, and rows already
                            ' processed are not revisited. Other modes make no save call here.
                            If mvReportMode = 3 Then
                                If Not mvCheckInLoader.SaveCheckIn(lcFieldList, mvRoomTypeCode, 1) Then
                                    SaveGridRates = False
                                    Exit Function
                                End If
                            ElseIf mvReportMode = 2 Then
                                If Not mvCheckInLoader.SaveCheckInRecord(lcFieldList, mvRoomTypeCode, 1) Then
                                    SaveGridRates = False
                                    Exit Function
                                End If
                            ElseIf mvReportMode = 1 Then
                                If Not mvCheckInLoader.SaveRecord(lcFieldList, mvRoomTypeCode, 2) Then
                                    SaveGridRates = False
                                    Exit Function
                                End If
                                ' In mode 1, a positive CompanyId after the save opens a dialog
                                ' for that id on the default ReservationForm instance.
                                If mvCheckInLoader.CompanyId > 0 Then
                                    My.Forms.ReservationForm.OpenRecordDialog(mvCheckInLoader.CompanyId, 1)
                                End If
                            End If
                            AppState.LogMessage(mvRoomTypeCode)
                        Next
                    End If
                    lcReservationForm = Nothing
                End If
            Next
            SaveGridRates = True
        Catch myException As Exception
            ' Any exception in the three passes is logged and turns the result into False.
            AppState.HandleError(mvModuleName & StringTable.GetString2(35988), myException.Message, "")
            SaveGridRates = False
        Finally
            If Not lcDtReader Is Nothing Then
                If Not lcDtReader.IsClosed Then
                    lcDtReader.Close()
                End If
                lcDtReader = Nothing
            End If

            ' Runs on each exit except the quota stop, and only when a row code is set. The
            ' notices, DeleteByCode and the log call use the last code the run held.
            If lcCancelFlag = 0 And Not IsNothing(mvRoomTypeCode) Then
                lcDataTable = Nothing
                mvCheckInLoader.SendFailureNotice(mvRoomTypeCode)
                mvCheckInLoader.SendSuccessNotice(mvRoomTypeCode)
                mvCheckInLoader.DeleteByCode(mvRoomTypeCode)
                AppState.LogMessage(mvRoomTypeCode)
            End If

            If Not lcSqlCmd Is Nothing Then
                lcSqlCmd = Nothing
            End If

            ' Released here, so no loader outlives a call to SaveGridRates.
            mvCheckInLoader = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes one rate row per period between the start and end dates and, for rows with their own
    ''' dates, one row per hour. It then hands the code to the loader's import, payment-map,
    ''' statistics and report steps. Exceptions are logged and not rethrown: SaveGridRates carries
    ''' on with the row, and the later steps here are skipped.
    ''' </summary>
    Private Sub PostDailyRates(ByVal pStartDate As Date,
                               ByVal pEndDate As Date,
                               ByVal pRoomID As Integer,
                               ByVal pGuestNo As Integer,
                               ByVal pUseRowDates As Boolean,
                               ByVal pStartTime As Date,
                               ByVal pEndTime As Date)
        Dim lcServiceCharge As Double
        Dim lcRate As Double
        Dim lcSqlCmd As SqlCommand
        Dim lcDays As Integer
        Dim lcCount As Integer
        Dim lcDate As Date
        Dim lcDateText As String
        Dim lcCode As String = ""
        lcDateText = ""
        lcRate = 0
        lcSqlCmd = Nothing
        Try
            Dim lcRateChanged As Boolean
            Dim lcSlotEnd As Date
            Dim lcSlotStart As Date
            Dim lcSlotNext As Date
            Dim lcRecordNo As Integer

            If mvCheckInLoader Is Nothing Then
                mvCheckInLoader = New CheckInInfoLoader
            End If
            lcSqlCmd = New SqlCommand
            ' The same notice pair SaveGridRates sends in its Finally block is sent here for the
            ' current code before anything is posted.
            mvCheckInLoader.SendFailureNotice(mvRoomTypeCode)
            mvCheckInLoader.SendSuccessNotice(mvRoomTypeCode)
            lcRateChanged = False
            lcDate = pStartDate

            ' Each pass covers lcDays days starting at lcDate, so the last period may run past
            ' pEndDate. Example: the 1st to the 10th with 7 days per period gives periods 1st–7th
            ' and 8th–14th.
            While lcDate < pEndDate
                lcDateText = DateFormatting.FormatDate(CStr(lcDate), False, True, True)
                lcRate = mvRateAmount
                ' The service charge is worked out from the grid rate, not from the rate
                ' LoadMetrics leaves. Example: rate 250 with AppState.OffsetX 8 gives 20.
                lcServiceCharge = lcRate * AppState.OffsetX / 100
                lcCode = StringTable.GetString2(35992)
                lcCount = 0
                lcRate = 0
                ' The loader settings are reassigned before each LoadMetrics call. lcCount and
                ' lcRate are reset to 0 first, so they never carry over from the previous pass.
                mvCheckInLoader.IsActive = mvPromotional
                mvCheckInLoader.ChangeCount = mvPriorityB
                mvCheckInLoader.IsBlocked = mvIsSeasonal
                mvCheckInLoader.Amounts = mvSurchargeByDay
                mvCheckInLoader.Quantities = mvCountByDay
                mvCheckInLoader.LoadMetrics(pRoomID, lcCount, lcRate, 0, 0, 0, 0, 0, lcDate, mvReportMode, pGuestNo, mvUnitCount)

                ' The rate-change flag is decided only on the first period. If lcRate after
                ' LoadMetrics differs from mvRateAmount, the flag stays True and every period is
                ' posted at mvRateAmount. If it matches, later periods keep the value lcRate holds
                ' after their own LoadMetrics call.
                If DateFormatting.FormatDate(CStr(lcDate), False, True, True) = DateFormatting.FormatDate(CStr(pStartDate), False, True, True) Then
                    If lcRate = mvRateAmount Then
                        lcRateChanged = False
                    Else
                        lcRateChanged = True
                    End If
                End If
                If lcRateChanged Then
                    lcRate = mvRateAmount
                End If

                With lcSqlCmd
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = lcCode
                    With .Parameters
                        .AddWithValue(StringTable.GetString2(35996), -1)
                        .AddWithValue(StringTable.GetString2(36000), -1)
                        .AddWithValue(StringTable.GetString2(36004), DateFormatting.FormatDate(CStr(lcDate), False, True, True))
                        lcDays = SalesHelpers.ResolveDateRangeDays(lcDate, mvDayBasis)
                        ' ResolveDateRangeDays may give 0 or less. Forcing 1 keeps lcDate moving
                        ' forward, since the loop advances by lcDays and would otherwise never
                        ' reach pEndDate.
                        If lcDays <= 0 Then
                            lcDays = 1
                        End If
                        ' The period end is inclusive: 7 days from the 1st ends on the 7th.
                        .AddWithValue(StringTable.GetString2(36008), DateFormatting.FormatDate(CStr(lcDate.AddDays(lcDays - 1)), False, True, True))
                        .AddWithValue(StringTable.GetString2(36012), lcDays)
                        .AddWithValue(StringTable.GetString2(36016), lcRate)
                        .AddWithValue(StringTable.GetString2(36020), lcRate)
                        .AddWithValue(StringTable.GetString2(36024), 0)
                        .AddWithValue(StringTable.GetString2(36028), 0)
                        .AddWithValue(StringTable.GetString2(36032), 0)
                        .AddWithValue(StringTable.GetString2(36036), 0)
                        .AddWithValue(StringTable.GetString2(36040), 0)
                        .AddWithValue(StringTable.GetString2(36044), AppState.OffsetX)
                        .AddWithValue(StringTable.GetString2(36048), 0)
                        .AddWithValue(StringTable.GetString2(36052), 0)
                        .AddWithValue(StringTable.GetString2(36056), 0)
                        .AddWithValue(StringTable.GetString2(36060), IIf(GetPromotional(), 1, 0))
                        .AddWithValue(StringTable.GetString2(36064), DBNull.Value)
                        .AddWithValue(StringTable.GetString2(36068), 0)
                        .AddWithValue(StringTable.GetString2(36072), lcCount)
                        .AddWithValue(StringTable.GetString2(36076), 1)
                        .AddWithValue(StringTable.GetString2(36080), mvRoomTypeCode)
                        .AddWithValue(StringTable.GetString2(36084), lcServiceCharge)
                    End With
                    .ExecuteNonQuery()
                End With
                lcDate = DateAdd(DateInterval.Day, lcDays, lcDate)
            End While

            ' Hourly rows are added only for rows with their own dates. The rate and service
            ' charge sent are those left by the last daily pass, and both are 0 if the daily loop
            ' did not run.
            If pUseRowDates Then
                ' Record number read by a query built from the code. A non-numeric result makes
                ' CInt throw, and the catch then ends the method.
                lcRecordNo = CInt(DatabaseModule.QueryString(StringTable.GetString2(36088) & mvRoomTypeCode & StringTable.GetString2(36092)))
                lcSlotStart = CDate(DateFormatting.FormatDateRange(pStartDate, pStartTime))
                lcSlotNext = lcSlotStart.AddHours(1)
                lcSlotEnd = CDate(DateFormatting.FormatDateRange(pEndDate, pEndTime))
                ' Each pass covers one hour from lcSlotStart. Example: 09:00 to 11:30 gives slots
                ' 09–10, 10–11 and 11–12, since the last slot still starts before the end. In mode
                ' 3 the loop walks the hours without executing anything.
                While lcSlotStart < lcSlotEnd
                    If mvReportMode = 1 Or mvReportMode = 2 Then
                        lcCode = StringTable.GetString2(36096)
                    Else
                        lcCode = ""
                    End If
                    If lcCode <> "" Then
                        With lcSqlCmd
                            .CommandText = lcCode
                            .CommandType = CommandType.Text
                            .Connection = AppState.DbConnection
                            .Parameters.Clear()
                            With .Parameters
                                .AddWithValue(StringTable.GetString2(36100), lcRecordNo)
                                .AddWithValue(StringTable.GetString2(36104), lcSlotStart)
                                .AddWithValue(StringTable.GetString2(36108), lcSlotNext)
                                .AddWithValue(StringTable.GetString2(36112), 1)
                                .AddWithValue(StringTable.GetString2(36116), lcRate)
                                .AddWithValue(StringTable.GetString2(36120), lcRate)
                                .AddWithValue(StringTable.GetString2(36124), 0)
                                .AddWithValue(StringTable.GetString2(36128), 0)
                                .AddWithValue(StringTable.GetString2(36132), 0)
                                .AddWithValue(StringTable.GetString2(36136), 0)
                                .AddWithValue(StringTable.GetString2(36140), 0)
                                .AddWithValue(StringTable.GetString2(36144), AppState.OffsetX)
                                .AddWithValue(StringTable.GetString2(36148), 0)
                                .AddWithValue(StringTable.GetString2(36152), 0)
                                .AddWithValue(StringTable.GetString2(36156), 0)
                                .AddWithValue(StringTable.GetString2(36160), 1)
                                .AddWithValue(StringTable.GetString2(36164), mvRoomTypeCode)
                                .AddWithValue(StringTable.GetString2(36168), lcServiceCharge)
                            End With
                            .ExecuteNonQuery()
                        End With
                    End If
                    lcSlotStart = lcSlotStart.AddHours(1)
                    lcSlotNext = lcSlotStart.AddHours(1)
                End While
            End If

            ' Import runs only for a positive room id. The payment-map, statistics and report
            ' steps run whenever execution gets this far, using mvOverride and the row-date flag.
            If pRoomID > 0 Then
                mvCheckInLoader.ImportRecords(mvRoomTypeCode, pGuestNo, mvLevelArray)
            End If
            mvCheckInLoader.LoadPaymentMaps(pStartDate, pEndDate)
            mvCheckInLoader.BuildStatistics(mvRoomTypeCode, 0, pStartDate, pStartTime, pEndDate, pEndTime, mvOverride, pUseRowDates, False, "", -1, False, DateTime.MinValue)
            mvCheckInLoader.ExportReport(mvRoomTypeCode, mvOverride, pUseRowDates, "", -1, False, DateTime.MinValue)
        Catch myException As Exception
            AppState.HandleError(mvModuleName & StringTable.GetString2(36172), myException.Message, "")
        Finally
            If Not lcSqlCmd Is Nothing Then
                lcSqlCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the charge records for the current code: deletes them, posts the basic records,
    ''' adds daily entries only for stays longer than one night, then adds the summary and monthly
    ''' entries. Errors are logged and swallowed, so SaveGridRates goes on to read amounts 3 and 4
    ''' either way.
    ''' </summary>
    Private Sub PostCharges(ByVal pUnitCount As Integer, ByVal pStartDate As Date, ByVal pEndDate As Date)
        Try
            mvCheckInLoader.DeleteByCode(mvRoomTypeCode)
            mvCheckInLoader.PostChargeRecords(mvRoomTypeCode, mvReportMode, pStartDate)
            ' Only the date parts are compared. Example: the 1st to the 2nd gives 2nd < 2nd, so no
            ' daily entries; the 1st to the 3rd gives 2nd < 3rd, so they are generated.
            If pStartDate.AddDays(1).Date < pEndDate.Date Then
                mvCheckInLoader.GenerateDailyEntries(mvRoomTypeCode, DateFormatting.FormatDate(CStr(pEndDate), False, True, True), pStartDate, 0, "", -1)
            End If
            mvCheckInLoader.PostChargeSummary(mvRoomTypeCode, mvReportMode, pUnitCount, pStartDate)
            mvCheckInLoader.GenerateMonthlyEntries(mvRoomTypeCode, DateFormatting.FormatDate(CStr(pEndDate), False, True, True), pStartDate, pUnitCount, 0, "", -1)
        Catch myException As Exception
            AppState.HandleError(mvModuleName & StringTable.GetString2(36176), myException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds four counts from scalar queries over the requested date-time window for one room type.
    ''' It compares the sum with the type's capacity raised by a percentage and returns how many
    ''' remain, or 0 once the limit is reached. Any exception also returns 0.
    ''' </summary>
    Public Function CalculateRemainingRooms(ByVal pRoomTypeID As Integer,
                                            ByVal pStartDate As Date,
                                            ByVal pStartTime As Date,
                                            ByVal pEndDate As Date,
                                            ByVal pEndTime As Date,
                                            ByVal pGuestNo As Integer,
                                            ByVal pOption As Integer) As Integer
        Dim lsummaryCol As Dictionary(Of String, String) = Nothing
        Dim lcPercent As Double
        Dim lcRemaining As Integer
        Dim lcCapacity As Integer
        Dim lsqlCmd As SqlCommand
        Dim lsqlDr As SqlDataReader
        Dim lcFromDate As Date
        Dim lcCount4 As Integer
        Dim lcCount3 As Integer
        Dim lcCount1 As Integer
        Dim lcTotal As Integer
        Dim lcCount2 As Integer
        Dim lcFilter As String
        Dim lcCode As String
        Dim lcFilter2 As String = ""
        lcFilter = ""
        lsqlDr = Nothing
        lsqlCmd = Nothing
        Try
            lsummaryCol = New Dictionary(Of String, String)
            lcFromDate = pStartDate

            lcCode = StringTable.GetString2(36180) & CStr(pRoomTypeID) & StringTable.GetString2(36184)
            lcFilter = StringTable.GetString2(36188) & CStr(pRoomTypeID) & StringTable.GetString2(36192)
            lsummaryCol.Clear()
            lsummaryCol.Add(StringTable.GetString2(36196), DateFormatting.FormatDateRange(lcFromDate, pStartTime))
            lsummaryCol.Add(StringTable.GetString2(36200), DateFormatting.FormatDateRange(pEndDate, pEndTime))
            ' Each count query has the room type id concatenated into its text and the start and
            ' end date-times as parameters. Val makes a blank or non-numeric scalar count as 0.
            lcCount1 = CInt(Val(DatabaseModule.ExecuteScalarString(lcCode, lsummaryCol)))

            lcCode = StringTable.GetString2(36204) & CStr(pRoomTypeID) & StringTable.GetString2(36208) & lcFilter & StringTable.GetString2(36212)
            lcFilter2 = StringTable.GetString2(36216) & CStr(pRoomTypeID) & StringTable.GetString2(36220)
            lsummaryCol.Clear()
            lsummaryCol.Add(StringTable.GetString2(36224), DateFormatting.FormatDateRange(lcFromDate, pStartTime))
            lsummaryCol.Add(StringTable.GetString2(36228), DateFormatting.FormatDateRange(pEndDate, pEndTime))
            lcCount2 = CInt(Val(DatabaseModule.ExecuteScalarString(lcCode, lsummaryCol)))

            ' The third query's text depends on whether the start date equals
            ' AppState.ReferenceDate, and it also receives the reference date as a parameter.
            If AppState.ReferenceDate = lcFromDate Then
                lcCode = StringTable.GetString2(36232) & CStr(pRoomTypeID) & StringTable.GetString2(36236)
            Else
                lcCode = StringTable.GetString2(36240) & CStr(pRoomTypeID) & StringTable.GetString2(36244)
            End If
            lcCode &= StringTable.GetString2(36248)
            lsummaryCol.Clear()
            lsummaryCol.Add(StringTable.GetString2(36252), DateFormatting.FormatDateRange(lcFromDate, pStartTime))
            lsummaryCol.Add(StringTable.GetString2(36256), DateFormatting.FormatDateRange(pEndDate, pEndTime))
            lsummaryCol.Add(StringTable.GetString2(36260), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            lcCount3 = CInt(Val(DatabaseModule.ExecuteScalarString(lcCode, lsummaryCol)))

            ' The fourth query embeds both filter fragments and the literal 6. Its parameters are
            ' a day range whose last day is one before pEndDate, plus the full date-time bounds.
            lcCode = StringTable.GetString2(36264) & CStr(pRoomTypeID) & StringTable.GetString2(36268) & lcFilter & StringTable.GetString2(36272) & lcFilter2 & StringTable.GetString2(36276) & CStr(6) & StringTable.GetString2(36280)
            lsummaryCol.Clear()
            lsummaryCol.Add(StringTable.GetString2(36284), DateFormatting.FormatDate(CStr(lcFromDate), False, True, True))
            lsummaryCol.Add(StringTable.GetString2(36288), DateFormatting.FormatDate(CStr(pEndDate.AddDays(-1)), False, True, True))
            lsummaryCol.Add(StringTable.GetString2(36292), DateFormatting.FormatDateRange(lcFromDate, pStartTime))
            lsummaryCol.Add(StringTable.GetString2(36296), DateFormatting.FormatDateRange(pEndDate, pEndTime))
            lcCount4 = CInt(Val(DatabaseModule.ExecuteScalarString(lcCode, lsummaryCol)))

            lcTotal = lcCount1 + lcCount2 + lcCount3 + lcCount4

            lcCode = StringTable.GetString2(36300) & CStr(pRoomTypeID) & StringTable.GetString2(36304)
            lsqlCmd = New SqlCommand
            With lsqlCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = lcCode
                lsqlDr = .ExecuteReader
            End With
            ' Only the first row is read. With no rows, capacity and percent stay 0, the limit
            ' below is 0, and a total of 0 or more returns 0.
            If lsqlDr.HasRows Then
                lsqlDr.Read()
                lcCapacity = CInt(lsqlDr(StringTable.GetString2(36308)))
                lcPercent = CDbl(lsqlDr(StringTable.GetString2(36312)))
            End If
            lsqlDr.Close()

            ' The limit is capacity plus percent of capacity, rounded by Math.Round's default
            ' to-even rule. Example: capacity 20 with 10 percent gives 22, so a total of 15 leaves
            ' 7. Capacity 15 gives 16.5, which rounds to 16, while capacity 5 gives 5.5, which
            ' rounds to 6.
            If lcTotal >= Math.Round(lcCapacity + lcCapacity * lcPercent / 100, 0) Then
                lcRemaining = 0
                CalculateRemainingRooms = lcRemaining
                Exit Function
            End If

            ' lcRemaining is still 0 here, so the first branch sets it to the limit minus the
            ' total.
            If lcRemaining = 0 Then
                lcRemaining = CInt(Math.Round(lcCapacity + lcCapacity * lcPercent / 100, 0) - lcTotal)
            ElseIf lcRemaining > Math.Round(lcCapacity + lcCapacity * lcPercent / 100, 0) - lcTotal Then
                lcRemaining = CInt(Math.Round(lcCapacity + lcCapacity * lcPercent / 100, 0) - lcTotal)
            End If
            CalculateRemainingRooms = lcRemaining
        Catch myException As Exception
            AppState.HandleError(mvModuleName & StringTable.GetString2(36316), myException.Message, "")
            CalculateRemainingRooms = 0
        Finally
            If Not lsummaryCol Is Nothing Then
                lsummaryCol = Nothing
            End If
            If Not lsqlDr Is Nothing Then
                If Not lsqlDr.IsClosed Then
                    lsqlDr.Close()
                End If
                lsqlDr = Nothing
            End If
            If Not lsqlCmd Is Nothing Then
                lsqlCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Clears the setting rows for pCode, then runs one statement chosen by which id is positive,
    ''' checked in the order room, guest, booking. With none, the code is inserted into the text
    ''' four times and the date, capped at AppState.ReferenceDate, goes in as a parameter. Errors
    ''' are logged, not rethrown.
    ''' </summary>
    Public Sub UpdateRoomRecord(ByVal pRoomID As Integer,
                                ByVal pGuestNo As Integer,
                                ByVal pBookingNo As Integer,
                                ByVal pDate As Date,
                                ByVal pCode As String)
        Dim lsummaryCol As Dictionary(Of String, String)
        Dim lcCode As String = ""
        Try
            lsummaryCol = New Dictionary(Of String, String)
            DeleteRoomSetting(pCode)
            If pRoomID > 0 Then
                lcCode = StringTable.GetString2(36320) & pCode & StringTable.GetString2(36324) & CStr(pRoomID) & ""
            ElseIf pGuestNo > 0 Then
                lcCode = StringTable.GetString2(36328) & pCode & StringTable.GetString2(36332) & CStr(pGuestNo) & ""
            ElseIf pBookingNo > 0 Then
                lcCode = StringTable.GetString2(36336) & pCode & StringTable.GetString2(36340) & CStr(pBookingNo) & ""
            Else
                ' Example: with a reference date of the 10th, a date of the 12th is sent as the
                ' 10th and the 8th is sent unchanged.
                If pDate > AppState.ReferenceDate Then
                    pDate = AppState.ReferenceDate
                End If
                lcCode = StringTable.GetString2(36344) & pCode & StringTable.GetString2(36348) & pCode & StringTable.GetString2(36352) & pCode & StringTable.GetString2(36356) & pCode & StringTable.GetString2(36360)
                lsummaryCol.Add(StringTable.GetString2(36364), DateFormatting.FormatDate(CStr(pDate), False, True, True))
            End If
            ' In the id branches the parameter dictionary is empty, so only the date branch sends
            ' a parameter.
            DatabaseModule.ExecuteNonQueryWithParameters(lcCode, lsummaryCol)
        Catch myException As Exception
            AppState.HandleError(mvModuleName & StringTable.GetString2(36368), myException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs one parameterized statement keyed by pCode. UpdateRoomRecord calls it first on each
    ''' call, before its own statement.
    ''' </summary>
    Public Sub DeleteRoomSetting(ByVal pCode As String)
        Dim lsqlCmd As SqlCommand
        Dim lcCode As String = ""
        lsqlCmd = Nothing
        Try
            lcCode = StringTable.GetString2(36372)
            lsqlCmd = New SqlCommand
            With lsqlCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lcCode
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(36376), pCode)
                .ExecuteNonQuery()
            End With
        Catch myException As Exception
            AppState.HandleError(mvModuleName & StringTable.GetString2(36380), myException.Message, "")
        Finally
            If Not lsqlCmd Is Nothing Then
                lsqlCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs a statement built from pCode. When pValueList is not empty, it then runs a second
    ''' statement with the list appended to its text and pCode plus a fixed string as parameters. An
    ''' empty list stops after the first statement, and a list of Nothing throws on Length and is
    ''' logged by the catch.
    ''' </summary>
    Public Sub InsertRoomSetting(ByVal pCode As String, ByVal pValueList As String)
        Dim lsqlCmd As SqlCommand
        Dim lcCode As String = ""
        lsqlCmd = New SqlCommand
        Try
            lcCode = StringTable.GetString2(36384) & pCode & StringTable.GetString2(36388)
            DatabaseModule.ExecuteCommand(lcCode)
            If pValueList.Length <= 0 Then
                Exit Sub
            End If
            lcCode = StringTable.GetString2(36392) & pValueList & ""
            With lsqlCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lcCode
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(36396), pCode)
                .Parameters.AddWithValue(StringTable.GetString2(36400), StringTable.GetString2(36404))
                .ExecuteNonQuery()
            End With
        Catch myException As Exception
            AppState.HandleError(mvModuleName & StringTable.GetString2(36408), myException.Message, "")
        Finally
            lsqlCmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs one statement with pCode concatenated into its text; SaveGridRates calls it only when
    ''' mvSendNotice is True. Errors are logged, not rethrown.
    ''' </summary>
    Public Sub RunCommand(ByVal pCode As String)
        Dim lcCode As String = ""
        Try
            lcCode = StringTable.GetString2(36412) & pCode & StringTable.GetString2(36416)
            DatabaseModule.ExecuteCommand(lcCode)
        Catch myException As Exception
            AppState.HandleError(mvModuleName & StringTable.GetString2(36420), myException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs the EnsureLevel steps in ascending order: 4 runs all four, 1 runs one to three, 2 runs
    ''' one and two, 3 runs only one, and any other value runs none. Each step logs its own errors,
    ''' so a failure in one does not stop the next.
    ''' </summary>
    Public Sub ApplyLevel(ByVal pLevel As Integer, ByVal pRoomID As Integer)
        Try
            If pLevel = 1 Then
                EnsureLevelOne(pRoomID)
                EnsureLevelTwo(pRoomID)
                EnsureLevelThree(pRoomID)
            ElseIf pLevel = 2 Then
                EnsureLevelOne(pRoomID)
                EnsureLevelTwo(pRoomID)
            ElseIf pLevel = 3 Then
                EnsureLevelOne(pRoomID)
            ElseIf pLevel = 4 Then
                EnsureLevelOne(pRoomID)
                EnsureLevelTwo(pRoomID)
                EnsureLevelThree(pRoomID)
                EnsureLevelFour(pRoomID)
            End If
        Catch myException As Exception
            AppState.HandleError(mvModuleName & StringTable.GetString2(36424), myException.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a record for the room only when its count query returns 0. SQL errors are logged
    ''' with the statement text, other errors without it. mvParameterList is rebuilt on entry and
    ''' dropped in Finally, so the EnsureLevel methods share the field but never its contents.
    ''' </summary>
    Private Sub EnsureLevelOne(ByVal pRoomID As Integer)
        Dim lcCode As String = ""
        Try
            mvParameterList = New Dictionary(Of String, String)
            mvRecordCount = DatabaseModule.QueryInt(StringTable.GetString2(36428), StringTable.GetString2(36432) & CStr(pRoomID) & StringTable.GetString2(36436))
            If mvRecordCount = 0 Then
                lcCode = StringTable.GetString2(36440)
                mvParameterList.Clear()
                mvParameterList.Add(StringTable.GetString2(36444), CStr(pRoomID))
                DatabaseModule.ExecuteNonQueryWithParameters(lcCode, mvParameterList)
            End If
        Catch mySqlException As SqlException
            AppState.HandleError(mvModuleName & StringTable.GetString2(36448), mySqlException.ToString, lcCode)
        Catch myException As Exception
            AppState.HandleError(mvModuleName & StringTable.GetString2(36452), myException.ToString, "")
        Finally
            mvParameterList = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same check-then-insert pattern as EnsureLevelOne, with its own count and insert statements
    ''' keyed by the room id.
    ''' </summary>
    Private Sub EnsureLevelTwo(ByVal pRoomID As Integer)
        Dim lcCode As String = ""
        Try
            mvParameterList = New Dictionary(Of String, String)
            mvRecordCount = 0
            mvRecordCount = DatabaseModule.QueryInt(StringTable.GetString2(36456), StringTable.GetString2(36460) & CStr(pRoomID) & StringTable.GetString2(36464))
            If mvRecordCount = 0 Then
                lcCode = StringTable.GetString2(36468)
                mvParameterList.Clear()
                mvParameterList.Add(StringTable.GetString2(36472), CStr(pRoomID))
                DatabaseModule.ExecuteNonQueryWithParameters(lcCode, mvParameterList)
            End If
        Catch mySqlException As SqlException
            AppState.HandleError(mvModuleName & StringTable.GetString2(36476), mySqlException.ToString, lcCode)
        Catch myException As Exception
            AppState.HandleError(mvModuleName & StringTable.GetString2(36480), myException.ToString, "")
        Finally
            mvParameterList = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same check-then-insert pattern again, with a third pair of count and insert statements.
    ''' </summary>
    Private Sub EnsureLevelThree(ByVal pRoomID As Integer)
        Dim lcCode As String = ""
        Try
            mvParameterList = New Dictionary(Of String, String)
            mvRecordCount = DatabaseModule.QueryInt(StringTable.GetString2(36484), StringTable.GetString2(36488) & CStr(pRoomID) & StringTable.GetString2(36492))
            If mvRecordCount = 0 Then
                lcCode = StringTable.GetString2(36496)
                mvParameterList.Clear()
                mvParameterList.Add(StringTable.GetString2(36500), CStr(pRoomID))
                DatabaseModule.ExecuteNonQueryWithParameters(lcCode, mvParameterList)
            End If
        Catch mySqlException As SqlException
            AppState.HandleError(mvModuleName & StringTable.GetString2(36504), mySqlException.ToString, lcCode)
        Catch myException As Exception
            AppState.HandleError(mvModuleName & StringTable.GetString2(36508), myException.ToString, "")
        Finally
            mvParameterList = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds three counts; if the total is positive, it runs one statement for the room and stops.
    ''' Only when all three are 0 does it check a fourth count and insert when that is 0. Example:
    ''' counts 0, 2 and 0 total 2, so the first statement runs and the fourth count is never
    ''' queried.
    ''' </summary>
    Private Sub EnsureLevelFour(ByVal pRoomID As Integer)
        Dim lcCode As String = ""
        Try
            mvParameterList = New Dictionary(Of String, String)
            mvRecordCount = DatabaseModule.QueryInt(StringTable.GetString2(36512), StringTable.GetString2(36516) & CStr(pRoomID) & StringTable.GetString2(36520))
            mvRecordCount = mvRecordCount + DatabaseModule.QueryInt(StringTable.GetString2(36524), StringTable.GetString2(36528) & CStr(pRoomID) & StringTable.GetString2(36532))
            mvRecordCount = mvRecordCount + DatabaseModule.QueryInt(StringTable.GetString2(36536), StringTable.GetString2(36540) & CStr(pRoomID) & StringTable.GetString2(36544))
            If mvRecordCount > 0 Then
                lcCode = StringTable.GetString2(36548)
                mvParameterList.Clear()
                mvParameterList.Add(StringTable.GetString2(36552), CStr(pRoomID))
                DatabaseModule.ExecuteNonQueryWithParameters(lcCode, mvParameterList)
                Exit Sub
            End If
            mvRecordCount = DatabaseModule.QueryInt(StringTable.GetString2(36556), StringTable.GetString2(36560) & CStr(pRoomID) & StringTable.GetString2(36564))
            If mvRecordCount = 0 Then
                lcCode = StringTable.GetString2(36568)
                mvParameterList.Clear()
                mvParameterList.Add(StringTable.GetString2(36572), CStr(pRoomID))
                DatabaseModule.ExecuteNonQueryWithParameters(lcCode, mvParameterList)
            End If
        Catch mySqlException As SqlException
            AppState.HandleError(mvModuleName & StringTable.GetString2(36576), mySqlException.ToString, lcCode)
        Catch myException As Exception
            AppState.HandleError(mvModuleName & StringTable.GetString2(36580), myException.ToString, "")
        Finally
            mvParameterList = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Fills fields 102 to 106 of the caller's list from a query keyed by the room id when
    ''' positive, otherwise by the guest number. The dictionary is changed in place. With several
    ''' rows the last one's values win; with none only field 102 is set.
    ''' </summary>
    Private Sub LoadRoomDetails(ByVal pRoomID As Integer, ByVal pGuestNo As Integer, ByRef pFieldList As Dictionary(Of Integer, String))
        Dim lsqlCmd As SqlCommand
        Dim lsqlDr As SqlDataReader
        Dim lcCode As String = ""
        lsqlCmd = Nothing
        lsqlDr = Nothing
        Try
            If pRoomID > 0 Then
                lcCode = StringTable.GetString2(36584) & CStr(pRoomID) & StringTable.GetString2(36588)
            Else
                lcCode = StringTable.GetString2(36592) & CStr(pGuestNo) & StringTable.GetString2(36596)
            End If
            lsqlCmd = New SqlCommand
            With lsqlCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = lcCode
                .Connection = AppState.DbConnection
                lsqlDr = .ExecuteReader
            End With
            ' Default for field 102 in case the query returns no rows.
            pFieldList(102) = CStr(1)
            If lsqlDr.HasRows Then
                While lsqlDr.Read
                    pFieldList(102) = CStr(lsqlDr(StringTable.GetString2(36600)))
                    pFieldList(104) = CStr(lsqlDr(StringTable.GetString2(36604)))
                    pFieldList(105) = CStr(lsqlDr(StringTable.GetString2(36608)))
                    pFieldList(103) = CStr(lsqlDr(StringTable.GetString2(36612)))
                    pFieldList(106) = CStr(lsqlDr(StringTable.GetString2(36616)))
                End While
            End If
            lsqlDr.Close()
            ' Field 102 is forced back to 1 when it is 0, negative or non-numeric. Example: a
            ' stored 0 becomes 1.
            If Val(pFieldList(102)) <= 0 Then
                pFieldList(102) = CStr(1)
            End If
        Catch myException As Exception
            AppState.HandleError(mvModuleName & StringTable.GetString2(36620), myException.Message, lcCode)
        Finally
            If Not IsNothing(lsqlDr) Then
                If Not lsqlDr.IsClosed Then
                    lsqlDr.Close()
                End If
                lsqlDr = Nothing
            End If
            lsqlCmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Checks only the first selected row, and no selection returns False. Status 2 or 3 shows a
    ''' conflict message and returns False. Status 4 or 5 asks Yes/No with No as default and returns
    ''' False on No. Any other status returns True, and an exception is logged and returns the
    ''' default False.
    ''' </summary>
    Public Function ConfirmSelection(ByVal dgvSelectedRecordList As KryptonDataGridView) As Boolean
        Dim lcHasConflict As Boolean
        Dim lcIndex As Integer = 0
        Dim lcStatus As Integer
        Dim lcConflictList As String
        Dim lcMessage As String
        Dim lcWarningList As String = ""
        lcConflictList = ""
        lcMessage = ""
        lcHasConflict = False
        Try
            If dgvSelectedRecordList.SelectedRows.Count <= 0 Then
                ConfirmSelection = False
                Exit Function
            End If

            ' The guest number argument is -1, so GetSelectionStatus uses its room-and-date query.
            lcStatus = GetSelectionStatus(CInt(dgvSelectedRecordList.SelectedRows(0).Cells(StringTable.GetString2(36624)).Value), -1, CDate(dgvSelectedRecordList.SelectedRows(0).Cells(StringTable.GetString2(36628)).Value))

            If lcStatus = 4 Or lcStatus = 5 Then
                lcWarningList = lcWarningList & dgvSelectedRecordList.SelectedRows(0).Cells(StringTable.GetString2(36632)).Value & StringTable.GetString2(36636)
            End If
            If lcStatus = 2 Or lcStatus = 3 Then
                lcHasConflict = True
                lcConflictList = lcConflictList & dgvSelectedRecordList.SelectedRows(0).Cells(StringTable.GetString2(36640)).Value & StringTable.GetString2(36644)
            End If

            If lcHasConflict Then
                If lcConflictList <> "" Then
                    ' Removes one character where the last separator starts, dropping the trailing
                    ' separator appended above.
                    lcConflictList = lcConflictList.Remove(lcConflictList.LastIndexOf(StringTable.GetString2(36648)), 1)
                End If
                lcMessage = StringTable.GetString2(36652) & lcConflictList & ""
                ' A placeholder in the message text is replaced with AppState.AppName. The warning
                ' message below also carries the contact address and phone from AppState.
                lcMessage = Replace(lcMessage, StringTable.GetString2(36656), AppState.AppName)
                zaldetiaMsgBox.Show(lcMessage, AppState.AppTitle, MessageBoxIcon.Warning)
                ConfirmSelection = False
                Exit Function
            End If

            If lcWarningList <> "" Then
                lcWarningList = lcWarningList.Remove(lcWarningList.LastIndexOf(StringTable.GetString2(36660)), 1)
                lcMessage = StringTable.GetString2(36664) & lcWarningList & StringTable.GetString2(36668) & AppState.ContactAddress & StringTable.GetString2(36672) & AppState.ContactPhone & StringTable.GetString2(36676)
                lcMessage = Replace(lcMessage, StringTable.GetString2(36680), AppState.AppName)
                If zaldetiaMsgBox.Show(lcMessage, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    ConfirmSelection = False
                    Exit Function
                End If
            End If
            ConfirmSelection = True
        Catch myException As Exception
            AppState.HandleError(mvModuleName & StringTable.GetString2(36684), myException.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Returns a status number from a scalar query. With a positive guest number the query takes
    ''' date, room and guest; otherwise it takes date and room. Only the date part of pDate is sent,
    ''' and a blank or non-numeric result or an error gives 0.
    ''' </summary>
    Private Function GetSelectionStatus(ByVal pRoomID As Integer, ByVal pGuestNo As Integer, ByVal pDate As Date) As Integer
        Dim lsummaryCol As Dictionary(Of String, String)
        Dim lcCode As String = ""
        Try
            lsummaryCol = New Dictionary(Of String, String)
            If pGuestNo > 0 Then
                lcCode = StringTable.GetString2(36688)
                lsummaryCol.Add(StringTable.GetString2(36692), DateFormatting.FormatDate(CStr(pDate.Date), False, True, True))
                lsummaryCol.Add(StringTable.GetString2(36696), CStr(pRoomID))
                lsummaryCol.Add(StringTable.GetString2(36700), CStr(pGuestNo))
                GetSelectionStatus = CInt(Val(DatabaseModule.ExecuteScalarString(lcCode, lsummaryCol)))
                Exit Function
            End If
            lcCode = StringTable.GetString2(36704)
            lsummaryCol.Add(StringTable.GetString2(36708), DateFormatting.FormatDate(CStr(pDate.Date), False, True, True))
            lsummaryCol.Add(StringTable.GetString2(36712), CStr(pRoomID))
            GetSelectionStatus = CInt(Val(DatabaseModule.ExecuteScalarString(lcCode, lsummaryCol)))
        Catch myException As Exception
            AppState.HandleError(mvModuleName & StringTable.GetString2(36716), myException.Message, "")
            GetSelectionStatus = 0
        Finally
            lsummaryCol = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Calls a stored procedure with room, guest, operator id and confirm flag and reads an output
    ''' parameter as its return code. Returns True as a boxed Boolean when the code is 0. A non-zero
    ''' code is logged with its value and returns False, as does any exception.
    ''' </summary>
    Public Function RunBookingProcedure(ByVal pRoomID As Integer, ByVal pGuestNo As Integer, ByVal pConfirm As Boolean) As Object
        Dim lsqlCmd As SqlCommand = Nothing
        Try
            Dim lcReturnCode As Integer
            lsqlCmd = New SqlCommand
            With lsqlCmd
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(36720), pRoomID)
                .Parameters.AddWithValue(StringTable.GetString2(36724), pGuestNo)
                .Parameters.AddWithValue(StringTable.GetString2(36728), mvOperatorId)
                .Parameters.AddWithValue(StringTable.GetString2(36732), pConfirm)
                ' AddWithValue returns the new SqlParameter, so Direction is set on that output
                ' parameter itself; the initial 0 gives it an integer type.
                .Parameters.AddWithValue(StringTable.GetString2(36736), 0).Direction = ParameterDirection.Output
                .CommandType = CommandType.StoredProcedure
                .CommandText = StringTable.GetString2(36740)
                .Connection = AppState.DbConnection
                .ExecuteNonQuery()
            End With
            lcReturnCode = CInt(lsqlCmd.Parameters(StringTable.GetString2(36744)).Value)
            If lcReturnCode <> 0 Then
                AppState.HandleError(mvModuleName & StringTable.GetString2(36748), StringTable.GetString2(36752) & CStr(lcReturnCode), "")
                RunBookingProcedure = False
                Exit Function
            End If
            RunBookingProcedure = True
        Catch myException As Exception
            AppState.HandleError(mvModuleName & StringTable.GetString2(36756), myException.Message, "")
            RunBookingProcedure = False
        Finally
            lsqlCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Deletes files belonging to pReportID: two per row of a parameterized query in the picture
    ''' folder, then one in the guest image folder. Folder paths include AppState.BranchName when
    ''' AppSettings.ShowParameters is set. Missing files are skipped, and errors are logged and end
    ''' the method.
    ''' </summary>
    Public Sub DeleteExportFiles(ByVal pReportID As Integer)
        Dim lsqlCmd As SqlCommand
        Dim lsqlDr As SqlDataReader
        Dim lcFileName As String
        Dim lcFolder As String = ""
        lcFileName = ""
        Dim lcCode As String = ""
        lsqlCmd = Nothing
        lsqlDr = Nothing
        Try
            If AppSettings.ShowParameters Then
                lcFolder = AppState.PictureFolder & StringTable.GetString2(36760) & AppState.BranchName & StringTable.GetString2(36764)
            Else
                lcFolder = AppState.PictureFolder & StringTable.GetString2(36768)
            End If

            lcCode = StringTable.GetString2(36772)
            lsqlCmd = New SqlCommand
            With lsqlCmd
                .CommandType = CommandType.Text
                .CommandText = lcCode
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(36776), pReportID)
                lsqlDr = .ExecuteReader
            End With

            While lsqlDr.Read
                ' Each name is the report id, a separator, a value from the row and a suffix; the
                ' two names use different columns and suffixes. File.Exists guards each delete, so
                ' a missing file is not an error.
                lcFileName = CStr(pReportID) & StringTable.GetString2(36780) & lsqlDr(StringTable.GetString2(36784)) & StringTable.GetString2(36788)
                If IO.File.Exists(lcFolder & lcFileName) Then
                    IO.File.Delete(lcFolder & lcFileName)
                End If
                lcFileName = CStr(pReportID) & StringTable.GetString2(36792) & lsqlDr(StringTable.GetString2(36796)) & StringTable.GetString2(36800)
                If IO.File.Exists(lcFolder & lcFileName) Then
                    IO.File.Delete(lcFolder & lcFileName)
                End If
            End While

            If AppSettings.ShowParameters Then
                lcFolder = AppState.GuestImageFolder & StringTable.GetString2(36804) & AppState.BranchName & StringTable.GetString2(36808)
            Else
                lcFolder = AppState.GuestImageFolder & StringTable.GetString2(36812)
            End If

            ' Dir returns the first file matching the pattern or an empty string, so a delete is
            ' attempted only when a match exists. The name deleted is built separately and checked
            ' again with File.Exists.
            If Trim(Dir(lcFolder & CStr(pReportID) & StringTable.GetString2(36816), FileAttribute.Normal)) <> "" Then
                lcFileName = lcFolder & CStr(pReportID) & StringTable.GetString2(36820)
                If IO.File.Exists(lcFileName) Then
                    IO.File.Delete(lcFileName)
                End If
            End If
        Catch myException As Exception
            AppState.HandleError(mvModuleName & StringTable.GetString2(36824), myException.Message, "")
        Finally
            ' Closing the reader here also covers the exception path, where the read loop may have
            ' stopped partway.
            If Not lsqlDr Is Nothing Then
                lsqlDr.Close()
                lsqlDr = Nothing
            End If

            If Not lsqlCmd Is Nothing Then
                lsqlCmd.Parameters.Clear()
                lsqlCmd = Nothing
            End If
        End Try
    End Sub

End Class
