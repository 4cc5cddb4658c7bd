' Lets the user pick a booking date range and one or more CRS engines, then runs a batch that
' either generates or removes days off through CrsRequestService. A caller passes the mode to
' ShowForMode, and the Load handler reads that mode to set the caption and the sync checkbox. The
' quick-range buttons only fill the two date pickers. On OK the form runs CheckData, asks for a
' password, packs the checked engines into a positional code string and calls the generate or the
' remove batch. The chosen dates, engine string, sync flag and result code stay in fields that the
' Get methods read after the dialog closes.
Imports ZALDETIA.Language
Imports ELTETIX.Libraries
Imports ELTETIX.Libraries.Enumerations
Imports C = ZALDETIA.Language.DefaultLanguageConfig
Imports ComponentFactory.Krypton.Toolkit

Public Class DateRangeForm

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' Used as the prefix of the error point passed to AppState.HandleError by every Catch in the
    ''' form.
    ''' </summary>
    Dim frmName As String = "E10_V_BatchProcedure" 'Form name.
    ''' <summary>
    ''' Set by the Load handler, by dtpFromDate_ValueChanged (date part only) and by btnOK_Click
    ''' (full picker value), so a value given through SetSelectedFrom before showing the form is
    ''' overwritten.
    ''' </summary>
    Dim VBookingDateFrom As Date
    ''' <summary>
    ''' No handler tracks dtpToDate, so this only changes through SetSelectedTo or btnOK_Click.
    ''' </summary>
    Dim VBookingDateTo As Date
    ''' <summary>
    ''' Positional engine code string built in btnOK_Click and passed unchanged to every
    ''' CrsRequestService call; cleared by Cancel.
    ''' </summary>
    Dim VEngine As String
    ''' <summary>
    ''' Returned by ShowForMode as a DialogResult: 1 (OK) is set by btnOK_Click, 2 (Cancel) by
    ''' btnCancel_Click, and it keeps its previous value if the window is closed any other way.
    ''' </summary>
    Dim VResult As Integer

    ''' <summary>
    ''' Guard flag: while true, chkAll_CheckedChanged does nothing, so the grid click handler can
    ''' set chkAll without that change being pushed back onto every row.
    ''' </summary>
    Dim CheckAll As Boolean
    ''' <summary>
    ''' False until the end of the Load handler, so picker and grid events raised while the form is
    ''' being set up are ignored.
    ''' </summary>
    Private Filling As Boolean
    ''' <summary>
    ''' Mode string given to ShowForMode; equal to C.E10_V_07_Label_Text_001 means generate, and any
    ''' other value means remove.
    ''' </summary>
    Dim VAction As String
    Dim blIsUsingBookingControlRule As Boolean

    Public Function GetSelectedFrom() As Date
        Return VBookingDateFrom
    End Function
    Public Sub SetSelectedFrom(ByVal Value As Date)
        VBookingDateFrom = Value
    End Sub
    Public Function GetSelectedTo() As Date
        Return VBookingDateTo
    End Function
    Public Sub SetSelectedTo(ByVal Value As Date)
        VBookingDateTo = Value
    End Sub
    Public Function GetEngineCodes() As String
        Return VEngine
    End Function
    Public Sub SetEngineCodes(ByVal Value As String)
        VEngine = Value
    End Sub
    Public Function GetSyncRuleChecked() As Boolean
        Return blIsUsingBookingControlRule
    End Function
    Public Sub SetSyncRuleChecked(ByVal Value As Boolean)
        blIsUsingBookingControlRule = Value
    End Sub

    ''' <summary>
    ''' VAction must be set before ShowDialog, because the Load handler reads it to choose the
    ''' caption and whether the sync checkbox is shown. The Integer result converts to DialogResult,
    ''' so 1 comes back as OK and 2 as Cancel.
    ''' </summary>
    Public Function ShowForMode(ByVal Action As String) As DialogResult
        VAction = Action
        Me.ShowDialog()
        Return VResult
    End Function

    ''' <summary>
    ''' The checkbox column is inserted at index 0 after binding, so the bound columns shift right
    ''' by one. The rest of the form relies on this layout: Cells(0) is the check state, Cells(1) is
    ''' the engine code and Cells(2) is the visible engine name.
    ''' </summary>
    Private Sub FillEngineName()
        Dim dtb As DataTable
        Dim col As DataGridViewColumn

        Try
            'Fill on datagridview.
            dtb = DatabaseModule.BuildOptionTable(False)
            With dgList
                .Rows.Clear()
                ' The columns are cleared before rebinding so that a repeated call does not stack
                ' a second checkbox column in front of the bound ones.
                .Columns.Clear()
                .DataSource = Nothing
                .DataSource = dtb
                .Columns.Insert(0, New KryptonDataGridViewCheckBoxColumn())
                .Columns(0).Width = 20
                .BackgroundColor = Color.White
                .MultiSelect = False
                .GridStyles.StyleColumn = GridStyle.List
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                ' Every column except the inserted checkbox is made read-only, so the check state
                ' is the only thing the user can edit.
                For Each col In .Columns
                    If col.Index <> 0 Then
                        col.ReadOnly = True
                    End If
                Next

                .Columns(1).Visible = False 'EngineCODE.
                .Columns(2).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 2, 4) 'EngineText  
                .Columns(2).HeaderText = C.E10_V_04_Label_Text_040 'EngineText

                ' The heading shows the row count followed by a localised suffix, so it counts all
                ' engines listed, checked or not.
                hgEngineName.ValuesSecondary.Heading = .Rows.Count & C.E10_V_04_Label_Text_043
            End With
        Catch Ex As Exception
            AppState.HandleError(frmName & C.Error_Point, Ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when every rule passes. If an exception reaches the Catch, the function
    ''' ends without a Return and VB gives the default False, so btnOK_Click stops.
    ''' </summary>
    Private Function CheckData() As Boolean
        Try
            ' Only the date parts are compared, so the same day with different times is accepted.
            If dtpFromDate.Value.Date > dtpToDate.Value.Date Then
                zaldetiaMsgBox.Show(C.E3_S_Input_Err_Low_High_DAY, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(C.E10_V_ValidateMsg, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            Dim i As Integer
            ' Only the first row that is both Galileo and checked is examined (Exit For), and only
            ' that engine has the 90-day limit. For example, 1 Jan to 1 Apr in a non-leap year is
            ' a DateDiff of 90 days and passes, while 1 Jan to 2 Apr gives 91 and is rejected.
            For i = 0 To dgList.Rows.Count - 1
                If dgList.Rows(i).Cells(1).Value = CRSEngine.Galileo AndAlso dgList.Rows(i).Cells(0).Value = True Then
                    If DateDiff(DateInterval.Day, dtpFromDate.Value.Date, dtpToDate.Value.Date) > 90 Then
                        ' The rejection message depends on the mode: the generate text for
                        ' C.E10_V_07_Label_Text_001, otherwise the remove text.
                        If VAction = C.E10_V_07_Label_Text_001 Then
                            zaldetiaMsgBox.Show(C.E10_V_GalileoMsgGenerate, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            zaldetiaMsgBox.Show(C.E10_V_GalileoMsgRemove, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                        Return False
                    End If
                    Exit For
                End If
            Next

            ' The Yes/No confirmation is asked only in generate mode with the sync box ticked, and
            ' answering No cancels the whole OK action.
            If VAction = C.E10_V_07_Label_Text_001 And chkSyncronizeBookingControlRule.Checked = True Then
                If zaldetiaMsgBox.Show(C.E10_V_BookingControlRulesConfirm, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Return False
                End If
            End If

            Return True
        Catch Ex As Exception
            AppState.HandleError(frmName & C.Error_Point, Ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Reads the date and engine fields that btnOK_Click stored just before calling it. A False
    ''' result keeps the form open, and any exception is reported here and not rethrown.
    ''' </summary>
    Private Function BatchGenerateDaysOff() As Boolean
        Dim objBL As CrsRequestService
        Dim objActionHistory As KeyValueStore

        Try
            objBL = New CrsRequestService
            objBL.RequestInventory(VBookingDateFrom, VBookingDateTo, 0, VEngine)

            ' Lets the UI process pending messages such as repaints between the long-running
            ' requests.
            Application.DoEvents()

            'Insert days off Booking control syncronisation
            If AppSettings.CrsCodeAllowInvRule And chkSyncronizeBookingControlRule.Checked Then
                SyncronizeForBookingControlDaysoffs()
            End If

            objActionHistory = New KeyValueStore
            ' Records the batch run under the key "BatchProcedureDate" as ReferenceDate plus
            ' SearchMaxResults days. The date is turned into a string with CStr first and then
            ' formatted, so the stored text depends on DateFormatting.FormatDate.
            objActionHistory.SetValue("BatchProcedureDate", DateFormatting.FormatDate(CStr(AppState.ReferenceDate.AddDays(AppState.SearchMaxResults)), False, True, True))
            Return True 'Return True if batchInsert success.
        Catch ex As Exception
            AppState.HandleError(frmName & C.Error_Point, ex.Message, "")
            Return False
        Finally
            objBL = Nothing
            objActionHistory = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sends one booking control rule request for each wkDay value from 1 to 6, each with the same
    ''' date range and engine string. An exception stops the loop at the failing value, so the later
    ''' values are not sent.
    ''' </summary>
    Private Function SyncronizeForBookingControlDaysoffs() As Boolean
        Dim objBL As CrsRequestService
        Try
            objBL = New CrsRequestService

            For wkDay As Integer = 1 To 6
                objBL.RequestBookingControlRules(VBookingDateFrom, VBookingDateTo, 0, wkDay, 0, "", VEngine)
            Next

            Return True 'Return True if batchInsert success.
        Catch ex As Exception
            AppState.HandleError(frmName & C.Error_Point, ex.Message, "")
            Return False
        Finally
            objBL = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Mirrors BatchGenerateDaysOff but calls RequestUnitTypeRates and has no sync step. It writes
    ''' the same "BatchProcedureDate" entry, so both modes update one shared history value.
    ''' </summary>
    Private Function BatchRemoveDaysOff() As Boolean
        Dim objBL As CrsRequestService
        Dim objActionHistory As KeyValueStore

        Try
            objBL = New CrsRequestService
            objBL.RequestUnitTypeRates(VBookingDateFrom, VBookingDateTo, 0, 0, True, VEngine, "")

            Application.DoEvents()

            objActionHistory = New KeyValueStore
            objActionHistory.SetValue("BatchProcedureDate", DateFormatting.FormatDate(CStr(AppState.ReferenceDate.AddDays(AppState.SearchMaxResults)), False, True, True))

            Return True 'Return True if batchRemoveDayOff success.
        Catch ex As Exception
            AppState.HandleError(frmName & C.Error_Point, ex.Message, "")
            Return False
        Finally
            objBL = Nothing
            objActionHistory = Nothing
        End Try
    End Function

    Private Sub btnToday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToday.Click
        ' From is set first: its ValueChanged handler raises To if needed and moves To's MinDate
        ' up to From before To is assigned.
        dtpFromDate.Value = AppState.ReferenceDate
        dtpToDate.Value = AppState.ReferenceDate
    End Sub

    ''' <summary>
    ''' Sets the range from the reference date up to the weekday position that CodeSource gives as
    ''' week-end. blnSunday is the 1-based position of the first "Sunday" (0 if none). blnSaturday
    ''' is the 1-based position of the last "Saturday", and numWeekend counts the "Saturday"
    ''' entries.
    ''' </summary>
    Private Sub btnThisWeek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThisWeek.Click
        Dim i As Integer, blnSunday As Integer, blnSaturday As Integer, SubDate As Integer
        Dim startDate As Date, endDate As Date, numWeekend As Integer
        Try
            For i = 0 To AppState.CodeSource.Length - 1
                If AppState.CodeSource(i) = "Sunday" Then
                    blnSunday = i + 1
                    Exit For
                End If
            Next i

            For i = 0 To AppState.CodeSource.Length - 1
                If AppState.CodeSource(i) = "Saturday" Then
                    blnSaturday = i + 1
                    numWeekend = numWeekend + 1
                End If
            Next i

            ' The positions are kept only when the last Saturday sits exactly numWeekend - 1
            ' places after Sunday. Otherwise blnSaturday becomes the zero-based index i of the
            ' first entry that is not "Saturday".
            If blnSunday + numWeekend - 1 <> blnSaturday Then
                For i = 0 To AppState.CodeSource.Length - 1
                    If AppState.CodeSource(i) <> "Saturday" Then
                        blnSaturday = i
                        Exit For
                    End If
                Next i
            End If

            'Calculate start Date
            Dim cDOW As Integer = Weekday(AppState.ReferenceDate, FirstDayOfWeek.Sunday)
            ' cDOW is 1 for Sunday through 7 for Saturday. For example, blnSaturday = 7 on a
            ' Wednesday (cDOW = 4) gives SubDate = 3. blnSaturday = 2 on that Wednesday falls in
            ' the Else branch: 7 - 4 + 2 = 5.
            If blnSaturday >= cDOW Then
                SubDate = blnSaturday - cDOW
            Else
                SubDate = 7 - cDOW + blnSaturday
            End If

            startDate = AppState.ReferenceDate
            endDate = DateAdd(DateInterval.Day, SubDate, AppState.ReferenceDate)

            dtpFromDate.Value = startDate
            dtpToDate.Value = endDate
        Catch ex As Exception
            AppState.HandleError(frmName & C.Error_Point, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same week-end search as btnThisWeek_Click, then selects the seven days after that
    ''' week-end.
    ''' </summary>
    Private Sub btnNextWeek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextWeek.Click
        Dim i As Integer, blnSunday As Integer, blnSaturday As Integer, SubDate As Integer
        Dim startDate As Date, endDate As Date, numWeekend As Integer
        Try
            For i = 0 To AppState.CodeSource.Length - 1
                If AppState.CodeSource(i) = "Sunday" Then
                    blnSunday = i + 1
                    Exit For
                End If
            Next i

            For i = 0 To AppState.CodeSource.Length - 1
                If AppState.CodeSource(i) = "Saturday" Then
                    blnSaturday = i + 1
                    numWeekend = numWeekend + 1
                End If
            Next i

            If blnSunday + numWeekend - 1 <> blnSaturday Then
                For i = 0 To AppState.CodeSource.Length - 1
                    If AppState.CodeSource(i) <> "Saturday" Then
                        blnSaturday = i
                        Exit For
                    End If
                Next i
            End If

            'Calculate start Date
            Dim cDOW As Integer = Weekday(AppState.ReferenceDate, FirstDayOfWeek.Sunday)
            If blnSaturday >= cDOW Then
                SubDate = blnSaturday - cDOW
            Else
                SubDate = 7 - cDOW + blnSaturday
            End If

            ' The range starts the day after this week's end. With SubDate = 3 it runs from
            ' ReferenceDate + 4 to ReferenceDate + 10.
            startDate = DateAdd(DateInterval.Day, SubDate + 1, AppState.ReferenceDate)
            endDate = DateAdd(DateInterval.Day, SubDate + 7, AppState.ReferenceDate)

            dtpFromDate.Value = startDate
            dtpToDate.Value = endDate
        Catch ex As Exception
            AppState.HandleError(frmName & C.Error_Point, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Finds the numWeekend days that end on position blnSaturday, where numWeekend is the count of
    ''' "Saturday" entries. It then clamps the start so the range never begins before ReferenceDate.
    ''' </summary>
    Private Sub btnThisWeekend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThisWeekend.Click
        Dim i As Integer, blnSunday As Integer, blnSaturday As Integer
        Dim startDate As Date, endDate As Date, numWeekend As Integer
        Try
            For i = 0 To AppState.CodeSource.Length - 1
                If AppState.CodeSource(i) = "Sunday" Then
                    blnSunday = i + 1
                    Exit For
                End If
            Next i

            For i = 0 To AppState.CodeSource.Length - 1
                If AppState.CodeSource(i) = "Saturday" Then
                    blnSaturday = i + 1
                    numWeekend = numWeekend + 1
                End If
            Next i

            ' Unlike the week buttons, the fallback here takes the first entry that is not
            ' "Sunday", again stored as a zero-based index.
            If blnSunday + numWeekend - 1 <> blnSaturday Then
                For i = 0 To AppState.CodeSource.Length - 1
                    If AppState.CodeSource(i) <> "Sunday" Then
                        blnSaturday = i
                        Exit For
                    End If
                Next i
            End If

            'Calculate start Date
            Dim cDOW As Integer = Weekday(AppState.ReferenceDate, FirstDayOfWeek.Sunday)
            If blnSaturday >= cDOW Then
                ' The target day is today or ahead but closer than numWeekend days, so the range
                ' runs from today to it. With blnSaturday = 7, numWeekend = 2 and cDOW = 6, the
                ' range is today and tomorrow.
                If blnSaturday - cDOW < numWeekend Then
                    startDate = AppState.ReferenceDate
                    numWeekend = blnSaturday - cDOW
                    endDate = startDate.AddDays(numWeekend)
                Else
                    ' The target day is further ahead, so the block ending on it is used. With
                    ' blnSaturday = 7, numWeekend = 2 and cDOW = 2, the start is ReferenceDate + 4
                    ' and the end is one day later.
                    startDate = AppState.ReferenceDate.AddDays(blnSaturday - cDOW - numWeekend + 1)
                    endDate = startDate.AddDays(numWeekend - 1)
                End If
            Else
                ' The target day has already passed this week, so the same block is placed in the
                ' following week by adding 7 - cDOW days.
                startDate = DateAdd(DateInterval.Day, 7 - cDOW + (blnSaturday - numWeekend) + 1, AppState.ReferenceDate)
                endDate = startDate.AddDays(numWeekend - 1)
            End If

            ' Guard for the Else branch above, whose start can fall before ReferenceDate when
            ' blnSaturday - numWeekend is small.
            If startDate < AppState.ReferenceDate Then
                startDate = AppState.ReferenceDate
            End If

            dtpFromDate.Value = startDate
            dtpToDate.Value = endDate
        Catch ex As Exception
            AppState.HandleError(frmName & C.Error_Point, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Builds the same weekend block as btnThisWeekend_Click and then shifts both ends forward by 7
    ''' days. There is no clamp here, because the shifted start cannot come before ReferenceDate.
    ''' </summary>
    Private Sub btnNextWeekend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextWeekend.Click
        Dim i As Integer, blnSunday As Integer, blnSaturday As Integer
        Dim startDate As Date, endDate As Date, numWeekend As Integer
        Try
            For i = 0 To AppState.CodeSource.Length - 1
                If AppState.CodeSource(i) = "Sunday" Then
                    blnSunday = i + 1
                    Exit For
                End If
            Next i

            For i = 0 To AppState.CodeSource.Length - 1
                If AppState.CodeSource(i) = "Saturday" Then
                    blnSaturday = i + 1
                    numWeekend = numWeekend + 1
                End If
            Next i

            If blnSunday + numWeekend - 1 <> blnSaturday Then
                For i = 0 To AppState.CodeSource.Length - 1
                    If AppState.CodeSource(i) <> "Sunday" Then
                        blnSaturday = i
                        Exit For
                    End If
                Next i
            End If

            'Calculate start Date
            Dim cDOW As Integer = Weekday(AppState.ReferenceDate, FirstDayOfWeek.Sunday)
            If blnSaturday >= cDOW Then
                If blnSaturday - cDOW < numWeekend Then
                    ' When today is the target day, the block starts yesterday and numWeekend
                    ' drops by one. With blnSaturday = 7, numWeekend = 2 and cDOW = 7, this gives
                    ' yesterday to today, which becomes the same two days next week after the
                    ' shift.
                    If blnSaturday - cDOW = 0 Then
                        startDate = AppState.ReferenceDate.AddDays(-1)
                        numWeekend = numWeekend - 1
                    Else
                        startDate = AppState.ReferenceDate
                        numWeekend = blnSaturday - cDOW
                    End If
                    endDate = startDate.AddDays(numWeekend)
                Else
                    startDate = AppState.ReferenceDate.AddDays(blnSaturday - cDOW - numWeekend + 1)
                    endDate = startDate.AddDays(numWeekend - 1)
                End If
            Else
                startDate = DateAdd(DateInterval.Day, 7 - cDOW + (blnSaturday - numWeekend) + 1, AppState.ReferenceDate)
                endDate = startDate.AddDays(numWeekend - 1)
            End If

            dtpFromDate.Value = startDate.AddDays(7)
            dtpToDate.Value = endDate.AddDays(7)
        Catch ex As Exception
            AppState.HandleError(frmName & C.Error_Point, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the range from ReferenceDate to the last day of its month. When ReferenceDate is
    ''' already the last day, the end moves to the last day of the next month. For example, 31 Jan
    ''' in a non-leap year gives CountDay = 28 and ends on 28 Feb, while 10 Apr adds 30 - 10 = 20
    ''' days and ends on 30 Apr.
    ''' </summary>
    Private Sub btnThisMonth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThisMonth.Click
        Dim CountDay As Integer, NextMonthStartDate As Date, NextMonthEndDate As Date, numDayNextMonth As Integer
        Try
            NextMonthStartDate = AppState.ReferenceDate
            CountDay = DateTime.DaysInMonth(NextMonthStartDate.AddMonths(1).Year, NextMonthStartDate.AddMonths(1).Month)
            If NextMonthStartDate.Day = DateTime.DaysInMonth(Year(NextMonthStartDate), Month(NextMonthStartDate)) Then
                NextMonthEndDate = DateAdd(DateInterval.Day, CountDay, NextMonthStartDate)
            Else
                numDayNextMonth = DateTime.DaysInMonth(Year(NextMonthStartDate), Month(NextMonthStartDate)) - NextMonthStartDate.Day
                NextMonthEndDate = DateAdd(DateInterval.Day, numDayNextMonth, NextMonthStartDate)
            End If

            dtpFromDate.Value = NextMonthStartDate
            dtpToDate.Value = NextMonthEndDate

        Catch ex As Exception
            AppState.HandleError(frmName & C.Error_Point, ex.Message, "")
        End Try
    End Sub

    Private Sub btnCalendarYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalendarYear.Click
        Try
            Dim startOfRange As Date = AppState.ReferenceDate
            Dim endOfYear As Date
            ' DateSerial builds 31 December of the reference date's year, so the range ends on the
            ' last day of the current calendar year.
            endOfYear = DateSerial(startOfRange.Year, 12, 31)

            dtpFromDate.Value = startOfRange
            dtpToDate.Value = endOfYear
        Catch ex As Exception
            AppState.HandleError(frmName & C.Error_Point, ex.Message, "")
        End Try
    End Sub

    Private Sub btnOneYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOneYear.Click
        Try
            Dim startOfRange As Date = AppState.ReferenceDate
            Dim oneYearLater As Date = AppState.ReferenceDate.AddYears(1)
            dtpFromDate.Value = startOfRange
            ' The end is whichever comes first, one year after ReferenceDate or
            ' AppState.LastBackupDate, compared by date only. Assigning a value below the picker's
            ' MinDate raises an exception, which lands in the Catch below.
            dtpToDate.Value = IIf(oneYearLater.Date <= AppState.LastBackupDate.Date, oneYearLater, AppState.LastBackupDate)
        Catch ex As Exception
            AppState.HandleError(frmName & C.Error_Point, ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: validation runs first, then the password prompt, then the fields are stored.
    ''' Only after that does the batch run, so nothing is stored when validation or the password
    ''' fails.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim _Action As String
        Dim i As Integer, EngineCodes As String = ""

        Try
            If Not CheckData() Then Exit Sub

            Dim F As New TextInputForm
            F.SetMaskInput(True)

            _Action = ""

            'Prompt credential page.
            _Action = F.ShowInputDialog("Password:", "", AppState.AppTitle, "", 0)

            If _Action <> "<AUTH_PASSWORD>" Then
                If _Action <> "" Then
                    zaldetiaMsgBox.Show(C.Pp_Factor_032, AppState.AppTitle, MessageBoxIcon.Information)
                End If
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            ' The full picker values are stored here, time part included, and the batch methods
            ' read these fields.
            VBookingDateFrom = dtpFromDate.Value
            VBookingDateTo = dtpToDate.Value

            ' Each checked engine writes its CRSCode at a fixed position of EngineCodes through
            ' SalesHelpers.ReplaceCharAt, so the string's meaning depends on position. Position 7
            ' is not set by any case here, and rows with an engine code not listed write nothing.
            For i = 0 To dgList.Rows.Count - 1
                If dgList.Rows(i).Cells(0).Value = True Then
                    Select Case dgList.Rows(i).Cells(1).Value 'EngineCode 
                        Case CRSEngine.Sabre
                            EngineCodes = SalesHelpers.ReplaceCharAt(EngineCodes, 1, ELTETIX.Libraries.CRSCode.Sabre)
                        Case CRSEngine.Apollo
                            EngineCodes = SalesHelpers.ReplaceCharAt(EngineCodes, 2, ELTETIX.Libraries.CRSCode.Apollo)
                        Case CRSEngine.Amadeus
                            EngineCodes = SalesHelpers.ReplaceCharAt(EngineCodes, 3, ELTETIX.Libraries.CRSCode.Amadeus)
                        Case CRSEngine.WorldSpan
                            EngineCodes = SalesHelpers.ReplaceCharAt(EngineCodes, 4, ELTETIX.Libraries.CRSCode.WorldSpan)
                        Case CRSEngine.Galileo
                            EngineCodes = SalesHelpers.ReplaceCharAt(EngineCodes, 5, ELTETIX.Libraries.CRSCode.Galileo)
                        Case CRSEngine.Abacas
                            EngineCodes = SalesHelpers.ReplaceCharAt(EngineCodes, 6, ELTETIX.Libraries.CRSCode.Abacus)
                        Case CRSEngine.Axess
                            EngineCodes = SalesHelpers.ReplaceCharAt(EngineCodes, 8, ELTETIX.Libraries.CRSCode.Axess)
                        Case CRSEngine.Infini
                            EngineCodes = SalesHelpers.ReplaceCharAt(EngineCodes, 9, ELTETIX.Libraries.CRSCode.Infini)
                        Case CRSEngine.Topas
                            EngineCodes = SalesHelpers.ReplaceCharAt(EngineCodes, 10, ELTETIX.Libraries.CRSCode.Topas)
                        Case CRSEngine.Pars
                            EngineCodes = SalesHelpers.ReplaceCharAt(EngineCodes, 11, ELTETIX.Libraries.CRSCode.Pars)
                        Case CRSEngine.Fantasia
                            EngineCodes = SalesHelpers.ReplaceCharAt(EngineCodes, 12, ELTETIX.Libraries.CRSCode.Fantasia)
                    End Select
                End If
            Next

            VEngine = EngineCodes
            ' Set before the batch runs, so ShowForMode reports OK even if the batch fails and the
            ' user then closes the form another way.
            VResult = 1 'OK

            blIsUsingBookingControlRule = chkSyncronizeBookingControlRule.Checked

            'Process.
            If VAction = C.E10_V_07_Label_Text_001 Then
                If BatchGenerateDaysOff() Then
                    zaldetiaMsgBox.Show(C.E10_V_Msg_Ignore_Past, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.Close()
                End If
            Else
                If BatchRemoveDaysOff() Then
                    zaldetiaMsgBox.Show(C.E10_V_03_Msg011, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.Close()
                End If
            End If

        Catch Ex As Exception
            AppState.HandleError(frmName & C.Error_Point, Ex.ToString, "")
        Finally
            ' The cursor is reset in Finally so an early Exit Sub or an exception never leaves the
            ' wait cursor showing.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Only the engine string, the sync flag and the result are reset. VBookingDateFrom and
        ' VBookingDateTo keep their earlier values for the Get methods.
        VEngine = ""
        dtpFromDate = Nothing
        dtpToDate = Nothing
        blIsUsingBookingControlRule = False
        VResult = 2 'Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Filling stays False while the pickers are initialised, so dtpFromDate_ValueChanged skips
    ''' them. That is why VBookingDateFrom is assigned directly below.
    ''' </summary>
    Private Sub DateRangeForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Forms.TapeChartForm.Icon
        Filling = False
        AllowFormChrome = AppState.allowFormChrome

        'Load Date to DataTime Picker
        With dtpFromDate
            .Format = DateTimePickerFormat.Custom
            .CustomFormat = AppState.dateFormat
            ' Both pickers share the minimum AppState.LastClosedDate, so the user cannot pick a
            ' date before it.
            .MinDate = AppState.LastClosedDate
            .Value = AppState.ReferenceDate
        End With

        With dtpToDate
            .Format = DateTimePickerFormat.Custom
            .CustomFormat = AppState.dateFormat
            .MinDate = AppState.LastClosedDate
            .Value = AppState.ReferenceDate
        End With

        VBookingDateFrom = AppState.ReferenceDate

        ' Places chkAll over the checkbox column header. It uses the header height current at this
        ' point, because FillEngineName sets the height to 24 only later.
        chkAll.Top = dgList.Location.Y + dgList.ColumnHeadersHeight / 2 - 5
        chkAll.Left = dgList.Location.X + 3

        If VAction = C.E10_V_07_Label_Text_001 Then
            Me.Text = C.E10_V_07_Label_Text_001
        Else
            Me.Text = C.E10_V_07_Label_Text_002
            ' In remove mode the sync box is hidden, although the setting check below can still
            ' leave it Checked. It has no effect there, because only generate mode reads it.
            chkSyncronizeBookingControlRule.Visible = False
        End If

        ' When the setting is off, the box is unchecked and hidden in every mode, so generate mode
        ' then skips the sync and its confirmation.
        If AppSettings.CrsCodeAllowInvRule Then
            chkSyncronizeBookingControlRule.Checked = True
        Else
            chkSyncronizeBookingControlRule.Checked = False
            chkSyncronizeBookingControlRule.Visible = False
        End If

        FillEngineName()

        CheckAll = False
        ' From here on the picker and grid handlers respond to user changes.
        Filling = True
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            If CheckAll = True Then Exit Sub
            ' Applies chkAll's state to checkbox column 0 of every row. It is skipped while the
            ' grid click handler is updating chkAll itself.
            SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(frmName & C.Error_Point, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps chkAll in step with the row checkboxes. The header row (RowIndex -1) and clicks made
    ''' before loading finished are ignored.
    ''' </summary>
    Private Sub dgList_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellContentClick
        Try
            If Not Filling Or e.RowIndex = -1 Then Exit Sub
            Select Case e.ColumnIndex
                Case 0
                    CheckAll = True
                    ' EditedFormattedValue gives the state the clicked cell is changing to.
                    ' Unchecking any row always clears chkAll.
                    If dgList(0, e.RowIndex).EditedFormattedValue = False Then
                        chkAll.Checked = False
                    Else
                        ' The + 1 counts the clicked row as checked, since its new state is read
                        ' from EditedFormattedValue. For example, with 5 rows and 4 counted, 4 + 1
                        ' >= 5 sets chkAll.
                        If SalesHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                            chkAll.Checked = True
                        Else
                            chkAll.Checked = False
                        End If
                    End If
                    CheckAll = False 'Set False for chkAll.Checked continue fire
            End Select
        Catch ex As Exception
            AppState.HandleError(frmName & C.Error_Point, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps From no later than To. To is raised to match From when needed, and then its MinDate is
    ''' set to From so To cannot later be picked earlier.
    ''' </summary>
    Private Sub dtpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpFromDate.ValueChanged
        Try
            If Not Filling Then Exit Sub
            VBookingDateFrom = dtpFromDate.Value.Date
            If dtpFromDate.Value > dtpToDate.Value Then
                dtpToDate.Value = dtpFromDate.Value
            End If
            dtpToDate.MinDate = VBookingDateFrom
        Catch ex As Exception
            AppState.HandleError(frmName & C.Error_Point, ex.Message, "")
        End Try
    End Sub

End Class
