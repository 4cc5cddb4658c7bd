' Runs the steps of a daily closure against the shared connection in AppState.DbConnection. These
' steps run a closing stored procedure, add schedule entries for coming days, load and save
' per-row report values, build statistics, audit and period rows, post pending payments, and
' print, export, email and upload reports. Every SQL text, parameter name and column name comes by
' number from Resources2.StringTable, so a query's shape shows only in how its results are used.
' Most methods catch their own exceptions, pass them to AppState.HandleError and return False, an
' empty value or Nothing instead of throwing. LoadReportValues fills the shared dicEventValues
' field for each row and then calls SaveReportValues, which reads that field back, so the two must
' run in that order. PrintNewDayReports fills, through AddReportToEmailList, the dictionary that
' SendReportEmail takes as its attachment list.
Imports ELTETIX.Libraries

''' <summary>
''' Object that performs activities in the jobs
''' </summary>
Public Class ReportService
    ''' <summary>
    ''' Prefix for the error titles that PrintNewDayReports, AddReportToEmailList, SendReportEmail,
    ''' BuildSummaryStatistics and ExportAndUploadFile pass to AppState.HandleError.
    ''' </summary>
    Private strClassName As String = Resources2.StringTable.GetString2(50124)
    ''' <summary>
    ''' Per-row state shared between LoadReportValues, which clears and refills it for each result
    ''' row, and SaveReportValues, which reads it. Because it is a Dictionary(Of String, String),
    ''' numbers stored by CInt or CDec are kept as text, and SaveReportValues converts them back
    ''' with CInt where it needs integers.
    ''' </summary>
    Private dicEventValues As New Dictionary(Of String, String)

    ''' <summary>
    ''' Returns or sets the indicator that is back up when finalize day
    ''' </summary>
    Public Property ForceRun() As Boolean

    ''' <summary>
    ''' Returns or sets the date that is finishing
    ''' </summary>
    Public Property ReportDate() As Date

    ''' <summary>
    ''' Execute the daily closure
    ''' </summary>
    Public Function ExecuteDailyUpdate(ByVal strUserName As String, ByVal dtFinalized As Date) As Boolean
        ' Builds the closing procedure's parameters from the finalize date, the AppState counters,
        ' the user name and ForceRun, runs it, and reads an output status code. It returns True
        ' only when that code is 0. A nonzero code, or any exception, shows or logs a message and
        ' returns False, so callers can stop the closure at this step.
        Dim command As SqlClient.SqlCommand = Nothing
        Dim strCommand As String = ""
        Try
            command = New SqlClient.SqlCommand
            With command
                ' The timeout is in seconds, so the procedure may run for up to 200 seconds
                ' instead of the SqlCommand default of 30.
                .CommandTimeout = 200
                .CommandType = CommandType.StoredProcedure
                .CommandText = Resources2.StringTable.GetString2(50128)
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(50132), AppSettings.ShowParameters)
                    ' The current time is formatted as date text and short-time text joined by a
                    ' separator, then converted back to Date by the implicit conversion. The value
                    ' keeps only what those two formats carry, so any part of the time that the
                    ' short pattern leaves out is dropped.
                    Dim dtNow As Date = Format(Now(), AppState.dateFormat) & Resources2.StringTable.GetString2(50136) & Format(Now(), AppState.ShortTimePattern)
                    ' The offset is applied after the text round-trip, so it works on the trimmed
                    ' value.
                    dtNow = AppState.ApplyTimeOffset(dtNow)
                    ' The procedure gets this moment as text: the formatted date plus the time in
                    ' AppState.TimeDisplayFormat, not as a Date parameter.
                    .AddWithValue(Resources2.StringTable.GetString2(50140), DateFormatting.FormatDate(dtNow) & Resources2.StringTable.GetString2(50144) & Format(dtNow, AppState.TimeDisplayFormat))
                    ' Two date parameters bracket the closure. For a finalize date of the 10th,
                    ' this sends the 9th and the next line sends the 10th.
                    .AddWithValue(Resources2.StringTable.GetString2(50148), DateFormatting.FormatDate(dtFinalized.AddDays(-1)))
                    .AddWithValue(Resources2.StringTable.GetString2(50152), DateFormatting.FormatDate(dtFinalized))
                    .AddWithValue(Resources2.StringTable.GetString2(50156), AppState.ScanCount)
                    .AddWithValue(Resources2.StringTable.GetString2(50160), AppState.FailCount)
                    .AddWithValue(Resources2.StringTable.GetString2(50164), AppState.PassCount)
                    .AddWithValue(Resources2.StringTable.GetString2(50168), AppState.ClientModuleId)
                    .AddWithValue(Resources2.StringTable.GetString2(50172), strUserName)
                    .AddWithValue(Resources2.StringTable.GetString2(50176), ForceRun)
                    ' AddWithValue returns the new SqlParameter, so Direction is set on it in the
                    ' same statement. Its starting value is 0 and the procedure overwrites it.
                    .AddWithValue(Resources2.StringTable.GetString2(50180), 0).Direction = ParameterDirection.Output
                End With
                ' The parameter list is captured as text before execution, so both catch blocks
                ' can log exactly what was sent. If an exception happens before this point,
                ' strCommand stays empty in the log.
                strCommand = ""
                With New Common
                    strCommand = .GetCommandParameters(command)
                End With
                .ExecuteNonQuery()
                ' The output value is read by name after ExecuteNonQuery and implicitly converted
                ' to Integer. A value that is not numeric raises an exception, which the general
                ' catch turns into False.
                Dim intError As Integer = .Parameters(Resources2.StringTable.GetString2(50184)).Value
                If intError <> 0 Then
                    ' Code 100 is only informational, so it goes to a message box with the code
                    ' appended. Every other nonzero code goes through HandleError. Both branches
                    ' return False.
                    Select Case intError
                        Case 100  'No records to process
                            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(50188) & intError,
                                           AppState.AppTitle,
                                           MessageBoxButtons.OK,
                                           MessageBoxIcon.Information)
                        Case Else
                            AppState.HandleError(Resources2.StringTable.GetString2(50192),
                                                 Resources2.StringTable.GetString2(50196) & intError & Resources2.StringTable.GetString2(50200),
                                                 Resources2.StringTable.GetString2(50204))
                    End Select
                    Return False
                End If
            End With
            Return True
        Catch ex As SqlClient.SqlException
            ' Database errors are logged with the source, the message and the captured parameter
            ' text, and the method returns False.
            AppState.HandleError(Resources2.StringTable.GetString2(50208) & ex.Source,
                                 ex.Message,
                                 strCommand)
            Return False
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(50212) & ex.Source,
                                 ex.Message,
                                 strCommand)
            Return False
        Finally
            ' Only the local reference is dropped. The command was bound to the shared connection,
            ' which stays open for the other methods.
            command = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Adds schedule rows for the days after AppState.ReferenceDate up to strEndDate. It first
    ''' loads the rows that already exist into a table keyed on three columns. It then reads the
    ''' candidate entries and walks each one day by day. A day is skipped when its key is already
    ''' present; otherwise the entry's frequency decides whether it is due, and due days are
    ''' inserted through DatabaseModule.ExecuteNonQueryWithParameters with an amount chosen by date.
    ''' Errors are only reported, so callers cannot tell a partial run from a full one.
    ''' </summary>
    Public Sub BuildScheduleEntries(ByVal strEventName As String,
                                    ByVal strEndDate As String)
        Dim valueFind() As Object
        Dim isActive As Boolean
        Dim commandFill As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing
        Dim percentValue As Double
        Dim commandToFill As SqlClient.SqlCommand
        Dim readerDetails As SqlClient.SqlDataReader
        Dim dictionaryDetails As Dictionary(Of String, String)
        Dim dayToReview As Date
        Dim principalDt As DataTable
        Dim dateToReview As Date
        Dim detailsDataColumn() As DataColumn
        Dim eventName As String
        Dim strCurrentDate As String = ""
        principalDt = Nothing
        ' Both arrays have upper bound 2, so they hold three elements, matching the three key
        ' columns used for Rows.Find below.
        detailsDataColumn = New DataColumn(2) {}
        valueFind = New Object(2) {}
        Try
            Dim selectedRow As DataRow
            dictionaryDetails = New Dictionary(Of String, String)
            principalDt = New DataTable
            commandToFill = New SqlClient.SqlCommand
            With commandToFill
                eventName = Resources2.StringTable.GetString2(50216)
                .CommandType = CommandType.Text
                .CommandText = eventName
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(50220), DateFormatting.FormatDate(AppState.ReferenceDate))
                readerDetails = .ExecuteReader
                ' DataTable.Load reads the whole result set from the reader into the table.
                principalDt.Load(readerDetails)
                detailsDataColumn(0) = principalDt.Columns(Resources2.StringTable.GetString2(50224))
                detailsDataColumn(1) = principalDt.Columns(Resources2.StringTable.GetString2(50228))
                detailsDataColumn(2) = principalDt.Columns(Resources2.StringTable.GetString2(50232))
                ' Setting a three-column primary key lets Rows.Find look up a row by an object
                ' array of three values. If the loaded rows repeat a key combination, setting the
                ' key raises an exception and the catch block reports it before any row is
                ' inserted.
                principalDt.PrimaryKey = detailsDataColumn
            End With
            ' The first reader is closed before the next ExecuteReader on the same connection,
            ' because SqlClient refuses a second open reader on one connection unless multiple
            ' active result sets are enabled.
            readerDetails.Close()
            commandToFill = Nothing
            eventName = Resources2.StringTable.GetString2(50236)
            commandFill = New SqlClient.SqlCommand
            With commandFill
                .CommandType = CommandType.Text
                .CommandText = eventName
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(50240), DateFormatting.FormatDate(AppState.ReferenceDate))
                ' The candidate query gets both the reference date and the day after it, both
                ' formatted through DateFormatting.FormatDate.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(50244), DateFormatting.FormatDate(AppState.ReferenceDate.AddDays(1)))
                reader = .ExecuteReader
                If reader.HasRows Then
                    While reader.Read
                        ' Each candidate row starts its own walk at the day after ReferenceDate.
                        ' The day is kept as text (strCurrentDate) for comparisons and keys, and
                        ' as a Date (dateToReview, parsed back through the FormatDate overload
                        ' with True) for arithmetic.
                        strCurrentDate = DateFormatting.FormatDate(AppState.ReferenceDate.AddDays(1))
                        dateToReview = DateFormatting.FormatDate(strCurrentDate, True)
                        ' The row's own date is the anchor from which monthly and annual entries
                        ' count their periods.
                        dayToReview = reader(Resources2.StringTable.GetString2(50248))
                        ' The stop test compares formatted date strings as text, not as dates.
                        ' When the first day's text equals strEndDate, exactly one day is
                        ' examined, and the walk goes on only while the next day's text is not
                        ' greater than strEndDate.
                        Do Until strCurrentDate > strEndDate
                            ' The key to look up is a column of the entry, the current day's text
                            ' and a second column of the entry, in the same order as the
                            ' primary-key columns set above.
                            valueFind(0) = reader(Resources2.StringTable.GetString2(50252))
                            valueFind(1) = strCurrentDate
                            valueFind(2) = reader(Resources2.StringTable.GetString2(50256))
                            selectedRow = principalDt.Rows.Find(valueFind)
                            ' Find returns Nothing when no existing row has this key. Only such
                            ' days are evaluated; days that already have a row are skipped, but
                            ' the walk still advances.
                            If selectedRow Is Nothing Then
                                isActive = False
                                ' On a site that is not a network site, the walk for this entry
                                ' ends once its limit column is no longer greater than the current
                                ' day, compared as text. Exit Do leaves only the day loop, so the
                                ' While loop moves on to the next candidate row.
                                If AppState.IsNetworkSite = False Then
                                    If Not (reader(Resources2.StringTable.GetString2(50260)) > strCurrentDate) Then
                                        Exit Do
                                    End If
                                End If
                                ' isActive starts False for each day. Daily entries are due every
                                ' day, and frequencies other than the three listed leave the day
                                ' not due.
                                Select Case reader(Resources2.StringTable.GetString2(50264))
                                    Case ELTETIX.Libraries.Enumerations.gEnumTaxFrequency.Daily
                                        isActive = True
                                    Case ELTETIX.Libraries.Enumerations.gEnumTaxFrequency.Monthly
                                        ' DateDiff with DateInterval.Month counts month boundaries
                                        ' crossed, so at least one boundary must lie between the
                                        ' anchor and the day. For an anchor that is the last day
                                        ' of its month, only last days qualify: an anchor of
                                        ' January 31 makes February 28 (or 29), March 31 and April
                                        ' 30 due.
                                        If DateDiff(DateInterval.Month, dayToReview, dateToReview) >= 1 Then
                                            If dayToReview.Day = Date.DaysInMonth(Year(dayToReview), Month(dayToReview)) Then
                                                If dateToReview.Day = Date.DaysInMonth(Year(dateToReview), Month(dateToReview)) Then
                                                    isActive = True
                                                End If
                                            ElseIf dateToReview.Day = Val(Microsoft.VisualBasic.Right(reader(Resources2.StringTable.GetString2(50268)), 2)) Then
                                                isActive = True
                                            End If
                                        End If
                                    Case ELTETIX.Libraries.Enumerations.gEnumTaxFrequency.Annual
                                        ' Annual entries need at least one year boundary and the
                                        ' same month as the anchor. Both conditions are evaluated
                                        ' because And does not short-circuit. An anchor of
                                        ' December 2023 gives a difference of 1 for January 2024,
                                        ' but that day is rejected because the months differ.
                                        If DateDiff(DateInterval.Year, dayToReview, dateToReview) >= 1 And dayToReview.Month = dateToReview.Month Then
                                            ' Same last-day rule as the monthly case. An anchor of
                                            ' February 29, 2024 makes February 28, 2025 due.
                                            If dayToReview.Day = Date.DaysInMonth(Year(dayToReview), Month(dayToReview)) Then
                                                If dateToReview.Day = Date.DaysInMonth(Year(dateToReview), Month(dateToReview)) Then
                                                    isActive = True
                                                End If
                                            ElseIf dateToReview.Day = Val(Microsoft.VisualBasic.Right(reader(Resources2.StringTable.GetString2(50272)), 2)) Then
                                                isActive = True
                                            End If
                                        End If
                                End Select
                                ' The amount depends on the current day's text compared with the
                                ' reference date's text: equal uses OutputAmount01, greater uses
                                ' OutputAmount02, and otherwise the daily totals procedure is run
                                ' for that date. The amount is worked out even for days that are
                                ' not due.
                                If strCurrentDate = DateFormatting.FormatDate(AppState.ReferenceDate) Then
                                    percentValue = AppState.OutputAmount01
                                ElseIf strCurrentDate > DateFormatting.FormatDate(AppState.ReferenceDate) Then
                                    percentValue = AppState.OutputAmount02
                                Else
                                    percentValue = AppState.RunDailyTotalsProcedure(dateToReview)
                                End If
                                eventName = Resources2.StringTable.GetString2(50276)
                                If isActive Then
                                    ' The dictionary is reused for each insert. Clearing it first
                                    ' lets Add run again with the same keys without raising a
                                    ' duplicate-key exception.
                                    dictionaryDetails.Clear()
                                    dictionaryDetails.Add(Resources2.StringTable.GetString2(50280), strCurrentDate)
                                    dictionaryDetails.Add(Resources2.StringTable.GetString2(50284), reader(Resources2.StringTable.GetString2(50288)))
                                    dictionaryDetails.Add(Resources2.StringTable.GetString2(50292), reader(Resources2.StringTable.GetString2(50296)))
                                    dictionaryDetails.Add(Resources2.StringTable.GetString2(50300), strEventName)
                                    ' The Double amount is stored as text in the string
                                    ' dictionary, converted with the current culture's number
                                    ' format.
                                    dictionaryDetails.Add(Resources2.StringTable.GetString2(50304), percentValue)
                                    DatabaseModule.ExecuteNonQueryWithParameters(eventName, dictionaryDetails)
                                End If
                            End If
                            ' Both forms of the current day advance together. The text is rebuilt
                            ' from the Date, so the two stay in step for the next loop test.
                            dateToReview = dateToReview.AddDays(1)
                            strCurrentDate = DateFormatting.FormatDate(dateToReview)
                        Loop
                    End While
                End If
            End With
        Catch ex As Exception
            ' Any failure ends all remaining entries and days. Inserts already executed stay in
            ' the database.
            AppState.HandleError(Resources2.StringTable.GetString2(50308) & ex.Source,
                                 ex.Message,
                                 "")
        Finally
            ' The key table is disposed, and then each reader and command still held is closed or
            ' emptied, whether the method finished or failed.
            principalDt.Dispose()
            If reader IsNot Nothing Then
                reader.Close()
            End If
            If commandFill IsNot Nothing Then
                commandFill.Parameters.Clear()
            End If
            If Not IsNothing(readerDetails) Then
                ' The detail reader is normally closed already after its load, so the IsClosed
                ' test avoids closing it a second time.
                If Not readerDetails.IsClosed Then
                    readerDetails.Close()
                End If
                readerDetails = Nothing
            End If
            commandToFill = Nothing
            dictionaryDetails = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Run the reports you have printed and only export 
    ''' </summary>
    ''' <param name="bReports_That_Print_The_Printer_Automatically">if the reports should print automatic</param>
    ''' <param name="bReports_That_Export_To_File">indicator if the reports are exported</param>
    ''' <param name="dicReportsToEmail">dictionary that receives the reports to send by email</param>
    Public Sub PrintNewDayReports(ByVal bReports_That_Print_The_Printer_Automatically As Boolean,
                                  ByVal bReports_That_Export_To_File As Boolean,
                                  ByRef dicReportsToEmail As Dictionary(Of String, String))
        ' Reads the list of reports to run at the new day and, for each one it recognizes, prints
        ' and/or exports it according to the flags, the per-report AppState switch and ReportDate.
        ' When exporting is requested and AppState.DisplayLabel (the recipient that
        ' SendReportEmail uses) is set, it also exports the report again and records it through
        ' AddReportToEmailList in dicReportsToEmail. Report ids that match no case are ignored.
        Dim command As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader
        Dim strCommand As String = ""
        reader = Nothing
        command = Nothing
        Try
            Dim rvDaily As DailyReportForm6
            Dim rvAgingDetails As ReportPreviewForm
            Dim rvAging As GuestReportForm
            Dim rvAgingVert As ReportForm
            Dim rvByDate As DateReportForm
            ' Because the parameter is ByRef, the caller's variable is replaced by this new, empty
            ' dictionary even if the query below fails.
            dicReportsToEmail = New Dictionary(Of String, String)
            dicReportsToEmail.Clear()
            strCommand = Resources2.StringTable.GetString2(50312)
            command = New SqlClient.SqlCommand
            With command
                .CommandText = strCommand
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                reader = .ExecuteReader
                If reader.HasRows Then
                    While reader.Read
                        ' The row's report id is matched against the gEnumPrintReportAtNewDay
                        ' values. The form-based cases differ only in the form used and the
                        ' AppState switch that gates the first call.
                        Select Case reader(Resources2.StringTable.GetString2(50316))
                            Case Enumerations.gEnumPrintReportAtNewDay.frmReportOfCancellations
                                ' When the switch is 1, the report is shown with the caller's
                                ' print and export flags. Setting a My.Forms default instance to
                                ' Nothing disposes it, and the next access to My.Forms creates a
                                ' fresh instance.
                                If AppState.ConfigValue60 = 1 Then
                                    My.Forms.frmReportOfCancellations.ShowReport(bReports_That_Print_The_Printer_Automatically, ReportDate, bReports_That_Export_To_File)
                                    My.Forms.frmReportOfCancellations = Nothing
                                End If
                                ' When exporting and a recipient is set, the report is exported
                                ' again without printing, on the fresh default instance, and then
                                ' added to the email list. With the switch at 1 and both flags
                                ' True, this report is therefore exported twice.
                                If bReports_That_Export_To_File And AppState.DisplayLabel <> "" Then
                                    My.Forms.frmReportOfCancellations.ShowReport(False, ReportDate, True)
                                    My.Forms.frmReportOfCancellations = Nothing
                                    ' Reading .Text after the instance was set to Nothing creates
                                    ' yet another default instance, so the caption passed is the
                                    ' one a new form starts with. AddReportToEmailList compares it
                                    ' against the same My.Forms captions.
                                    AddReportToEmailList(My.Forms.frmReportOfCancellations.Text, dicReportsToEmail)
                                End If
                            Case Enumerations.gEnumPrintReportAtNewDay.frmReportOfCreditDeleted
                                If AppState.ConfigValue61 = 1 Then
                                    My.Forms.frmReportOfCreditDeleted.ShowReport(bReports_That_Print_The_Printer_Automatically, ReportDate, bReports_That_Export_To_File)
                                    My.Forms.frmReportOfCreditDeleted = Nothing
                                End If
                                If bReports_That_Export_To_File And AppState.DisplayLabel <> "" Then
                                    My.Forms.frmReportOfCreditDeleted.ShowReport(False, ReportDate, True)
                                    My.Forms.frmReportOfCreditDeleted = Nothing
                                    AddReportToEmailList(My.Forms.frmReportOfCreditDeleted.Text, dicReportsToEmail)
                                End If
                            Case Enumerations.gEnumPrintReportAtNewDay.frmReportOfPays
                                If AppState.ConfigValue56 = 1 Then
                                    My.Forms.frmReportOfPays.ShowReport(bReports_That_Print_The_Printer_Automatically, ReportDate, bReports_That_Export_To_File)
                                    My.Forms.frmReportOfPays = Nothing
                                End If
                                If bReports_That_Export_To_File And AppState.DisplayLabel <> "" Then
                                    My.Forms.frmReportOfPays.ShowReport(False, ReportDate, True)
                                    My.Forms.frmReportOfPays = Nothing
                                    AddReportToEmailList(My.Forms.frmReportOfPays.Text, dicReportsToEmail)
                                End If
                            Case Enumerations.gEnumPrintReportAtNewDay.frmReportOfCharges
                                If AppState.ConfigValue59 = 1 Then
                                    My.Forms.frmReportOfCharges.ShowReport(bReports_That_Print_The_Printer_Automatically, ReportDate, bReports_That_Export_To_File)
                                    My.Forms.frmReportOfCharges = Nothing
                                End If
                                If bReports_That_Export_To_File And AppState.DisplayLabel <> "" Then
                                    My.Forms.frmReportOfCharges.ShowReport(False, ReportDate, True)
                                    My.Forms.frmReportOfCharges = Nothing
                                    AddReportToEmailList(My.Forms.frmReportOfCharges.Text, dicReportsToEmail)
                                End If
                            Case Enumerations.gEnumPrintReportAtNewDay.frmReportOfAuthorizations
                                If AppState.ConfigValue57 = 1 Then
                                    My.Forms.frmReportOfAuthorizations.ShowReport(bReports_That_Print_The_Printer_Automatically, ReportDate, bReports_That_Export_To_File)
                                    My.Forms.frmReportOfAuthorizations = Nothing
                                End If
                                If bReports_That_Export_To_File And AppState.DisplayLabel <> "" Then
                                    My.Forms.frmReportOfAuthorizations.ShowReport(False, ReportDate, True)
                                    My.Forms.frmReportOfAuthorizations = Nothing
                                    AddReportToEmailList(My.Forms.frmReportOfAuthorizations.Text, dicReportsToEmail)
                                End If
                            Case Enumerations.gEnumPrintReportAtNewDay.frmReportOfCashReceipts
                                If AppState.ConfigValue90 = 1 Then
                                    My.Forms.frmReportOfCashReceipts.ShowReport(bReports_That_Print_The_Printer_Automatically, ReportDate, bReports_That_Export_To_File)
                                    My.Forms.frmReportOfCashReceipts = Nothing
                                End If
                                If bReports_That_Export_To_File And AppState.DisplayLabel <> "" Then
                                    My.Forms.frmReportOfCashReceipts.ShowReport(False, ReportDate, True)
                                    My.Forms.frmReportOfCashReceipts = Nothing
                                    AddReportToEmailList(My.Forms.frmReportOfCashReceipts.Text, dicReportsToEmail)
                                End If
                            Case Enumerations.gEnumPrintReportAtNewDay.frmReportOfBankReceipts
                                If AppState.ConfigValue77 = 1 Then
                                    My.Forms.frmReportOfBankReceipts.ShowReport(bReports_That_Print_The_Printer_Automatically, ReportDate, bReports_That_Export_To_File)
                                    My.Forms.frmReportOfBankReceipts = Nothing
                                End If
                                If bReports_That_Export_To_File And AppState.DisplayLabel <> "" Then
                                    My.Forms.frmReportOfBankReceipts.ShowReport(False, ReportDate, True)
                                    My.Forms.frmReportOfBankReceipts = Nothing
                                    AddReportToEmailList(My.Forms.frmReportOfBankReceipts.Text, dicReportsToEmail)
                                End If
                            Case Enumerations.gEnumPrintReportAtNewDay.FrmDailyReport
                                ' The later reports use explicitly created instances instead of
                                ' My.Forms. Setting the variable to Nothing only drops the
                                ' reference, and a new instance is created for the export pass.
                                rvDaily = New DailyReportForm6
                                If AppState.ConfigValue94 = 1 Then
                                    rvDaily.ShowReport(bReports_That_Print_The_Printer_Automatically, ReportDate, bReports_That_Export_To_File)
                                End If
                                If rvDaily IsNot Nothing Then
                                    rvDaily = Nothing
                                End If
                                If bReports_That_Export_To_File And AppState.DisplayLabel <> "" Then
                                    rvDaily = New DailyReportForm6
                                    rvDaily.ShowReport(False, ReportDate, True)
                                    ' Here the caption is read from the same instance that just
                                    ' exported the report.
                                    AddReportToEmailList(rvDaily.Text, dicReportsToEmail)
                                    If rvDaily IsNot Nothing Then
                                        rvDaily = Nothing
                                    End If
                                End If
                            Case Enumerations.gEnumPrintReportAtNewDay.frmAgingWorksheet
                                rvAgingDetails = New ReportPreviewForm
                                ' The aging worksheet's first pass is gated by ConfigValue67,
                                ' unlike the daily, consolidated and by-date reports, which are
                                ' gated by ConfigValue94.
                                If AppState.ConfigValue67 = 1 Then
                                    rvAgingDetails.ShowReport(bReports_That_Print_The_Printer_Automatically, ReportDate, bReports_That_Export_To_File)
                                End If
                                If rvAgingDetails IsNot Nothing Then
                                    rvAgingDetails = Nothing
                                End If
                                If bReports_That_Export_To_File And AppState.DisplayLabel <> "" Then
                                    rvAgingDetails = New ReportPreviewForm
                                    rvAgingDetails.ShowReport(False, ReportDate, True)
                                    AddReportToEmailList(rvAgingDetails.Text, dicReportsToEmail)
                                    If rvAgingDetails IsNot Nothing Then
                                        rvAgingDetails = Nothing
                                    End If
                                End If
                            Case Enumerations.gEnumPrintReportAtNewDay.frmAgingConsolidated
                                rvAging = New GuestReportForm
                                If AppState.ConfigValue94 = 1 Then
                                    rvAging.ShowReport(bReports_That_Print_The_Printer_Automatically, ReportDate, bReports_That_Export_To_File)
                                End If
                                If rvAging IsNot Nothing Then
                                    rvAging = Nothing
                                End If
                                If bReports_That_Export_To_File And AppState.DisplayLabel <> "" Then
                                    rvAging = New GuestReportForm
                                    rvAging.ShowReport(False, ReportDate, True)
                                    AddReportToEmailList(rvAging.Text, dicReportsToEmail)
                                    If rvAging IsNot Nothing Then
                                        rvAging = Nothing
                                    End If
                                End If
                            Case Enumerations.gEnumPrintReportAtNewDay.frmAgingConsolidatedPortrait
                                rvAgingVert = New ReportForm
                                If AppState.ConfigValue94 = 1 Then
                                    rvAgingVert.ShowReport(bReports_That_Print_The_Printer_Automatically, ReportDate, bReports_That_Export_To_File)
                                End If
                                If rvAgingVert IsNot Nothing Then
                                    rvAgingVert = Nothing
                                End If
                                If bReports_That_Export_To_File And AppState.DisplayLabel <> "" Then
                                    rvAgingVert = New ReportForm
                                    rvAgingVert.ShowReport(False, ReportDate, True)
                                    AddReportToEmailList(rvAgingVert.Text, dicReportsToEmail)
                                    If rvAgingVert IsNot Nothing Then
                                        rvAgingVert = Nothing
                                    End If
                                End If
                            Case Enumerations.gEnumPrintReportAtNewDay.frmReportByDate
                                rvByDate = New DateReportForm
                                If AppState.ConfigValue94 = 1 Then
                                    rvByDate.ShowReport(bReports_That_Print_The_Printer_Automatically, ReportDate, bReports_That_Export_To_File)
                                End If
                                If rvByDate IsNot Nothing Then
                                    rvByDate = Nothing
                                End If
                                If bReports_That_Export_To_File And AppState.DisplayLabel <> "" Then
                                    rvByDate = New DateReportForm
                                    rvByDate.ShowReport(False, ReportDate, True)
                                    AddReportToEmailList(rvByDate.Text, dicReportsToEmail)
                                    If rvByDate IsNot Nothing Then
                                        rvByDate = Nothing
                                    End If
                                End If
                        End Select
                    End While
                End If
            End With
        Catch ex As SqlClient.SqlException
            ' A database error logs the query text. Other errors log no command text. Any report
            ' already added to dicReportsToEmail stays there.
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(50320),
                                 ex.Message,
                                 strCommand)
        Catch ex As Exception
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(50324),
                                 ex.Message,
                                 "")
        Finally
            ' The list reader is closed if it is still open, so the shared connection can run
            ' later commands.
            If reader IsNot Nothing Then
                If Not reader.IsClosed Then
                    reader.Close()
                End If
                reader = Nothing
            End If
            If command IsNot Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Chooses one of two queries, depending on whether a probe query returns rows, and runs it
    ''' with the finalize date and the AppState.MinValue to AppState.MaxValue range. For each result
    ''' row it loads dicEventValues and calls SaveReportValues. SaveReportValues handles its own
    ''' errors, so this returns True even when some rows were not saved. It returns False only when
    ''' reading or converting a row fails, which also stops the remaining rows.
    ''' </summary>
    Public Function LoadReportValues(ByVal dtFinalized As Date) As Boolean
        Dim reader As SqlClient.SqlDataReader
        Dim commandInsert As SqlClient.SqlCommand
        Dim commandEvent As String = ""
        reader = Nothing
        commandInsert = New SqlClient.SqlCommand
        ' The probe runs before the Try block, so an exception it raises reaches the caller
        ' instead of HandleError.
        If Not DatabaseModule.QueryHasRows(Resources2.StringTable.GetString2(50328)) Then
            commandEvent = Resources2.StringTable.GetString2(50332)
        Else
            commandEvent = Resources2.StringTable.GetString2(50336)
        End If
        Try
            With commandInsert
                .CommandType = CommandType.Text
                .CommandText = commandEvent
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(50340), DateFormatting.FormatDate(dtFinalized))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(50344), AppState.MinValue)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(50348), AppState.MaxValue)
                reader = .ExecuteReader
            End With
            Do While reader.Read
                ' The shared dictionary is cleared for each row, so SaveReportValues sees only the
                ' current row's values.
                dicEventValues.Clear()
                ' CInt on a null column raises InvalidCastException. The catch then ends the loop,
                ' and rows after this one are not saved.
                dicEventValues.Add(Resources2.StringTable.GetString2(50352), CInt(reader(Resources2.StringTable.GetString2(50356))))
                dicEventValues.Add(Resources2.StringTable.GetString2(50360), CInt(reader(Resources2.StringTable.GetString2(50364))))
                dicEventValues.Add(Resources2.StringTable.GetString2(50368), CInt(reader(Resources2.StringTable.GetString2(50372))))
                ' When the checked column is null, -1 is stored instead of the value; otherwise
                ' the value read from the reader is stored as text.
                dicEventValues.Add(Resources2.StringTable.GetString2(50376), IIf(reader(Resources2.StringTable.GetString2(50380)).ToString = DBNull.Value.ToString, -1, reader(Resources2.StringTable.GetString2(50384))))
                dicEventValues.Add(Resources2.StringTable.GetString2(50388), CInt(reader(Resources2.StringTable.GetString2(50392))))
                ' The amount is converted with CDec and then stored as text in the current
                ' culture's number format. SaveReportValues passes it on as that text.
                dicEventValues.Add(Resources2.StringTable.GetString2(50396), CDec(reader(Resources2.StringTable.GetString2(50400))))
                ' A null value is stored as DBNull's text, so the string dictionary never receives
                ' a null.
                dicEventValues.Add(Resources2.StringTable.GetString2(50404), IIf(reader(Resources2.StringTable.GetString2(50408)).ToString = DBNull.Value.ToString, DBNull.Value.ToString, reader(Resources2.StringTable.GetString2(50412))))
                dicEventValues.Add(Resources2.StringTable.GetString2(50416), reader(Resources2.StringTable.GetString2(50420)))
                dicEventValues.Add(Resources2.StringTable.GetString2(50424), reader(Resources2.StringTable.GetString2(50428)))
                ' SaveReportValues reads dicEventValues at once, so it has to run before the next
                ' iteration clears the dictionary.
                SaveReportValues(dtFinalized)
            Loop
            Return True
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(50432) & ex.Source,
                                 ex.Message,
                                 "")
            Return False
        Finally
            ' Parameters are cleared and the reader is closed on every exit, so the shared
            ' connection is free for the next command.
            commandInsert.Parameters.Clear()
            If reader IsNot Nothing Then
                reader.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Saves one row of dicEventValues through a stored procedure, unless HasAmountDeviation
    ''' reports a mismatch for that row's id. It reads an output status code and reports codes 200
    ''' and 300, code 400, and any other nonzero code under three different messages. Nothing is
    ''' returned, so callers learn of a failure only through HandleError.
    ''' </summary>
    Public Sub SaveReportValues(ByVal dtFinalized As Date)
        Dim command As New SqlClient.SqlCommand
        Dim strParameters As String = ""
        Dim intStatus_Task As Integer
        Try
            Dim dtDate As Date
            ' HasAmountDeviation shows its own message when amounts differ, and it also returns
            ' True when its queries fail, so in both cases the save is skipped.
            If Not HasAmountDeviation(CInt(dicEventValues(Resources2.StringTable.GetString2(50436)))) Then
                With command
                    .CommandType = CommandType.StoredProcedure
                    .CommandText = Resources2.StringTable.GetString2(50440)
                    .Connection = AppState.DbConnection
                    With .Parameters
                        .Clear()
                        .AddWithValue(Resources2.StringTable.GetString2(50444), AppSettings.ShowParameters)
                        ' Values kept as text in dicEventValues are converted back with CInt where
                        ' the procedure takes integers. The remaining entries are passed as
                        ' strings.
                        .AddWithValue(Resources2.StringTable.GetString2(50448), CInt(dicEventValues(Resources2.StringTable.GetString2(50452))))
                        .AddWithValue(Resources2.StringTable.GetString2(50456), CInt(dicEventValues(Resources2.StringTable.GetString2(50460))))
                        .AddWithValue(Resources2.StringTable.GetString2(50464), dicEventValues(Resources2.StringTable.GetString2(50468)))
                        .AddWithValue(Resources2.StringTable.GetString2(50472), dicEventValues(Resources2.StringTable.GetString2(50476)))
                        .AddWithValue(Resources2.StringTable.GetString2(50480), DateFormatting.FormatDate(dtFinalized))
                        .AddWithValue(Resources2.StringTable.GetString2(50484), dicEventValues(Resources2.StringTable.GetString2(50488)))
                        .AddWithValue(Resources2.StringTable.GetString2(50492), dicEventValues(Resources2.StringTable.GetString2(50496)))
                        .AddWithValue(Resources2.StringTable.GetString2(50500), AppState.ClientModuleId)
                        ' Fixed 0 values are sent here and further down for parameters this step
                        ' does not fill.
                        .AddWithValue(Resources2.StringTable.GetString2(50504), 0)
                        ' With ShowParameters set, both date ranges use the offset-adjusted
                        ' current time, trimmed by the date and short-time formats. Otherwise they
                        ' use Date.Now as it is.
                        If AppSettings.ShowParameters Then
                            dtDate = Format(Now(), AppState.dateFormat) & Resources2.StringTable.GetString2(50508) & Format(Now(), AppState.ShortTimePattern)
                            dtDate = AppState.ApplyTimeOffset(dtDate)
                            .AddWithValue(Resources2.StringTable.GetString2(50512), DateFormatting.FormatDateRange(dtDate, Format(dtDate, AppState.TimeDisplayFormat)))
                            ' A Date joined with & turns into its default string form. Together
                            ' with the separator and the time text, it is converted back to Date,
                            ' giving ReferenceDate at the current time of day.
                            dtDate = AppState.ReferenceDate & Resources2.StringTable.GetString2(50516) & Format(Now(), AppState.ShortTimePattern)
                            dtDate = AppState.ApplyTimeOffset(dtDate)
                            .AddWithValue(Resources2.StringTable.GetString2(50520), DateFormatting.FormatDateRange(AppState.ReferenceDate, Format(dtDate, AppState.TimeDisplayFormat)))
                        Else
                            .AddWithValue(Resources2.StringTable.GetString2(50524), DateFormatting.FormatDateRange(Date.Now, Date.Now))
                            .AddWithValue(Resources2.StringTable.GetString2(50528), DateFormatting.FormatDateRange(AppState.ReferenceDate, Date.Now))
                        End If
                        .AddWithValue(Resources2.StringTable.GetString2(50532), dicEventValues(Resources2.StringTable.GetString2(50536)))
                        .AddWithValue(Resources2.StringTable.GetString2(50540), dicEventValues(Resources2.StringTable.GetString2(50544)))
                        .AddWithValue(Resources2.StringTable.GetString2(50548), 0)
                        .AddWithValue(Resources2.StringTable.GetString2(50552), dicEventValues(Resources2.StringTable.GetString2(50556)))
                        .AddWithValue(Resources2.StringTable.GetString2(50560), AppState.ShiftId)
                        ' The output parameter starts at intStatus_Task, which is still 0 here,
                        ' and the procedure overwrites it.
                        .AddWithValue(Resources2.StringTable.GetString2(50564), intStatus_Task).Direction = ParameterDirection.Output
                    End With
                    ' The parameter text is captured before execution, so each error path below
                    ' can append it to its log.
                    With New Common
                        strParameters = .GetCommandParameters(command)
                    End With
                    .ExecuteNonQuery()
                    ' A nonzero status does not stop LoadReportValues' loop. The code is only
                    ' reported and the next row is processed.
                    intStatus_Task = .Parameters(Resources2.StringTable.GetString2(50568)).Value
                    If intStatus_Task <> 0 Then
                        Select Case intStatus_Task
                            Case 200, 300
                                AppState.HandleError(Resources2.StringTable.GetString2(50572),
                                                     Resources2.StringTable.GetString2(50576) & intStatus_Task,
                                                     Resources2.StringTable.GetString2(50580) & strParameters)
                            Case 400
                                AppState.HandleError(Resources2.StringTable.GetString2(50584),
                                                     Resources2.StringTable.GetString2(50588) & intStatus_Task,
                                                     Resources2.StringTable.GetString2(50592) & strParameters)
                            Case Else
                                AppState.HandleError(Resources2.StringTable.GetString2(50596),
                                                     Resources2.StringTable.GetString2(50600) & intStatus_Task & Resources2.StringTable.GetString2(50604),
                                                     Resources2.StringTable.GetString2(50608) & strParameters)
                        End Select
                    End If
                End With
            End If
        Catch ex As SqlClient.SqlException
            ' Unlike most handlers here, both catches log ex.ToString, which includes the stack
            ' trace, plus the parameter text captured so far.
            AppState.HandleError(Resources2.StringTable.GetString2(50612) & ex.Source,
                                 ex.ToString,
                                 Resources2.StringTable.GetString2(50616) & strParameters)
        Catch ex1 As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(50620) & ex1.Source,
                                 ex1.ToString,
                                 Resources2.StringTable.GetString2(50624) & strParameters)
        Finally
            ' Parameters are cleared and the reference dropped. The shared connection stays open.
            If Not IsNothing(command) Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads a task list, then runs a stored procedure for each task with its id, the finalize date
    ''' and the dtFrom to dtTo range. The output parameter added to each call is not read back. It
    ''' returns the Boolean True after all tasks, or False when any call fails, and tasks after a
    ''' failing one are not run. Although declared As Object, it only ever returns a boxed Boolean.
    ''' </summary>
    Public Function ProcessDateRange(ByVal dtFinalized As Date,
                                     ByVal dtFrom As Date,
                                     ByVal dtTo As Date) As Object
        Dim commandFindTask, commandExists As SqlClient.SqlCommand
        Dim readerExists As SqlClient.SqlDataReader
        Dim strFindTask As String = ""
        commandFindTask = Nothing
        commandExists = Nothing
        readerExists = Nothing
        Try
            strFindTask = Resources2.StringTable.GetString2(50628)
            commandFindTask = New SqlClient.SqlCommand
            With commandFindTask
                .Parameters.Clear()
                .CommandText = strFindTask
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                readerExists = .ExecuteReader
            End With
            ' The rows are loaded first, which closes the reader, so that the commands below can
            ' run on the shared connection.
            Dim tasks As New DataTable
            tasks.Load(readerExists)
            For Each task As DataRow In tasks.Rows
                ' A new command is built for each task, so no parameters carry over from the
                ' previous task.
                commandExists = New SqlClient.SqlCommand
                With commandExists
                    .Parameters.Clear()
                    .CommandText = Resources2.StringTable.GetString2(50632)
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.StoredProcedure
                    With .Parameters
                        ' CInt on the task id raises an exception for a null id, which stops the
                        ' loop at that task.
                        .AddWithValue(Resources2.StringTable.GetString2(50636), CInt(task(Resources2.StringTable.GetString2(50640))))
                        .AddWithValue(Resources2.StringTable.GetString2(50644), dtFinalized)
                        .AddWithValue(Resources2.StringTable.GetString2(50648), dtFrom)
                        .AddWithValue(Resources2.StringTable.GetString2(50652), dtTo)
                        .AddWithValue(Resources2.StringTable.GetString2(50656), 0).Direction = ParameterDirection.Output
                    End With
                    .ExecuteNonQuery()
                End With
            Next
            Return True
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(50660),
                                 ex.Message,
                                 "")
            Return False
        Finally
            commandFindTask = Nothing
            commandExists = Nothing
            readerExists = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads the event rows for the finalize date. For each row it loads five limits, writes the
    ''' amount by which each of five row values exceeds its limit into AppState.ColumnWidths, and
    ''' calls CheckInInfoLoader.LoadMetrics with the count and six amount variables. A scalar query
    ''' then chooses between a detailed statement (count, total and six amounts) and a short one
    ''' (count only). Errors are reported and end the remaining rows.
    ''' </summary>
    Public Sub BuildDailyStatistics(ByVal dtFinalized As Date)
        Dim dblValue2, dblValue1, dblValue4, dblValue5, dblValue6, dblValue3 As Double
        Dim command As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader
        Dim dicNotification As Dictionary(Of String, String)
        Dim intLimit0, intLimit2, intLimit3, intLimit4, intLimit1, intIdType, intIdEvent, intIdOption, intCount As Integer
        Dim loader As CheckInInfoLoader
        Dim strTextCommand As String = ""
        command = Nothing
        reader = Nothing
        Try
            Dim readerDetail As SqlClient.SqlDataReader
            Dim intIndex As Integer
            loader = New CheckInInfoLoader
            dicNotification = New Dictionary(Of String, String)
            strTextCommand = Resources2.StringTable.GetString2(50664)
            command = New SqlClient.SqlCommand
            With command
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strTextCommand
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(50668), DateFormatting.FormatDate(dtFinalized))
                reader = .ExecuteReader
            End With
            If reader.HasRows Then
                While reader.Read
                    intIdEvent = reader(Resources2.StringTable.GetString2(50672))
                    intIdType = reader(Resources2.StringTable.GetString2(50676))
                    intIdOption = reader(Resources2.StringTable.GetString2(50680))
                    ' The detail query is built by joining the event id into the SQL text, so each
                    ' row gets its own command.
                    strTextCommand = Resources2.StringTable.GetString2(50684) & intIdEvent & Resources2.StringTable.GetString2(50688)
                    command = New SqlClient.SqlCommand
                    With command
                        .Parameters.Clear()
                        .CommandType = CommandType.Text
                        .CommandText = strTextCommand
                        .Connection = AppState.DbConnection
                        readerDetail = .ExecuteReader
                    End With
                    ' The limits are reset for each row, so an event with no detail row is
                    ' measured against 0 and each of its positive values counts in full.
                    intLimit0 = 0 : intLimit1 = 0 : intLimit2 = 0 : intLimit3 = 0 : intLimit4 = 0
                    If readerDetail.HasRows Then
                        ' Only the first detail row is used. The reader is closed right after it,
                        ' before the next event's detail query opens a new one.
                        readerDetail.Read()
                        intLimit0 = readerDetail(Resources2.StringTable.GetString2(50692))
                        intLimit2 = readerDetail(Resources2.StringTable.GetString2(50696))
                        intLimit3 = readerDetail(Resources2.StringTable.GetString2(50700))
                        intLimit1 = readerDetail(Resources2.StringTable.GetString2(50704))
                        intLimit4 = readerDetail(Resources2.StringTable.GetString2(50708))
                    End If
                    readerDetail.Close()
                    ' AppState.ColumnWidths is shared application state. It is zeroed across its
                    ' whole range for each row, so values from one event never carry into the
                    ' next, and entries past index 4 stay 0.
                    For intIndex = LBound(AppState.ColumnWidths) To UBound(AppState.ColumnWidths)
                        AppState.ColumnWidths(intIndex) = 0
                    Next
                    ' Each slot gets the excess over its limit, or stays 0. A value of 12 against
                    ' a limit of 10 stores 2, and a value of 8 leaves 0.
                    If Val(reader(Resources2.StringTable.GetString2(50712))) > intLimit0 Then AppState.ColumnWidths(0) = Val(reader(Resources2.StringTable.GetString2(50716))) - intLimit0
                    If Val(reader(Resources2.StringTable.GetString2(50720))) > intLimit1 Then AppState.ColumnWidths(1) = Val(reader(Resources2.StringTable.GetString2(50724))) - intLimit1
                    If Val(reader(Resources2.StringTable.GetString2(50728))) > intLimit2 Then AppState.ColumnWidths(2) = Val(reader(Resources2.StringTable.GetString2(50732))) - intLimit2
                    If Val(reader(Resources2.StringTable.GetString2(50736))) > intLimit3 Then AppState.ColumnWidths(3) = Val(reader(Resources2.StringTable.GetString2(50740))) - intLimit3
                    If Val(reader(Resources2.StringTable.GetString2(50744))) > intLimit4 Then AppState.ColumnWidths(4) = Val(reader(Resources2.StringTable.GetString2(50748))) - intLimit4
                    ' The literal 1 and the option and type ids from the row go to LoadMetrics.
                    ' intCount and the six amount variables are then used as its results.
                    loader.LoadMetrics(intIdEvent, intCount, dblValue1, dblValue2, dblValue3, dblValue4, dblValue5, dblValue6,
                                       dtFinalized, 1, intIdOption, intIdType)
                    strTextCommand = Resources2.StringTable.GetString2(50752) & reader(Resources2.StringTable.GetString2(50756)) & Resources2.StringTable.GetString2(50760)
                    ' The scalar query is built from a column of the current row. When its numeric
                    ' value (0 for non-numeric text) equals another column of the row, the
                    ' detailed statement is chosen.
                    If Val(DatabaseModule.QueryString(strTextCommand)) = reader(Resources2.StringTable.GetString2(50764)) Then
                        strTextCommand = Resources2.StringTable.GetString2(50768)
                        dicNotification.Clear()
                        dicNotification.Add(Resources2.StringTable.GetString2(50772), intCount)
                        ' The total is the sum of the six amounts. Amounts of 1, 2, 3, 0, 0 and 0
                        ' store 6, and each amount is also stored separately. All are converted to
                        ' text by the string dictionary.
                        dicNotification.Add(Resources2.StringTable.GetString2(50776), dblValue1 + dblValue2 + dblValue3 + dblValue4 + dblValue5 + dblValue6)
                        dicNotification.Add(Resources2.StringTable.GetString2(50780), dblValue1)
                        dicNotification.Add(Resources2.StringTable.GetString2(50784), dblValue2)
                        dicNotification.Add(Resources2.StringTable.GetString2(50788), dblValue3)
                        dicNotification.Add(Resources2.StringTable.GetString2(50792), dblValue4)
                        dicNotification.Add(Resources2.StringTable.GetString2(50796), dblValue5)
                        dicNotification.Add(Resources2.StringTable.GetString2(50800), dblValue6)
                        dicNotification.Add(Resources2.StringTable.GetString2(50804), reader(Resources2.StringTable.GetString2(50808)))
                    Else
                        ' Otherwise only the count and one row value are stored, through a
                        ' different statement.
                        strTextCommand = Resources2.StringTable.GetString2(50812)
                        dicNotification.Clear()
                        dicNotification.Add(Resources2.StringTable.GetString2(50816), intCount)
                        dicNotification.Add(Resources2.StringTable.GetString2(50820), reader(Resources2.StringTable.GetString2(50824)))
                    End If
                    DatabaseModule.ExecuteNonQueryWithParameters(strTextCommand, dicNotification)
                End While
            End If
            ' The reader is closed here on success. The Finally block closes it again on any path,
            ' and closing an already closed SqlDataReader has no effect.
            reader.Close()
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(50828),
                                 ex.Message,
                                 "")
        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
            reader = Nothing
            command = Nothing
            loader = Nothing
            dicNotification = Nothing
            command = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Compares two sums of authorized amounts for intId, read with two separate queries. It
    ''' returns True when they differ, when either query returns no row, or when a query fails. It
    ''' shows an information message for a mismatch or a missing row, but not for an exception.
    ''' SaveReportValues skips the save for any True result.
    ''' </summary>
    Private Function HasAmountDeviation(ByVal intId As Integer) As Boolean
        Dim boolResult As Boolean
        Dim dataAdapter As SqlClient.SqlDataAdapter
        Dim dtSumCredit, dtSumNominal As DataTable
        Dim strCommand As String = ""
        boolResult = False
        dtSumCredit = Nothing
        dtSumNominal = Nothing
        dataAdapter = Nothing
        Try
            Dim sumCreditAmount, sumNominal As Double
            dtSumCredit = New DataTable
            dtSumNominal = New DataTable
            strCommand = Resources2.StringTable.GetString2(50832)
            dataAdapter = New SqlClient.SqlDataAdapter
            dataAdapter.SelectCommand = New SqlClient.SqlCommand(strCommand, AppState.DbConnection)
            With dataAdapter.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(50836), Enumerations.gEnumAuthorizeStatus.Authorized)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(50840), intId)
            End With
            ' Each adapter is filled and then disposed before the next query, so only one is in
            ' use at a time.
            dataAdapter.Fill(dtSumCredit)
            dataAdapter.Dispose()
            strCommand = Resources2.StringTable.GetString2(50844)
            dataAdapter = New SqlClient.SqlDataAdapter
            dataAdapter.SelectCommand = New SqlClient.SqlCommand(strCommand, AppState.DbConnection)
            With dataAdapter.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(50848), Enumerations.gEnumAuthorizeStatus.Authorized)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(50852), intId)
            End With
            dataAdapter.Fill(dtSumNominal)
            dataAdapter.Dispose()
            ' And evaluates both counts. If either result has no row, the amounts are treated as
            ' differing.
            If dtSumCredit.Rows.Count > 0 And dtSumNominal.Rows.Count > 0 Then
                ' A null sum counts as 0, so two null sums compare equal and no deviation is
                ' reported.
                If IsDBNull(dtSumCredit.Rows(0)(Resources2.StringTable.GetString2(50856))) Then
                    sumCreditAmount = 0
                Else
                    sumCreditAmount = Val(dtSumCredit.Rows(0)(Resources2.StringTable.GetString2(50860)))
                End If
                If IsDBNull(dtSumNominal.Rows(0)(Resources2.StringTable.GetString2(50864))) Then
                    sumNominal = 0
                Else
                    ' Only the second sum is made positive. A first sum of 150 and a second of
                    ' -150 compare equal, while a first sum of -150 and a second of 150 differ.
                    sumNominal = Math.Abs(Val(dtSumNominal.Rows(0)(Resources2.StringTable.GetString2(50868))))
                End If
                ' The two Doubles are compared exactly, so any difference at all, however small,
                ' counts as a deviation.
                If sumCreditAmount = sumNominal Then
                    boolResult = False
                Else
                    boolResult = True
                End If
            Else
                boolResult = True
            End If
            If boolResult Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(299, Resources2.StringTable.GetString2(50872)) & Resources2.StringTable.GetString2(50876) & Localizer.GetMessage(300, Resources2.StringTable.GetString2(50880)), AppState.AppTitle,
                               MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Return boolResult
        Catch ex As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(50884), ex.Message, "")
            ' Both error paths return True, which makes the caller skip its save instead of
            ' continuing with amounts that were not checked.
            Return True
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(50888), ex.Message, "")
            Return True
        Finally
            If dtSumCredit IsNot Nothing Then
                dtSumCredit = Nothing
            End If
            If dtSumNominal IsNot Nothing Then
                dtSumNominal = Nothing
            End If
            If dataAdapter IsNot Nothing Then
                dataAdapter = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Looks for the first conflict for the given codes and types on dtDate and returns a message
    ''' describing it, an empty string when there is none, or the exception message when something
    ''' fails. The checks run in a fixed order, and the first hit returns: code matches in dgvItems,
    ''' type matches in dgvItems, day blocks for each code, rows of dgvExtra, a final type check,
    ''' and, on network sites, blocked or out-of-service periods. Although declared As Object, it
    ''' only ever returns strings.
    ''' </summary>
    Public Function ResolveReportCode(ByVal strCodes As String,
                                      ByVal strTypes As String,
                                      ByVal dgvItems As DataGridView,
                                      ByVal dtDate As Date,
                                      ByVal blnSkipTypes As Boolean,
                                      Optional ByVal blnShortQuery As Boolean = True,
                                      Optional ByVal dgvExtra As DataGridView = Nothing,
                                      Optional ByVal blnSkipLast As Boolean = False) As Object
        Dim lstTypes As ArrayList
        Dim dataAdapter As SqlClient.SqlDataAdapter
        Dim dtItems As DataTable
        Dim sbText As System.Text.StringBuilder
        Dim arrTypes(), arrCodes() As String
        Dim strResult, strCommand As String
        Dim intFound, intRow, intCode, intItem, intId, intType, intTypeRow, intIdType, intCodeBlock As Integer
        Dim adapterDays As SqlClient.SqlDataAdapter
        Dim dtDays As DataTable
        Dim strValue1, strValue2 As String
        Dim intFoundDay, intDay, intExtra, intExtraCode, intExtraId, intLastType, intLastItem, intLastId, intBlockRow, intDays As Integer
        Dim strFirstDay As String
        Try
            strCommand = ""
            dtItems = New DataTable
            sbText = New System.Text.StringBuilder(strCodes)
            ' The first and last characters are removed, then a separator text is stripped, so for
            ' a text of length n the inner n-2 characters are kept. A one-character text makes the
            ' second Remove throw, and the catch returns that exception's message.
            If sbText.Length > 0 Then
                sbText.Remove(0, 1)
                sbText.Remove(sbText.Length - 1, 1)
                sbText.Replace(Resources2.StringTable.GetString2(50892), "")
                strCodes = Trim(sbText.ToString())
            End If
            sbText = New System.Text.StringBuilder(strTypes)
            If sbText.Length > 0 Then
                sbText.Remove(0, 1)
                sbText.Remove(sbText.Length - 1, 1)
                sbText.Replace(Resources2.StringTable.GetString2(50896), "")
                strTypes = Trim(sbText.ToString())
            End If
            dtItems.Clear()
            ' When codes remain, the query is built from them. Otherwise it is built from the
            ' types, or from a fixed fallback text when the types are empty.
            If strCodes.Length > 0 Then
                strCommand = Resources2.StringTable.GetString2(50900) & strCodes & Resources2.StringTable.GetString2(50904)
            Else
                strCommand = Resources2.StringTable.GetString2(50908) & IIf(strTypes = "", Resources2.StringTable.GetString2(50912), strTypes) & Resources2.StringTable.GetString2(50916)
            End If
            dataAdapter = New SqlClient.SqlDataAdapter(strCommand, AppState.DbConnection)
            dataAdapter.Fill(dtItems)
            ' Each value found by the query is appended to strCodes with a separator, so later
            ' checks cover both the codes passed in and the ones found.
            For intRow = 0 To dtItems.Rows.Count - 1
                strCodes = strCodes & Resources2.StringTable.GetString2(50920) & dtItems.Rows(intRow)(Resources2.StringTable.GetString2(50924)).ToString
            Next
            arrCodes = Split(strCodes, Resources2.StringTable.GetString2(50928))
            arrTypes = Split(strTypes, Resources2.StringTable.GetString2(50932))
            ' lstTypes compares whole strings. A found value matches only if its text equals an
            ' element as split, untrimmed, so "2" does not match " 2".
            lstTypes = New ArrayList(arrTypes)
            strResult = ""
            intFound = 0
            ' The code, type and day-block checks run only when strCodes is non-empty after the
            ' appended values.
            If strCodes.Length > 0 Then
                For intCode = 0 To arrCodes.Length - 1
                    For intItem = 0 To dgvItems.Rows.Count - 1
                        If Trim(arrCodes(intCode)) = dgvItems.Rows(intItem).Cells(Resources2.StringTable.GetString2(50936)).Value.ToString Then
                            intId = 0
                            ' The grid's seventh cell (index 6) is turned into an id by a scalar
                            ' query. CInt raises an exception if that query returns non-numeric
                            ' text, and the method then returns the exception message.
                            intId = CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(50940) & dgvItems.Rows(intItem).Cells(6).Value.ToString & Resources2.StringTable.GetString2(50944)))
                            strCommand = Resources2.StringTable.GetString2(50948) & intId & Resources2.StringTable.GetString2(50952) & DateFormatting.FormatDate(dtDate) & Resources2.StringTable.GetString2(50956) & Trim(arrCodes(intCode)) & Resources2.StringTable.GetString2(50960) & 2 & Resources2.StringTable.GetString2(50964) & 3 & Resources2.StringTable.GetString2(50968)
                            intFound = Convert.ToInt32(Val(DatabaseModule.QueryString(strCommand)))
                            ' A code counts as a conflict only when the status found is positive
                            ' and also listed among the types.
                            If intFound > 0 And lstTypes.Contains(intFound.ToString) Then
                                strResult = AppState.AppName & Resources2.StringTable.GetString2(50972) & dgvItems.Rows(intItem).Cells(6).Value & Resources2.StringTable.GetString2(50976) & dtDate.Date.ToString
                                Return strResult
                            End If
                        End If
                    Next
                Next
                For intType = 0 To arrTypes.Length - 1
                    For intTypeRow = 0 To dgvItems.Rows.Count - 1
                        ' When blnSkipTypes is True, no row passes this test, so the type check is
                        ' skipped entirely.
                        If Trim(arrTypes(intType)) = dgvItems.Rows(intTypeRow).Cells(Resources2.StringTable.GetString2(50980)).Value.ToString AndAlso Not blnSkipTypes Then
                            intIdType = 0
                            intIdType = CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(50984) & dgvItems.Rows(intTypeRow).Cells(7).Value.ToString & Resources2.StringTable.GetString2(50988)))
                            ' blnShortQuery picks the shorter query. The longer one also filters
                            ' on the literal statuses 2, 3 and 7.
                            If blnShortQuery Then
                                strCommand = Resources2.StringTable.GetString2(50992) & intIdType & Resources2.StringTable.GetString2(50996) & Trim(arrTypes(intType)) & Resources2.StringTable.GetString2(51000) & DateFormatting.FormatDate(dtDate) & Resources2.StringTable.GetString2(51004)
                            Else
                                strCommand = Resources2.StringTable.GetString2(51008) & intIdType & Resources2.StringTable.GetString2(51012) & DateFormatting.FormatDate(dtDate) & Resources2.StringTable.GetString2(51016) & Trim(arrTypes(intType)) & Resources2.StringTable.GetString2(51020) & 2 & Resources2.StringTable.GetString2(51024) & 3 & Resources2.StringTable.GetString2(51028) & 7 & Resources2.StringTable.GetString2(51032)
                            End If
                            intFound = Convert.ToInt32(Val(DatabaseModule.QueryString(strCommand)))
                            If intFound > 0 Then
                                strResult = AppState.AppName & Resources2.StringTable.GetString2(51036) & dgvItems.Rows(intTypeRow).Cells(7).Value & Resources2.StringTable.GetString2(51040) & dtDate.Date.ToString
                                Return strResult
                            End If
                        End If
                    Next
                Next
                For intCodeBlock = 0 To arrCodes.Length - 1
                    ' Blank elements left by Split are skipped, so empty positions in the list run
                    ' no query.
                    If Trim(arrCodes(intCodeBlock)) <> "" Then
                        strValue2 = ""
                        strValue1 = ""
                        dtDays = New DataTable
                        strCommand = Resources2.StringTable.GetString2(51044) & DateFormatting.FormatDate(AppState.ReferenceDate.AddDays(1)) & Resources2.StringTable.GetString2(51048)
                        adapterDays = New SqlClient.SqlDataAdapter(strCommand, AppState.DbConnection)
                        adapterDays.Fill(dtDays)
                        ' The day rows are only checked when types were given. Each row's columns
                        ' and the type list are joined into the count query.
                        If dtDays.Rows.Count > 0 And strTypes.Length > 0 Then
                            For intDay = 0 To dtDays.Rows.Count - 1
                                strCommand = Resources2.StringTable.GetString2(51052) & dtDays.Rows(intDay)(Resources2.StringTable.GetString2(51056)) & Resources2.StringTable.GetString2(51060) & Resources2.StringTable.GetString2(51064) & dtDays.Rows(intDay)(Resources2.StringTable.GetString2(51068)) & Resources2.StringTable.GetString2(51072) & Resources2.StringTable.GetString2(51076) & DateFormatting.FormatDate(dtDays.Rows(intDay)(Resources2.StringTable.GetString2(51080))) & Resources2.StringTable.GetString2(51084) & Resources2.StringTable.GetString2(51088) & strTypes & Resources2.StringTable.GetString2(51092) & Resources2.StringTable.GetString2(51096) & dtDays.Rows(intDay)(Resources2.StringTable.GetString2(51100))
                                ' CInt, unlike the Val used elsewhere, raises an exception for
                                ' non-numeric text, which makes the method return the exception
                                ' message.
                                intFoundDay = CInt(DatabaseModule.QueryString(strCommand))
                                If intFoundDay > 0 Then
                                    strResult = AppState.AppName & Resources2.StringTable.GetString2(51104) & dtDays.Rows(intDay)(Resources2.StringTable.GetString2(51108)) & Resources2.StringTable.GetString2(51112) & dtDate.Date.ToString
                                    Return strResult
                                End If
                            Next
                        End If
                    End If
                Next
            End If
            ' dgvExtra is optional. Each of its rows is checked like the codes, and a hit builds
            ' the message from localized template 2425 with three placeholders replaced.
            If Not IsNothing(dgvExtra) Then
                For intExtra = 0 To dgvExtra.Rows.Count - 1
                    intExtraCode = CInt(dgvExtra.Rows(intExtra).Cells(Resources2.StringTable.GetString2(51116)).Value)
                    intExtraId = 0
                    intExtraId = CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(51120) & dgvExtra.Rows(intExtra).Cells(Resources2.StringTable.GetString2(51124)).Value.ToString & Resources2.StringTable.GetString2(51128)))
                    strCommand = Resources2.StringTable.GetString2(51132) & intExtraId & Resources2.StringTable.GetString2(51136) & DateFormatting.FormatDate(dtDate) & Resources2.StringTable.GetString2(51140) & intExtraCode & Resources2.StringTable.GetString2(51144) & 2 & Resources2.StringTable.GetString2(51148) & 3 & Resources2.StringTable.GetString2(51152) & 7 & Resources2.StringTable.GetString2(51156)
                    intFound = Convert.ToInt32(Val(DatabaseModule.QueryString(strCommand)))
                    If intFound > 0 And lstTypes.Contains(intFound.ToString) Then
                        strResult = Localizer.GetMessage(2425, Resources2.StringTable.GetString2(51160))
                        strResult = strResult.Replace(Resources2.StringTable.GetString2(51164), dtDate.Date.ToString)
                        strResult = strResult.Replace(Resources2.StringTable.GetString2(51168), CStr(dgvExtra.Rows(intExtra).Cells(Resources2.StringTable.GetString2(51172)).Value))
                        strResult = strResult.Replace(Resources2.StringTable.GetString2(51176), AppState.AppName)
                        Return strResult
                    End If
                Next
            End If
            ' blnSkipLast turns off this last type check, which uses only status 7 and needs no
            ' match in lstTypes.
            If Not blnSkipLast Then
                For intLastType = 0 To arrTypes.Length - 1
                    For intLastItem = 0 To dgvItems.Rows.Count - 1
                        If Trim(arrTypes(intLastType)) = dgvItems.Rows(intLastItem).Cells(Resources2.StringTable.GetString2(51180)).Value.ToString Then
                            intLastId = 0
                            intLastId = CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(51184) & dgvItems.Rows(intLastItem).Cells(7).Value.ToString & Resources2.StringTable.GetString2(51188)))
                            strCommand = Resources2.StringTable.GetString2(51192) & intLastId & Resources2.StringTable.GetString2(51196) & DateFormatting.FormatDate(dtDate) & Resources2.StringTable.GetString2(51200) & 7 & Resources2.StringTable.GetString2(51204)
                            intFound = Convert.ToInt32(Val(DatabaseModule.QueryString(strCommand)))
                            If intFound > 0 Then
                                strResult = Localizer.GetMessage(2425, Resources2.StringTable.GetString2(51208))
                                strResult = strResult.Replace(Resources2.StringTable.GetString2(51212), dtDate.Date.ToString)
                                strResult = strResult.Replace(Resources2.StringTable.GetString2(51216), CStr(dgvItems.Rows(intLastItem).Cells(7).Value))
                                strResult = strResult.Replace(Resources2.StringTable.GetString2(51220), AppState.AppName)
                                Return strResult
                            End If
                        End If
                    Next
                Next
            End If
            ' Only network sites check blocked periods. For each row, the end day is ReferenceDate
            ' plus the row's day count minus 1. A count of 3 checks from ReferenceDate+1 to
            ' ReferenceDate+2, and a count of 1 makes the end day ReferenceDate, before the start.
            If AppState.IsNetworkSite Then
                strCommand = Resources2.StringTable.GetString2(51224) & DateFormatting.FormatDate(AppState.ReferenceDate.AddDays(1).Date) & Resources2.StringTable.GetString2(51228)
                dtItems = New DataTable
                dataAdapter = New SqlClient.SqlDataAdapter(strCommand, AppState.DbConnection)
                dataAdapter.Fill(dtItems)
                For intBlockRow = 0 To dtItems.Rows.Count - 1
                    intDays = 0
                    strFirstDay = ""
                    intDays = Val(dtItems.Rows(intBlockRow)(Resources2.StringTable.GetString2(51232))) - 1
                    strCommand = Resources2.StringTable.GetString2(51236) & dtItems.Rows(intBlockRow)(Resources2.StringTable.GetString2(51240)) & Resources2.StringTable.GetString2(51244) & Resources2.StringTable.GetString2(51248) & dtItems.Rows(intBlockRow)(Resources2.StringTable.GetString2(51252)) & Resources2.StringTable.GetString2(51256) & Resources2.StringTable.GetString2(51260) & dtItems.Rows(intBlockRow)(Resources2.StringTable.GetString2(51264)) & Resources2.StringTable.GetString2(51268) & Resources2.StringTable.GetString2(51272) & DateFormatting.FormatDate(AppState.ReferenceDate.AddDays(1)) & Resources2.StringTable.GetString2(51276) & DateFormatting.FormatDate(AppState.ReferenceDate.AddDays(intDays)) & Resources2.StringTable.GetString2(51280) & Resources2.StringTable.GetString2(51284) & Enumerations.gEnumUnitStatus.Blocked & Resources2.StringTable.GetString2(51288) & Enumerations.gEnumUnitStatus.OutOfService & Resources2.StringTable.GetString2(51292) & Resources2.StringTable.GetString2(51296)
                    strFirstDay = DatabaseModule.QueryString(strCommand)
                    ' A non-empty first day means a blocked or out-of-service day was found, and
                    ' that date is put into the message.
                    If strFirstDay <> "" Then
                        strResult = Localizer.GetMessage(2425, Resources2.StringTable.GetString2(51300))
                        strResult = strResult.Replace(Resources2.StringTable.GetString2(51304), CStr(CDate(DateFormatting.FormatDate(strFirstDay, True)).Date))
                        strResult = strResult.Replace(Resources2.StringTable.GetString2(51308), CStr(dtItems.Rows(intBlockRow)(Resources2.StringTable.GetString2(51312))))
                        strResult = strResult.Replace(Resources2.StringTable.GetString2(51316), AppState.AppName)
                        Return strResult
                    End If
                Next
            End If
            ' An empty string means no check found a conflict.
            Return ""
        Catch ex As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(51320), ex.Message, "")
            ' The exception message is returned as the result, so a caller that tests for an empty
            ' string treats a failure as a conflict.
            Return ex.Message
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(51324), ex.Message, "")
            Return ex.Message
        End Try
    End Function

    Public Sub WriteAuditLine(ByVal intIdItem As Integer,
                              ByVal intIdReport As Integer,
                              ByVal intStatus As Integer)
        Dim strInsertEvent As String = ""
        Try
            ' The insert text is built by joining the status, the ReferenceDate-to-now range, the
            ' client module id and the two ids. Errors are only reported.
            strInsertEvent = Resources2.StringTable.GetString2(51328) & intStatus & Resources2.StringTable.GetString2(51332) & DateFormatting.FormatDateRange(AppState.ReferenceDate, Now) & Resources2.StringTable.GetString2(51336) &
                AppState.ClientModuleId & Resources2.StringTable.GetString2(51340) & intIdReport & Resources2.StringTable.GetString2(51344) & intIdItem & Resources2.StringTable.GetString2(51348)
            DatabaseModule.ExecuteCommand(strInsertEvent)
        Catch ex As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(51352), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(51356), ex.Message, "")
        End Try
    End Sub

    Public Sub WriteTwoAuditLines(ByVal intIdItem As Integer,
                                  ByVal intIdReport As Integer,
                                  ByVal intIdGroup As Integer,
                                  ByVal intStatus As Integer,
                                  ByVal dtDate As Date)
        Dim strInsertCommand As String = ""
        Try
            ' Two statements run in order. ExecuteCommand's result is not checked, so the second
            ' runs after the first unless an exception is raised.
            strInsertCommand = Resources2.StringTable.GetString2(51360) & 1 & Resources2.StringTable.GetString2(51364) & intIdItem & Resources2.StringTable.GetString2(51368) & DateFormatting.FormatDate(dtDate) & Resources2.StringTable.GetString2(51372) & intStatus
            DatabaseModule.ExecuteCommand(strInsertCommand)
            ' The item id appears twice in this second statement, and the literal 2 is a fixed
            ' value in it.
            strInsertCommand = Resources2.StringTable.GetString2(51376) & intIdItem & Resources2.StringTable.GetString2(51380) & intIdReport & Resources2.StringTable.GetString2(51384) & 2 & Resources2.StringTable.GetString2(51388) & DateFormatting.FormatDate(dtDate) & Resources2.StringTable.GetString2(51392) & intIdGroup & Resources2.StringTable.GetString2(51396) & intIdItem
            DatabaseModule.ExecuteCommand(strInsertCommand)
        Catch ex As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(51400), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(51404), ex.Message, "")
        End Try
    End Sub

    Public Sub WriteStatusLine()
        Dim strInsertCommand As String = ""
        Try
            ' One statement with the literals 1 and 7 and the reference date twice. A failure is
            ' reported and not passed on.
            strInsertCommand = Resources2.StringTable.GetString2(51408) & 1 & Resources2.StringTable.GetString2(51412) & DateFormatting.FormatDate(AppState.ReferenceDate) & Resources2.StringTable.GetString2(51416) & DateFormatting.FormatDate(AppState.ReferenceDate) & Resources2.StringTable.GetString2(51420) & 7 & Resources2.StringTable.GetString2(51424)
            DatabaseModule.ExecuteCommand(strInsertCommand)
        Catch ex As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(51428), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(51432), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Insert the rows that contains the period of the day
    ''' </summary>
    ''' <param name="strSate_Report_Old"></param>
    ''' <param name="dtSate_Setting">This is the date of calculation the day which day use</param>
    Public Sub SyncItemsFromList(ByVal strSate_Report_Old As String,
                                 ByVal dtSate_Setting As Date)
        ' Takes a bracketed, separated list of day items and, for each one, looks up its
        ' period-day id and report id, runs a statement with status 2, and runs a status 1
        ' statement only if that one succeeds. When a count for the reference date is positive, it
        ' also runs a status 3 statement.
        Dim stringBuiler As System.Text.StringBuilder
        Dim ArrayDay() As String = {}
        Dim value As String = ""
        stringBuiler = New System.Text.StringBuilder(strSate_Report_Old)
        ' The stripping and splitting happen before the Try block. An empty text leaves ArrayDay
        ' empty, so nothing runs, and a one-character text raises an exception that reaches the
        ' caller.
        If stringBuiler.Length > 0 Then
            stringBuiler.Remove(0, 1)
            stringBuiler.Remove(stringBuiler.Length - 1, 1)
            stringBuiler.Replace(Resources2.StringTable.GetString2(51436), "")
            strSate_Report_Old = Trim(stringBuiler.ToString())
            ArrayDay = Split(strSate_Report_Old, Resources2.StringTable.GetString2(51440))
        End If
        Dim intDay, intId_Report, intId_Period_Day As Integer
        Try
            For intDay = 0 To ArrayDay.Length - 1
                intId_Period_Day = 0
                intId_Report = 0
                value = Resources2.StringTable.GetString2(51444) & Trim(ArrayDay(intDay)) & Resources2.StringTable.GetString2(51448) & DateFormatting.FormatDate(dtSate_Setting) & Resources2.StringTable.GetString2(51452)
                ' Val followed by Convert.ToInt32 turns a missing or non-numeric result into 0
                ' instead of raising an exception.
                intId_Period_Day = Convert.ToInt32(Val(DatabaseModule.QueryString(value)))
                value = Resources2.StringTable.GetString2(51456) & Trim(ArrayDay(intDay)) & Resources2.StringTable.GetString2(51460)
                intId_Report = Convert.ToInt32(Val(DatabaseModule.QueryString(value)))
                value = Resources2.StringTable.GetString2(51464) & 2 & Resources2.StringTable.GetString2(51468) & ArrayDay(intDay).ToString & Resources2.StringTable.GetString2(51472) & intId_Report & Resources2.StringTable.GetString2(51476) & DateFormatting.FormatDate(dtSate_Setting) & Resources2.StringTable.GetString2(51480)
                ' ExecuteCommand's Boolean result gates the status 1 statement, so it runs only
                ' after the status 2 statement succeeds.
                If DatabaseModule.ExecuteCommand(value) Then
                    value = Resources2.StringTable.GetString2(51484) & 1 & Resources2.StringTable.GetString2(51488) & intId_Period_Day & Resources2.StringTable.GetString2(51492) & Trim(ArrayDay(intDay)) & Resources2.StringTable.GetString2(51496) & DateFormatting.FormatDate(dtSate_Setting) & Resources2.StringTable.GetString2(51500)
                    DatabaseModule.ExecuteCommand(value)
                End If
                value = Resources2.StringTable.GetString2(51504) & DateFormatting.FormatDate(AppState.ReferenceDate) & Resources2.StringTable.GetString2(51508) & Trim(ArrayDay(intDay)) & Resources2.StringTable.GetString2(51512)
                ' The status 3 statement runs only when the count query for the reference date
                ' returns a positive number.
                If Val(DatabaseModule.QueryString(value)) > 0 Then
                    value = Resources2.StringTable.GetString2(51516) & 3 & Resources2.StringTable.GetString2(51520) & Trim(ArrayDay(intDay)) & Resources2.StringTable.GetString2(51524)
                    DatabaseModule.ExecuteCommand(value)
                End If
            Next
        Catch ex As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(51528),
                                 ex.Message,
                                 "")
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(51532),
                                 ex.Message,
                                 "")
        End Try
    End Sub

    ''' <summary>
    ''' For each period row of the reference date, loads its sub-row and runs an insert with values
    ''' from the first sub-row, a range from the next day's LastBackupTime+5 minutes to ClosingTime,
    ''' the reference date and the current time. One command object is reused, and its parameters
    ''' are cleared for each row.
    ''' </summary>
    Public Sub CopyPeriodRecords()
        Dim command As SqlClient.SqlCommand
        Dim dataAdapter As SqlClient.SqlDataAdapter
        Dim dtPeriod_Day, dtPeriod_Subday As DataTable
        Dim strCommand As String = ""
        dtPeriod_Day = New DataTable
        dtPeriod_Subday = New DataTable
        command = New SqlClient.SqlCommand
        dataAdapter = Nothing
        Try
            Dim intRow As Integer
            strCommand = Resources2.StringTable.GetString2(51536) & DateFormatting.FormatDate(AppState.ReferenceDate) & Resources2.StringTable.GetString2(51540)
            dataAdapter = New SqlClient.SqlDataAdapter(strCommand, AppState.DbConnection)
            dataAdapter.Fill(dtPeriod_Day)
            For intRow = 0 To dtPeriod_Day.Rows.Count - 1
                strCommand = Resources2.StringTable.GetString2(51544) & dtPeriod_Day.Rows(intRow)(Resources2.StringTable.GetString2(51548)) & Resources2.StringTable.GetString2(51552) & Resources2.StringTable.GetString2(51556) & dtPeriod_Day.Rows(intRow)(Resources2.StringTable.GetString2(51560)) & Resources2.StringTable.GetString2(51564)
                dataAdapter = New SqlClient.SqlDataAdapter(strCommand, AppState.DbConnection)
                ' The same table is cleared before each Fill, because Fill adds rows and would
                ' otherwise keep earlier rows.
                dtPeriod_Subday.Clear()
                dataAdapter.Fill(dtPeriod_Subday)
                ' When the check for the next day returns 0 or less, strCommand is set to the
                ' insert text. When it is positive, strCommand keeps the select text built for
                ' this row above, and that text is what the command runs.
                If Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(51568) & DateFormatting.FormatDate(AppState.ReferenceDate.AddDays(1)) & Resources2.StringTable.GetString2(51572) & Resources2.StringTable.GetString2(51576) & dtPeriod_Day.Rows(intRow)(Resources2.StringTable.GetString2(51580)) & "")) <= 0 Then
                    strCommand = Resources2.StringTable.GetString2(51584)
                End If
                With command
                    .CommandText = strCommand
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                End With
                With command.Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(51588), DateFormatting.FormatDateRange(AppState.ReferenceDate.AddDays(1), AppState.LastBackupTime.AddMinutes(5)))
                    .AddWithValue(Resources2.StringTable.GetString2(51592), DateFormatting.FormatDateRange(AppState.ReferenceDate.AddDays(1), AppState.ClosingTime))
                    ' Rows(0) raises an exception when the sub-query returned no row. The catch
                    ' then reports it, and the remaining period rows are not processed.
                    .AddWithValue(Resources2.StringTable.GetString2(51596), dtPeriod_Subday.Rows(0)(Resources2.StringTable.GetString2(51600)))
                    .AddWithValue(Resources2.StringTable.GetString2(51604), dtPeriod_Subday.Rows(0)(Resources2.StringTable.GetString2(51608)))
                    .AddWithValue(Resources2.StringTable.GetString2(51612), dtPeriod_Subday.Rows(0)(Resources2.StringTable.GetString2(51616)))
                    .AddWithValue(Resources2.StringTable.GetString2(51620), dtPeriod_Subday.Rows(0)(Resources2.StringTable.GetString2(51624)))
                    .AddWithValue(Resources2.StringTable.GetString2(51628), dtPeriod_Subday.Rows(0)(Resources2.StringTable.GetString2(51632)))
                    .AddWithValue(Resources2.StringTable.GetString2(51636), dtPeriod_Subday.Rows(0)(Resources2.StringTable.GetString2(51640)))
                    .AddWithValue(Resources2.StringTable.GetString2(51644), dtPeriod_Subday.Rows(0)(Resources2.StringTable.GetString2(51648)))
                    .AddWithValue(Resources2.StringTable.GetString2(51652), dtPeriod_Subday.Rows(0)(Resources2.StringTable.GetString2(51656)))
                    .AddWithValue(Resources2.StringTable.GetString2(51660), AppState.ReferenceDate)
                    .AddWithValue(Resources2.StringTable.GetString2(51664), Now)
                End With
                command.ExecuteNonQuery()
            Next
        Catch ex As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(51668), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(51672), ex.Message, "")
        Finally
            command = Nothing
            If dataAdapter IsNot Nothing Then
                dataAdapter = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads the rows for the finalize date. For each, it inserts one record per day from
    ''' dtFinalized through dtFinalized plus its day count minus 1, with the row's six integer
    ''' fields, then runs one more statement for the previous day keyed on the fifth field. It
    ''' returns True when every row is done, and False on the first failure.
    ''' </summary>
    Public Function RebuildWeeklyRecords(ByVal dtFinalized As Date) As Boolean
        Dim intField5 As Integer
        Dim dataAdapter As SqlClient.SqlDataAdapter
        Dim dictiDetails As Dictionary(Of String, String)
        Dim dtStart As Date
        Dim dtSearch As DataTable
        Dim dtEnd As Date
        Dim intField4, intField3, intDays, intField6, intField1, intField2 As Integer
        Dim strNote As String
        Dim strCommand As String = ""
        strNote = ""
        intDays = 0
        dtSearch = Nothing
        dataAdapter = Nothing
        dictiDetails = Nothing
        Try
            Dim intRow As Integer
            strCommand = Resources2.StringTable.GetString2(51676)
            dtSearch = New DataTable
            dataAdapter = New SqlClient.SqlDataAdapter(strCommand, AppState.DbConnection)
            dataAdapter.SelectCommand.Parameters.AddWithValue(Resources2.StringTable.GetString2(51680), DateFormatting.FormatDate(dtFinalized.Date))
            dataAdapter.Fill(dtSearch)
            dataAdapter = Nothing
            dictiDetails = New Dictionary(Of String, String)
            For intRow = 0 To dtSearch.Rows.Count - 1
                strNote = ""
                intDays = 0
                intField1 = 0
                intField2 = 0
                intField4 = 0
                intField3 = 0
                intField5 = 0
                intField6 = 0
                ' Val makes a missing or non-numeric count 0. A count of 3 gives three inserts for
                ' dtFinalized to dtFinalized+2, and a count of 0 gives no inserts, though the
                ' statement after the loop still runs.
                intDays = Val(dtSearch.Rows(intRow)(Resources2.StringTable.GetString2(51684)))
                dtStart = dtFinalized.Date
                dtEnd = dtFinalized.AddDays(intDays - 1).Date
                intField1 = Val(dtSearch.Rows(intRow)(Resources2.StringTable.GetString2(51688)))
                intField2 = Val(dtSearch.Rows(intRow)(Resources2.StringTable.GetString2(51692)))
                intField3 = Val(dtSearch.Rows(intRow)(Resources2.StringTable.GetString2(51696)))
                intField4 = Val(dtSearch.Rows(intRow)(Resources2.StringTable.GetString2(51700)))
                intField5 = Val(dtSearch.Rows(intRow)(Resources2.StringTable.GetString2(51704)))
                intField6 = Val(dtSearch.Rows(intRow)(Resources2.StringTable.GetString2(51708)))
                While dtStart <= dtEnd
                    dictiDetails.Clear()
                    strCommand = Resources2.StringTable.GetString2(51712)
                    With dictiDetails
                        ' Every day's range starts at that day's LastBackupTime+5 minutes. On the
                        ' last day it ends at the row's own time minus 5 minutes on the next day;
                        ' on other days it ends at LastBackupTime minus 5 minutes on the next day.
                        If dtStart.Date = dtEnd Then
                            .Add(Resources2.StringTable.GetString2(51716), DateFormatting.FormatDateRange(dtStart, AppState.LastBackupTime.AddMinutes(5)))
                            .Add(Resources2.StringTable.GetString2(51720), DateFormatting.FormatDateRange(DateAdd(DateInterval.Day, 1, dtStart), CDate(dtSearch.Rows(intRow)(Resources2.StringTable.GetString2(51724))).AddMinutes(-5)))
                        Else
                            .Add(Resources2.StringTable.GetString2(51728), DateFormatting.FormatDateRange(dtStart, AppState.LastBackupTime.AddMinutes(5)))
                            .Add(Resources2.StringTable.GetString2(51732), DateFormatting.FormatDateRange(DateAdd(DateInterval.Day, 1, dtStart), AppState.LastBackupTime.AddMinutes(-5)))
                        End If
                        .Add(Resources2.StringTable.GetString2(51736), intField4)
                        .Add(Resources2.StringTable.GetString2(51740), intField3)
                        .Add(Resources2.StringTable.GetString2(51744), intField2)
                        .Add(Resources2.StringTable.GetString2(51748), intField1)
                        .Add(Resources2.StringTable.GetString2(51752), intField5)
                        .Add(Resources2.StringTable.GetString2(51756), intField6)
                        ' The fixed -1 is added for every inserted day.
                        .Add(Resources2.StringTable.GetString2(51760), -1)
                        .Add(Resources2.StringTable.GetString2(51764), DateFormatting.FormatDate(dtFinalized))
                        .Add(Resources2.StringTable.GetString2(51768), AppState.ClientModuleId)
                    End With
                    DatabaseModule.ExecuteNonQueryWithParameters(strCommand, dictiDetails)
                    ' .Date keeps the loop counter at midnight, so it compares cleanly with dtEnd.
                    dtStart = dtStart.AddDays(1).Date
                End While
                ' The statement is built as text from LastBackupTime minus 5 minutes, the day
                ' before dtFinalized and the fifth field.
                strCommand = Resources2.StringTable.GetString2(51772) & DateFormatting.FormatDateTime(AppState.LastBackupTime.AddMinutes(-5), False) & Resources2.StringTable.GetString2(51776) & DateFormatting.FormatDate(dtFinalized.Date.AddDays(-1)) & Resources2.StringTable.GetString2(51780) & intField5 & ""
                DatabaseModule.ExecuteCommand(strCommand)
            Next
            Return True
        Catch ex As SqlClient.SqlException
            ' A database error logs the last command text and the fifth field of the row being
            ' processed.
            AppState.HandleError(Resources2.StringTable.GetString2(51784),
                                 ex.Message,
                                 strCommand & Resources2.StringTable.GetString2(51788) & intField5)
            Return False
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(51792),
                                 ex.Message,
                                 "")
            Return False
        Finally
            If dictiDetails IsNot Nothing Then
                dictiDetails = Nothing
            End If
            If dtSearch IsNot Nothing Then
                dtSearch = Nothing
            End If
            If dataAdapter IsNot Nothing Then
                dataAdapter = Nothing
            End If
        End Try
    End Function

    Public Sub SaveDateRange()
        Dim dictiDetails As Dictionary(Of String, String)
        Dim strDayEmpty As String
        Dim strCommand As String = ""
        strDayEmpty = ""
        dictiDetails = Nothing
        Try
            dictiDetails = New Dictionary(Of String, String)
            dictiDetails.Clear()
            ' One statement gets the day after the reference date and the reference date itself,
            ' both as formatted text.
            dictiDetails.Add(Resources2.StringTable.GetString2(51796), DateFormatting.FormatDate(AppState.ReferenceDate.AddDays(1).Date))
            dictiDetails.Add(Resources2.StringTable.GetString2(51800), DateFormatting.FormatDate(AppState.ReferenceDate))
            strCommand = Resources2.StringTable.GetString2(51804)
            DatabaseModule.ExecuteNonQueryWithParameters(strCommand, dictiDetails)
        Catch ex As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(51808),
                                 ex.Message,
                                 strCommand)
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(51812),
                                 ex.Message,
                                 "")
        Finally
            If Not IsNothing(dictiDetails) Then
                dictiDetails.Clear()
                dictiDetails = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads rows for the reference date and requests inventory, through CrsRequestService for the
    ''' reference date, once for each distinct id across two of their columns. A single dictionary
    ''' serves as the set of ids already requested for both columns, so an id of 5 seen first in one
    ''' column and later in the other is requested only once.
    ''' </summary>
    Public Sub RegisterStores()
        Dim dataAdapter As SqlClient.SqlDataAdapter
        Dim dicDataClasify As Dictionary(Of Integer, Integer)
        Dim dtSeach_MoveIn_By_Days As DataTable
        Dim intIdSales_Model, intIdTicket As Integer
        Dim crsService As CrsRequestService
        Dim strCommand As String = ""
        dataAdapter = Nothing
        dtSeach_MoveIn_By_Days = Nothing
        Try
            Dim intRow As Integer
            strCommand = Resources2.StringTable.GetString2(51816) & DateFormatting.FormatDate(AppState.ReferenceDate.Date.ToString) & Resources2.StringTable.GetString2(51820)
            dataAdapter = New SqlClient.SqlDataAdapter
            dataAdapter.SelectCommand = New SqlClient.SqlCommand
            With dataAdapter.SelectCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = strCommand
                .Connection = AppState.DbConnection
            End With
            dtSeach_MoveIn_By_Days = New DataTable
            dtSeach_MoveIn_By_Days.Rows.Clear()
            dataAdapter.Fill(dtSeach_MoveIn_By_Days)
            ' No service object is created when the query returns no rows.
            If dtSeach_MoveIn_By_Days.Rows.Count > 0 Then
                crsService = New CrsRequestService
                dicDataClasify = New Dictionary(Of Integer, Integer)
                For intRow = 0 To dtSeach_MoveIn_By_Days.Rows.Count - 1
                    intIdSales_Model = dtSeach_MoveIn_By_Days.Rows(intRow)(Resources2.StringTable.GetString2(51824))
                    intIdTicket = dtSeach_MoveIn_By_Days.Rows(intRow)(Resources2.StringTable.GetString2(51828))
                    ' ContainsKey is checked before Add, so repeated ids neither call the service
                    ' again nor raise a duplicate-key exception.
                    If Not dicDataClasify.ContainsKey(intIdSales_Model) Then
                        crsService.RequestInventory(AppState.ReferenceDate, AppState.ReferenceDate, intIdSales_Model, "")
                        dicDataClasify.Add(intIdSales_Model, intIdSales_Model)
                    End If
                    If Not dicDataClasify.ContainsKey(intIdTicket) Then
                        crsService.RequestInventory(AppState.ReferenceDate, AppState.ReferenceDate, intIdTicket, "")
                        dicDataClasify.Add(intIdTicket, intIdTicket)
                    End If
                Next
            End If
        Catch exception As Exception
            ' Any failure ends the remaining rows. Requests already sent are not undone.
            AppState.HandleError(Resources2.StringTable.GetString2(51832),
                                 exception.Message,
                                 "")
        Finally
            crsService = Nothing
            dataAdapter = Nothing
            dtSeach_MoveIn_By_Days = Nothing
            dicDataClasify = Nothing
        End Try
    End Sub

    Public Function LogUserAction(ByVal dtFinalized As Date) As Boolean
        Dim command As SqlClient.SqlCommand
        Dim commandUpdate As String
        Dim commandExample As String = ""
        ' The same text goes into two parameters, together with an empty string, the finalize
        ' date, the current time and the client module id.
        commandUpdate = Resources2.StringTable.GetString2(51836)
        command = Nothing
        Try
            commandExample = Resources2.StringTable.GetString2(51840)
            command = New SqlClient.SqlCommand
            With command
                .CommandType = CommandType.Text
                .CommandText = commandExample
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(51844), dtFinalized)
                    .AddWithValue(Resources2.StringTable.GetString2(51848), Now)
                    .AddWithValue(Resources2.StringTable.GetString2(51852), commandUpdate)
                    .AddWithValue(Resources2.StringTable.GetString2(51856), commandUpdate)
                    .AddWithValue(Resources2.StringTable.GetString2(51860), "")
                    .AddWithValue(Resources2.StringTable.GetString2(51864), AppState.ClientModuleId)
                End With
                .ExecuteNonQuery()
            End With
            ' Returns True after the insert, or False with a reported error.
            Return True
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(51868),
                                 ex.Message,
                                 "")
            Return False
        Finally
            command = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Loads authorized pending rows. For each row with a positive amount it loads the detail,
    ''' opens a payment batch, records a room charge, decides whether the payment gateway is used,
    ''' and queues the batch. In gateway mode 2 on a locked application it also processes the
    ''' results. It then inserts a record with the negated amount and runs one follow-up statement.
    ''' Failed steps skip only their row, but an exception ends the whole loop.
    ''' </summary>
    Public Sub ProcessPendingPayments(ByVal dtFinalized As Date)
        Dim blnGateway, blnApproved As Boolean
        Dim dataAdapter As SqlClient.SqlDataAdapter
        Dim command As SqlClient.SqlCommand
        Dim dblAmount As Double
        Dim dtPending, dtDetail As DataTable
        Dim intBatchId, intAccountId, intChargeId, intResult As Integer
        Dim strRef3 As String
        Dim strCommand As String = ""
        command = Nothing
        dataAdapter = Nothing
        dtPending = Nothing
        dtDetail = Nothing
        dblAmount = 0
        intBatchId = 0
        intChargeId = 0
        intAccountId = 0
        blnGateway = False
        intResult = 0
        Dim strRef1 As String = ""
        Dim strRef4 As String
        Dim strRef2 As String = ""
        strRef3 = ""
        strRef4 = ""
        blnApproved = False
        Try
            Dim intRow As Integer
            strCommand = Resources2.StringTable.GetString2(51872)
            dtPending = New DataTable
            dataAdapter = New SqlClient.SqlDataAdapter(strCommand, AppState.DbConnection)
            ' The adapter's select command is replaced by a new command set up here so that it can
            ' have a 180-second timeout and a parameter.
            dataAdapter.SelectCommand = New SqlClient.SqlCommand
            With dataAdapter.SelectCommand
                .Parameters.Clear()
                .CommandText = strCommand
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandTimeout = 180
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(51876), Enumerations.gEnumAuthorizeStatus.Authorized)
            End With
            dataAdapter.Fill(dtPending)
            dataAdapter.Dispose()
            dataAdapter = Nothing
            If dtPending.Rows.Count > 0 Then
                For intRow = 0 To dtPending.Rows.Count - 1
                    dblAmount = 0
                    dblAmount = Val(dtPending.Rows(intRow)(Resources2.StringTable.GetString2(51880)))
                    ' Rows with a zero or negative amount are skipped before any batch is opened.
                    If dblAmount <= 0 Then
                        Continue For
                    End If
                    ' All per-row outputs are reset, so a skipped step never passes values from an
                    ' earlier row into this one.
                    intBatchId = 0
                    intChargeId = 0
                    intAccountId = 0
                    blnGateway = False
                    intResult = 0
                    strRef1 = ""
                    strRef2 = ""
                    strRef3 = ""
                    strRef4 = ""
                    blnApproved = False
                    strCommand = Resources2.StringTable.GetString2(51884)
                    dataAdapter = New SqlClient.SqlDataAdapter(strCommand, AppState.DbConnection)
                    dtDetail = New DataTable
                    With dataAdapter.SelectCommand
                        .Parameters.Clear()
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(51888), dtPending.Rows(intRow)(Resources2.StringTable.GetString2(51892)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(51896), dtPending.Rows(intRow)(Resources2.StringTable.GetString2(51900)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(51904), Enumerations.gEnumAuthorizeStatus.Authorized)
                    End With
                    dataAdapter.Fill(dtDetail)
                    ' A pending row with no detail row is skipped silently.
                    If dtDetail.Rows.Count > 0 Then
                        intAccountId = dtDetail.Rows(0)(Resources2.StringTable.GetString2(51908))
                        intBatchId = PaymentOperations.OpenBatch()
                        If intBatchId > 0 Then
                            ' The amount is formatted with AmountFormat and converted back, so it
                            ' is rounded to that format's decimals. If the format keeps two
                            ' decimals, 10.456 is sent as 10.46.
                            intChargeId = PaymentOperations.RecordRoomCharge(intBatchId, intAccountId, CDbl(Format(dblAmount, AppState.AmountFormat)), 5,
                                                                             DateFormatting.FormatDate(CStr(dtDetail.Rows(0)(Resources2.StringTable.GetString2(51912)))),
                                                                             DateFormatting.FormatDate(CStr(dtDetail.Rows(0)(Resources2.StringTable.GetString2(51916)))),
                                                                             CInt(dtDetail.Rows(0)(Resources2.StringTable.GetString2(51920))),
                                                                             AppState.LabelMap(CInt(dtDetail.Rows(0)(Resources2.StringTable.GetString2(51924)))),
                                                                             Val(dtDetail.Rows(0)(Resources2.StringTable.GetString2(51928))),
                                                                             Val(dtDetail.Rows(0)(Resources2.StringTable.GetString2(51932))),
                                                                             Val(dtDetail.Rows(0)(Resources2.StringTable.GetString2(51936))) + Val(dtDetail.Rows(0)(Resources2.StringTable.GetString2(51940))),
                                                                             Val(dtDetail.Rows(0)(Resources2.StringTable.GetString2(51944))),
                                                                             Format(CDate(dtDetail.Rows(0)(Resources2.StringTable.GetString2(51948))), Resources2.StringTable.GetString2(51952)),
                                                                             Format(CDate(dtDetail.Rows(0)(Resources2.StringTable.GetString2(51956))), Resources2.StringTable.GetString2(51960)),
                                                                             0, False,
                                                                             CInt(dtDetail.Rows(0)(Resources2.StringTable.GetString2(51964))),
                                                                             False)
                            ' The rest of the row runs only when RecordRoomCharge returns a
                            ' positive charge id.
                            If intChargeId > 0 Then
                                ' The gateway is used only when the gateway mode is positive and
                                ' the row's code is a key of AppState.CodeNames. The flag is then
                                ' read from the row.
                                If AppState.PaymentGatewayMode > 0 Then
                                    If AppState.CodeNames.ContainsKey(Val(dtDetail.Rows(0)(Resources2.StringTable.GetString2(51968)))) Then
                                        blnGateway = dtDetail.Rows(0)(Resources2.StringTable.GetString2(51972))
                                    Else
                                        blnGateway = False
                                    End If
                                Else
                                    blnGateway = False
                                End If
                                ' When queueing fails the row is skipped, but the charge recorded
                                ' above stays.
                                If Not PaymentOperations.QueueBatchProcess(intBatchId, intChargeId, blnGateway, Nothing) Then
                                    Continue For
                                End If
                                ' And evaluates both flags. Result processing happens only in mode
                                ' 2, and a result of -1 or 0 skips the record and follow-up for
                                ' this row.
                                If AppState.IsLocked And blnGateway Then
                                    Select Case AppState.PaymentGatewayMode
                                        Case 2
                                            intResult = PaymentOperations.ProcessBatchResults(intBatchId, strRef1, strRef2, True, strRef3, strRef4, blnApproved)
                                            If intResult = -1 OrElse intResult = 0 Then
                                                Continue For
                                            End If
                                    End Select
                                End If
                                strCommand = Resources2.StringTable.GetString2(51976)
                                command = New SqlClient.SqlCommand
                                With command
                                    .CommandText = strCommand
                                    .CommandType = CommandType.Text
                                    .Connection = AppState.DbConnection
                                    .Parameters.Clear()
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(51980), dtDetail.Rows(0)(Resources2.StringTable.GetString2(51984)))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(51988), dtDetail.Rows(0)(Resources2.StringTable.GetString2(51992)))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(51996), AppState.ClientModuleId)
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52000), DateFormatting.FormatDateRange(dtFinalized.AddDays(-1), Now))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52004), dtDetail.Rows(0)(Resources2.StringTable.GetString2(52008)))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52012), dtDetail.Rows(0)(Resources2.StringTable.GetString2(52016)))
                                    ' The amount is stored negated, for example 25 as -25, in both
                                    ' amount parameters.
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52020), dblAmount * -1)
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52024), dtDetail.Rows(0)(Resources2.StringTable.GetString2(52028)))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52032), Format(Val(dtDetail.Rows(0)(Resources2.StringTable.GetString2(52036))), Resources2.StringTable.GetString2(52040)))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52044), dblAmount * -1)
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52048), dtDetail.Rows(0)(Resources2.StringTable.GetString2(52052)))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52056), dtDetail.Rows(0)(Resources2.StringTable.GetString2(52060)))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52064), dtDetail.Rows(0)(Resources2.StringTable.GetString2(52068)))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52072), dtDetail.Rows(0)(Resources2.StringTable.GetString2(52076)))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52080), dtDetail.Rows(0)(Resources2.StringTable.GetString2(52084)))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52088), dtDetail.Rows(0)(Resources2.StringTable.GetString2(52092)))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52096), dtDetail.Rows(0)(Resources2.StringTable.GetString2(52100)))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52104), dtDetail.Rows(0)(Resources2.StringTable.GetString2(52108)))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52112), dtDetail.Rows(0)(Resources2.StringTable.GetString2(52116)))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52120), AppState.ShiftId)
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52124), AppState.ShiftId)
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52128), 0)
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52132), AppState.ClientModuleId)
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52136), dtDetail.Rows(0)(Resources2.StringTable.GetString2(52140)))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52144), intBatchId)
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52148), intChargeId)
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52152), dtDetail.Rows(0)(Resources2.StringTable.GetString2(52156)))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52160), dtDetail.Rows(0)(Resources2.StringTable.GetString2(52164)))
                                    .ExecuteNonQuery()
                                End With
                                ' The follow-up statement gets one value from the detail row. It
                                ' runs only after the insert above has succeeded.
                                strCommand = Resources2.StringTable.GetString2(52168)
                                command = New SqlClient.SqlCommand
                                With command
                                    .CommandText = strCommand
                                    .CommandType = CommandType.Text
                                    .Connection = AppState.DbConnection
                                    .Parameters.Clear()
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(52172), dtDetail.Rows(0)(Resources2.StringTable.GetString2(52176)))
                                    .ExecuteNonQuery()
                                End With
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(52180),
                                 ex.Message,
                                 "")
        Finally
            If command IsNot Nothing Then
                command = Nothing
            End If
            If dataAdapter IsNot Nothing Then
                dataAdapter = Nothing
            End If
            If dtPending IsNot Nothing Then
                dtPending = Nothing
            End If
            If dtDetail IsNot Nothing Then
                dtDetail = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Turns a report form's caption into the name and file path that SendReportEmail attaches, and
    ''' adds them to dicReports. The extension depends on AppState.InfoCount (0, 1 or any other
    ''' value). When ShowParameters is set, the branch name is included in the file name.
    ''' </summary>
    Private Sub AddReportToEmailList(ByVal strReportName As String, ByRef dicReports As Dictionary(Of String, String))
        Dim strExtension As String
        Dim strFileName As String = ""
        strExtension = ""
        Try
            Select Case AppState.InfoCount
                Case 0
                    strExtension = Resources2.StringTable.GetString2(52184)
                Case 1
                    strExtension = Resources2.StringTable.GetString2(52188)
                Case Else
                    strExtension = Resources2.StringTable.GetString2(52192)
            End Select
            If AppSettings.ShowParameters Then
                ' The caption is compared with the Text of each My.Forms default instance. Reading
                ' those properties creates any default instance that does not yet exist. When
                ' nothing matches, the file name stays empty and the caption is kept as the name.
                Select Case strReportName
                    Case My.Forms.frmReportOfCancellations.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52196) & AppState.BranchName & strExtension
                        strReportName = Resources2.StringTable.GetString2(52200)
                    Case My.Forms.frmReportOfCreditDeleted.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52204) & AppState.BranchName & strExtension
                        strReportName = Resources2.StringTable.GetString2(52208)
                    Case My.Forms.frmReportOfPays.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52212) & AppState.BranchName & strExtension
                        strReportName = Resources2.StringTable.GetString2(52216)
                    Case My.Forms.frmReportOfCharges.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52220) & AppState.BranchName & strExtension
                        strReportName = Resources2.StringTable.GetString2(52224)
                    Case My.Forms.frmReportOfAuthorizations.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52228) & AppState.BranchName & strExtension
                        strReportName = Resources2.StringTable.GetString2(52232)
                    Case My.Forms.frmReportOfCashReceipts.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52236) & AppState.BranchName & strExtension
                        strReportName = Resources2.StringTable.GetString2(52240)
                    Case My.Forms.frmReportOfBankReceipts.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52244) & AppState.BranchName & strExtension
                        strReportName = Resources2.StringTable.GetString2(52248)
                    Case My.Forms.DailyReportForm6.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52252) & AppState.BranchName & strExtension
                        strReportName = Resources2.StringTable.GetString2(52256)
                    Case My.Forms.ReportPreviewForm.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52260) & AppState.BranchName & strExtension
                        strReportName = Resources2.StringTable.GetString2(52264)
                    Case My.Forms.GuestReportForm.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52268) & AppState.BranchName & strExtension
                        strReportName = Resources2.StringTable.GetString2(52272)
                    Case My.Forms.ReportForm.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52276) & AppState.BranchName & strExtension
                        strReportName = Resources2.StringTable.GetString2(52280)
                    Case My.Forms.DateReportForm.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52284) & AppState.BranchName & strExtension
                        strReportName = Resources2.StringTable.GetString2(52288)
                End Select
            Else
                Select Case strReportName
                    Case My.Forms.frmReportOfCancellations.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52292) & strExtension
                        strReportName = Resources2.StringTable.GetString2(52296)
                    Case My.Forms.frmReportOfCreditDeleted.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52300) & strExtension
                        strReportName = Resources2.StringTable.GetString2(52304)
                    Case My.Forms.frmReportOfPays.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52308) & strExtension
                        strReportName = Resources2.StringTable.GetString2(52312)
                    Case My.Forms.frmReportOfCharges.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52316) & strExtension
                        strReportName = Resources2.StringTable.GetString2(52320)
                    Case My.Forms.frmReportOfAuthorizations.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52324) & strExtension
                        strReportName = Resources2.StringTable.GetString2(52328)
                    Case My.Forms.frmReportOfCashReceipts.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52332) & strExtension
                        strReportName = Resources2.StringTable.GetString2(52336)
                    Case My.Forms.frmReportOfBankReceipts.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52340) & strExtension
                        strReportName = Resources2.StringTable.GetString2(52344)
                    Case My.Forms.DailyReportForm6.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52348) & strExtension
                        strReportName = Resources2.StringTable.GetString2(52352)
                    Case My.Forms.ReportPreviewForm.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52356) & strExtension
                        strReportName = Resources2.StringTable.GetString2(52360)
                    Case My.Forms.GuestReportForm.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52364) & strExtension
                        strReportName = Resources2.StringTable.GetString2(52368)
                    Case My.Forms.ReportForm.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52372) & strExtension
                        strReportName = Resources2.StringTable.GetString2(52376)
                    Case My.Forms.DateReportForm.Text
                        strFileName = AppState.ServerHost & Resources2.StringTable.GetString2(52380) & strExtension
                        strReportName = Resources2.StringTable.GetString2(52384)
                End Select
            End If
            ' Dictionary.Add raises an exception for a key already present. If the same report is
            ' added twice, the general catch reports it and the first entry is kept.
            dicReports.Add(strReportName, strFileName)
        Catch ex As System.IO.IOException
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(52388), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(52392), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sends one HTML email to AppState.DisplayLabel from AppState.Email, with the given body and
    ''' the reports in dicReportForEmail passed to SendEmail. The subject is a template in which the
    ''' reference date replaces a placeholder. It returns True only when SendEmail succeeds, after
    ''' showing a confirmation, and False otherwise or on any exception.
    ''' </summary>
    Public Function SendReportEmail(ByVal sbBody As System.Text.StringBuilder, ByVal dicReportForEmail As Dictionary(Of String, String)) As Boolean
        Dim blnSent As Boolean
        Dim email As Email = Nothing
        blnSent = False
        Try
            email = New Email
            With email
                .ApplicationName = AppState.AppTitle
                .DatabaseConnection = AppState.DbConnection
                .FromAddress = AppState.Email
                .strDisplayName = AppState.headerText1
                .Body = sbBody.ToString
                .ToAddress = AppState.DisplayLabel
                .Subject = Resources2.StringTable.GetString2(52396).Replace(Resources2.StringTable.GetString2(52400), Format(AppState.ReferenceDate.Date, Resources2.StringTable.GetString2(52404)))
                .IsBodyHTML = True
                If .SendEmail("", dicReportForEmail) Then
                    ' DoEvents lets pending window messages run before the confirmation message
                    ' box appears.
                    Application.DoEvents()
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(52408).Replace(Resources2.StringTable.GetString2(52412), AppState.DisplayLabel), AppState.AppTitle, MessageBoxIcon.Information, 5)
                    blnSent = True
                End If
            End With
            email = Nothing
            Return blnSent
        Catch ex As Exception
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(52416), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs four scalar queries for strDate and returns a dictionary with four formatted figures: a
    ''' count, that count as a percentage of a total, an average per counted item, and an average
    ''' per total unit. Each ratio stays 0 when its numerator or divisor is not positive. It returns
    ''' Nothing when any query or conversion fails.
    ''' </summary>
    Public Function BuildSummaryStatistics(ByVal strDate As String) As Dictionary(Of String, String)
        Dim dblAverage, dblPercent As Double
        Dim dblAveragePerUnit, dblTotal1, dblTotal2 As Double
        Dim dicParameters, dicResult As Dictionary(Of String, String)
        Dim intCount, intTotal As Integer
        Dim strCommand As String = ""
        Dim strFilter As String = ""
        dblAveragePerUnit = 0
        dicResult = Nothing
        Try
            dicParameters = New Dictionary(Of String, String)
            dicResult = New Dictionary(Of String, String)
            dicResult.Clear()
            strFilter = Resources2.StringTable.GetString2(52420)
            strCommand = Resources2.StringTable.GetString2(52424) & strFilter
            dicParameters.Clear()
            dicParameters.Add(Resources2.StringTable.GetString2(52428), strDate)
            ' Val turns a missing or non-numeric result into 0.
            intCount = Val(DatabaseModule.ExecuteScalarString(strCommand, dicParameters))
            strCommand = Resources2.StringTable.GetString2(52432) & strFilter
            dicParameters.Clear()
            dicParameters.Add(Resources2.StringTable.GetString2(52436), strDate)
            ' The literals 6 and 9 are fixed parameter values for the total query.
            dicParameters.Add(Resources2.StringTable.GetString2(52440), 6)
            dicParameters.Add(Resources2.StringTable.GetString2(52444), 9)
            intTotal = Val(DatabaseModule.ExecuteScalarString(strCommand, dicParameters))
            dicResult.Add(Resources2.StringTable.GetString2(52448).Replace(Resources2.StringTable.GetString2(52452), AppState.AppName), intCount)
            ' The percentage is count over total times 100: 12 of 48 gives 25. A total of 0 leaves
            ' it at 0.
            If intTotal <> 0 Then
                dblPercent = intCount / intTotal * 100
            End If
            dicResult.Add(Resources2.StringTable.GetString2(52456), Format(dblPercent, AppState.AmountFormat))
            strCommand = Resources2.StringTable.GetString2(52460) & strFilter
            dicParameters.Clear()
            dicParameters.Add(Resources2.StringTable.GetString2(52464), strDate)
            ' The total is taken without Val, so text that cannot convert to Double raises an
            ' exception, and the method then returns Nothing.
            dblTotal1 = DatabaseModule.ExecuteScalarString(strCommand, dicParameters)
            ' The average is total over count: 300 over 12 gives 25.
            If dblTotal1 > 0 And intCount > 0 Then
                dblAverage = dblTotal1 / intCount
            End If
            dicResult.Add(Resources2.StringTable.GetString2(52468), Format(dblAverage, AppState.AmountFormat))
            strCommand = Resources2.StringTable.GetString2(52472)
            dicParameters.Clear()
            dicParameters.Add(Resources2.StringTable.GetString2(52476), strDate)
            dblTotal2 = DatabaseModule.ExecuteScalarString(strCommand, dicParameters)
            ' The per-unit average divides by the total count, not the count above: 960 over 48
            ' gives 20.
            If dblTotal2 > 0 And intTotal > 0 Then
                dblAveragePerUnit = dblTotal2 / intTotal
            End If
            dicResult.Add(Replace(Resources2.StringTable.GetString2(52480), Resources2.StringTable.GetString2(52484), AppState.AppName), Format(dblAveragePerUnit, AppState.AmountFormat))
            Return dicResult
        Catch ex As Exception
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(52488), ex.Message, "")
            Return Nothing
        Finally
            ' Setting the locals to Nothing in Finally does not change the dictionary already
            ' returned, because the return value is taken before Finally runs.
            dicResult = Nothing
            dicParameters = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Queries the rows for dtDate, passes them to frmExportData.PrepareExport, and writes one
    ''' delimited text line per row to a file under AppState.AppDataFolder. It uploads that file
    ''' over FTP and deletes the local copy. It returns True when there are no rows (nothing is
    ''' written or sent) or after a successful upload, and False on any exception.
    ''' </summary>
    Public Function ExportAndUploadFile(ByVal dtDate As Date) As Boolean
        Dim blnResult As Boolean
        Dim dataAdapter As SqlClient.SqlDataAdapter
        Dim dtExport As DataTable
        Dim ftpRequest As System.Net.FtpWebRequest
        Dim requestStream As System.IO.Stream
        Dim writer As System.IO.StreamWriter
        Dim strFileName, strFilePath, strLine As String
        Dim strCommand As String = ""
        strFilePath = ""
        strLine = ""
        ' The file name joins AppState.ProgressLabel, a fixed part, dtDate in a fixed format and a
        ' suffix, so repeated calls for the same date use the same name.
        strFileName = AppState.ProgressLabel & Resources2.StringTable.GetString2(52492) & Format(dtDate, Resources2.StringTable.GetString2(52496)) & Resources2.StringTable.GetString2(52500)
        requestStream = Nothing
        Try
            Dim intRow As Integer
            Dim fileBytes() As Byte
            strCommand = Resources2.StringTable.GetString2(52504) & DateFormatting.FormatDate(dtDate) & Resources2.StringTable.GetString2(52508)
            dtExport = New DataTable
            dataAdapter = New SqlClient.SqlDataAdapter(strCommand, AppState.DbConnection)
            dataAdapter.Fill(dtExport)
            My.Forms.frmExportData.PrepareExport(dtExport)
            My.Forms.frmExportData = Nothing
            strFilePath = AppState.AppDataFolder & Resources2.StringTable.GetString2(52512)
            ' The export folder is created if it does not exist, before the file is opened in it.
            If Not System.IO.Directory.Exists(strFilePath) Then
                System.IO.Directory.CreateDirectory(strFilePath)
            End If
            strFilePath = AppState.AppDataFolder & Resources2.StringTable.GetString2(52516) & strFileName
            If dtExport.Rows.Count > 0 Then
                ' AppendText adds to any existing file with this name. If an earlier upload failed
                ' and left the file, its old lines are kept and sent again with the new ones.
                writer = System.IO.File.AppendText(strFilePath)
                For intRow = 0 To dtExport.Rows.Count - 1
                    With dtExport.Rows(intRow)
                        ' Each line joins the row's columns with separators. Two date columns are
                        ' reduced to their date part, two numeric columns are each turned into one
                        ' of two fixed texts (by greater than 0 and by equal to 0), and a null
                        ' last column becomes empty.
                        strLine = .Item(Resources2.StringTable.GetString2(52520)) & Resources2.StringTable.GetString2(52524) &
                            .Item(Resources2.StringTable.GetString2(52528)) & Resources2.StringTable.GetString2(52532) &
                            .Item(Resources2.StringTable.GetString2(52536)) & Resources2.StringTable.GetString2(52540) &
                            .Item(Resources2.StringTable.GetString2(52544)) & Resources2.StringTable.GetString2(52548) &
                            .Item(Resources2.StringTable.GetString2(52552)) & Resources2.StringTable.GetString2(52556) &
                            .Item(Resources2.StringTable.GetString2(52560)) & Resources2.StringTable.GetString2(52564) &
                            CDate(.Item(Resources2.StringTable.GetString2(52568))).Date & Resources2.StringTable.GetString2(52572) &
                            CDate(.Item(Resources2.StringTable.GetString2(52576))).Date & Resources2.StringTable.GetString2(52580) &
                            .Item(Resources2.StringTable.GetString2(52584)) & Resources2.StringTable.GetString2(52588) &
                            .Item(Resources2.StringTable.GetString2(52592)) & Resources2.StringTable.GetString2(52596) &
                            .Item(Resources2.StringTable.GetString2(52600)) & Resources2.StringTable.GetString2(52604) &
                            .Item(Resources2.StringTable.GetString2(52608)) & Resources2.StringTable.GetString2(52612) &
                            IIf(.Item(Resources2.StringTable.GetString2(52616)) > 0, Resources2.StringTable.GetString2(52620), Resources2.StringTable.GetString2(52624)) & Resources2.StringTable.GetString2(52628) &
                            .Item(Resources2.StringTable.GetString2(52632)) & Resources2.StringTable.GetString2(52636) &
                            .Item(Resources2.StringTable.GetString2(52640)) & Resources2.StringTable.GetString2(52644) &
                            .Item(Resources2.StringTable.GetString2(52648)) & Resources2.StringTable.GetString2(52652) &
                            .Item(Resources2.StringTable.GetString2(52656)) & Resources2.StringTable.GetString2(52660) &
                            .Item(Resources2.StringTable.GetString2(52664)) & Resources2.StringTable.GetString2(52668) &
                            IIf(.Item(Resources2.StringTable.GetString2(52672)) = 0, Resources2.StringTable.GetString2(52676), Resources2.StringTable.GetString2(52680)) & Resources2.StringTable.GetString2(52684) &
                            IIf(IsDBNull(.Item(Resources2.StringTable.GetString2(52688))), "", .Item(Resources2.StringTable.GetString2(52692)))
                        writer.WriteLine(strLine)
                    End With
                Next
                ' The writer is closed before the file is read back, so every line is flushed to
                ' disk.
                writer.Close()
                Try
                    ftpRequest = CType(System.Net.WebRequest.Create(Resources2.StringTable.GetString2(52696) & strFileName), System.Net.FtpWebRequest)
                    fileBytes = System.IO.File.ReadAllBytes(strFilePath)
                    ftpRequest.Credentials = New System.Net.NetworkCredential(Resources2.StringTable.GetString2(52700), Resources2.StringTable.GetString2(52704))
                    ftpRequest.Method = Resources2.StringTable.GetString2(52708)
                    ' With Proxy set to Nothing the request goes straight to the server, and
                    ' KeepAlive False closes the FTP control connection after this request.
                    ftpRequest.Proxy = Nothing
                    ftpRequest.KeepAlive = False
                    requestStream = ftpRequest.GetRequestStream()
                    requestStream.Write(fileBytes, 0, fileBytes.Length)
                    ' The calling thread blocks for 5 seconds after the write, before the stream
                    ' is closed.
                    System.Threading.Thread.Sleep(5000)
                    requestStream.Close()
                    requestStream.Dispose()
                Catch exWeb As System.Net.WebException
                    If requestStream IsNot Nothing Then
                        requestStream.Close()
                        requestStream.Dispose()
                    End If
                    Throw
                Finally
                    requestStream = Nothing
                    ftpRequest = Nothing
                End Try
                ' The local file is deleted only after the upload has finished without an
                ' exception.
                If System.IO.File.Exists(strFilePath) Then
                    System.IO.File.Delete(strFilePath)
                End If
            End If
            blnResult = True
        Catch ex As Exception
            AppState.HandleError(strClassName & Resources2.StringTable.GetString2(52712), ex.Message, "")
            blnResult = False
        Finally
            ' The writer is closed again on every exit path, so the file is released even when
            ' writing fails.
            If writer IsNot Nothing Then writer.Close()
            writer = Nothing
            dtExport = Nothing
            dataAdapter = Nothing
            ftpRequest = Nothing
            requestStream = Nothing
        End Try
        Return blnResult
    End Function
End Class
