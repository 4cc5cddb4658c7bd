Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports Reports

''' <summary>
''' 008's report forms from the front desk's menus and the new-day run: each builds its report for
''' the picked day and shows it in the Crystal viewer (no SQL Server here: the queries fail through
''' the program's own error path and the report keeps no rows); the approval prompt hands back
''' what was typed.
''' </summary>
Public Class ReportFormsTests
    Implements IDisposable

    ' The working days that SetWorkingDays sets, given back after each test for the other classes.
    Private ReadOnly mSaved As Object() = {AppState.LastClosedDate, AppState.ReferenceDate, AppState.dateFormat, AppState.LicenseKey}

    Public Sub Dispose() Implements IDisposable.Dispose
        AppState.LastClosedDate = CDate(mSaved(0)) : AppState.ReferenceDate = CDate(mSaved(1))
        AppState.dateFormat = CStr(mSaved(2)) : AppState.LicenseKey = CStr(mSaved(3))
    End Sub

    ' Runs show, closing every form but keep from a timer (the message boxes of the error paths)
    ' and then, once keep has been seen on its own, keep itself; returns what look saw.
    Private Shared Function RunClosingForms(ByVal show As Action, ByVal keep As Type, ByVal look As Func(Of Form, Object)) As Object
        Dim seen As Object = Nothing, failed As Exception = Nothing
        Dim timer As New Timer With {.Interval = 500}
        AddHandler timer.Tick,
            Sub()
                Dim others As List(Of Form) = Application.OpenForms.Cast(Of Form)().Where(Function(f) Not keep.IsInstanceOfType(f)).ToList()
                others.ForEach(Sub(f) f.Close())
                If others.Count > 0 Then Exit Sub
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If seen Is Nothing AndAlso failed Is Nothing Then
                        Try
                            seen = look(open)
                        Catch ex As Exception
                            failed = ex
                        End Try
                    End If
                    open.Close()
                Next
            End Sub
        timer.Start()
        show()
        timer.Stop()
        If failed IsNot Nothing Then Throw failed
        Return seen
    End Function

    Private Shared Sub SetWorkingDays()
        AppState.LastClosedDate = #12/1/2026#
        AppState.ReferenceDate = #12/10/2026#
        AppState.dateFormat = "MM/dd/yyyy"
        AppState.LicenseKey = IO.Path.GetTempPath()
    End Sub

    ' The picker's day and the tables the viewer shows.
    Private Shared Function PickedDayAndTables(ByVal form As Form) As Object()
        Dim picker As DateTimePicker = form.Controls.OfType(Of ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker)().Single()
        Dim viewer As CrystalReportViewer = form.Controls.OfType(Of CrystalReportViewer)().First()
        Dim tabs As TabControl = CType(viewer.Controls.OfType(Of PageView)().Single().Controls(0), TabControl)
        Return {picker.Value.Date, tabs.TabPages.Cast(Of TabPage)().Select(Function(p) p.Text).ToArray(), TypeOf viewer.ReportSource Is ReportDocument}
    End Function

    <Fact>
    Public Sub LedgerReportShowsThePickedDayCappedAtTheWorkingDate()
        ' The tape chart's ledger menu and the new day open ReportForm with a date; a date after the
        ' working date is pulled back to it.
        SetWorkingDays()
        Dim seen As Object() = CType(RunClosingForms(Sub() Call New ReportForm().ShowReport(False, #12/20/2026#, False), GetType(ReportForm), AddressOf PickedDayAndTables), Object())
        Assert.Equal(#12/10/2026#, seen(0))
        Assert.Equal({"DailyLivestockConsumption"}, seen(1))
        Assert.True(CBool(seen(2)))
    End Sub

    <Fact>
    Public Sub TheMultiCurrencyReportOpensWhenTheLastClosedDayIsInTheWorkingMonth()
        ' ReportForm6's from date starts on the first of the working month, or on the last closed
        ' day when that is later (the usual case), and the report is shown.
        SetWorkingDays()
        AppState.LastClosedDate = #12/9/2026#
        Dim seen As Object() = CType(RunClosingForms(Sub() Call New ReportForm6().ShowReport(False), GetType(ReportForm6),
            Function(f) New Object() {CType(f, ReportForm6).dtpFromDate.Value.Date, TypeOf f.Controls.OfType(Of CrystalReportViewer)().First().ReportSource Is ReportDocument}), Object())
        Assert.Equal(#12/9/2026#, seen(0))
        Assert.True(CBool(seen(1)))
    End Sub

    <Fact>
    Public Sub TheMonthlyChargesReportIsShown()
        ' ReportForm5 (the tape chart's monthly charges menus) builds its report in Load and shows it.
        SetWorkingDays()
        Dim report As New ReportForm5
        Try
            Dim seen As Object = RunClosingForms(Sub() report.ShowReport(0), GetType(ReportForm5),
                Function(f) TypeOf f.Controls.OfType(Of CrystalReportViewer)().First().ReportSource Is ReportDocument)
            Assert.True(CBool(seen))
        Finally
            report.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AReportsSecondHeaderLineIsTheHotelsAddress()
        ' ReportForm2's Show (run by its Load) heads the report with the address line that the
        ' start-up (AppState.ErrorHandling.vb) puts in CurrentUser, as the other reports do.
        Dim address As String = AppState.CurrentUser
        AppState.CurrentUser = "Main Road : Harbour - 4100"
        Try
            SetWorkingDays()
            Dim seen As Object = RunClosingForms(Sub() Call New ReportForm2().ShowReport(False), GetType(ReportForm2),
                Function(f) CType(f.Controls.OfType(Of CrystalReportViewer)().First().ReportSource, ReportDocument).ReportDefinition.ReportObjects("312532").Text)
            Assert.Equal("Main Road : Harbour - 4100", seen)
        Finally
            AppState.CurrentUser = address
        End Try
    End Sub

    <Fact>
    Public Sub TheFeesReportLeavesTheSharedCommandWithoutParameters()
        ' Show refuses a range that starts after it ends; on every way out it clears the
        ' parameters of the program's shared command (CurrentCommand, made at the start).
        Dim command As SqlClient.SqlCommand = AppState.CurrentCommand
        AppState.CurrentCommand = New SqlClient.SqlCommand
        AppState.CurrentCommand.Parameters.AddWithValue("@left", 1)
        Try
            Dim report As New PaymentReportForm3
            report.dtpFrom.Value = report.dtpTo.Value.AddDays(1)
            NewDayTests.FormsOpenedBy(Sub() GetType(PaymentReportForm3).GetMethod("btnShow_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(report, {report.btnShow, EventArgs.Empty}))
            Assert.Equal(0, AppState.CurrentCommand.Parameters.Count)
        Finally
            AppState.CurrentCommand = command
        End Try
    End Sub

    <Fact>
    Public Sub AgingReportOpensOnTheDayAsked()
        ' The business-source aging menu and the new day open ReportPreviewForm on a day in the
        ' open range. (Its heading needs the stored date format, a hidden string, so the report
        ' itself ends in the program's error message here.)
        SetWorkingDays()
        Dim seen As Object = RunClosingForms(Sub() Call New ReportPreviewForm().ShowReport(False, #12/5/2026#, False), GetType(ReportPreviewForm),
                                             Function(f) f.Controls.OfType(Of ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker)().Single().Value.Date)
        Assert.Equal(#12/5/2026#, seen)
    End Sub

    <Fact>
    Public Sub DailyReportOpensOnTheLastClosedDayForAnEarlierDate()
        ' The new day and the tape chart open DailyReportForm6 with the last business date; a date
        ' before the last closed date is raised to it and the report is still built.
        SetWorkingDays()
        Dim seen As Object() = CType(RunClosingForms(Sub() Call New DailyReportForm6().ShowReport(False, #11/20/2026#), GetType(DailyReportForm6), AddressOf PickedDayAndTables), Object())
        Assert.Equal(#12/1/2026#, seen(0))
        Assert.True(CBool(seen(2)))
    End Sub

    <Fact>
    Public Sub NewDayWithoutTheServerListsNoReportToEmail()
        ' The new day asks the database which reports to print; with no server it reports the error
        ' and hands back an empty list, not the caller's.
        Dim reports As New Dictionary(Of String, String) From {{"old", "old.pdf"}}
        RunClosingForms(Sub() Call New ReportService().PrintNewDayReports(False, True, reports), GetType(ReportService), Nothing)
        Assert.Empty(reports)
    End Sub

    <Theory>
    <InlineData(True, "secret")>
    <InlineData(False, "")>
    Public Sub ApprovalPromptHandsBackTheMaskedEntryOnlyOnOk(ByVal pressOk As Boolean, ByVal expected As String)
        ' Unit-type booking asks for an approval password through TextInputForm.
        Dim prompt As New TextInputForm
        prompt.SetMaskInput(True)
        Dim entered As String = Nothing
        Dim masked As Object = RunClosingForms(
            Sub() entered = prompt.ShowInputDialog("Approval", "", "Title", "Enter approval password:", 0), GetType(TextInputForm),
            Function(f)
                prompt.txtTextBox.Text = "secret"
                If pressOk Then prompt.btnOk.PerformClick() Else prompt.btnCancel.PerformClick()
                Return prompt.txtTextBox.PasswordChar
            End Function)
        Assert.Equal("●"c, masked)
        Assert.Equal(expected, entered)
    End Sub

    <Fact>
    Public Sub ExpiryPickerOffersTheLastDayWhenThePresetIsBeyondIt()
        ' The booking passes its check-in picker's value, time of day included, as the last day.
        Dim lastDay As Date = Date.Today.AddDays(5).AddHours(14)
        Dim dialog As New ExpireDateDialog
        Dim chosen As Date
        RunClosingForms(Sub() chosen = dialog.ShowExpireDate(lastDay, Date.Today.AddDays(8), Date.Today), GetType(ExpireDateDialog),
            Function(f)
                dialog.btnOk.PerformClick()
                Return True
            End Function)
        Assert.Equal(lastDay.Date, chosen)
    End Sub

    <Fact>
    Public Sub OkWithNoYearInTheListKeepsTheWorkingYearAndTheDialog()
        ' The working-year dialog's list stays empty (its query fails, no server here): OK changes
        ' nothing and leaves the dialog open for Close.
        Dim year As Integer = AppState.WorkingYear
        Dim dialog As New YearSelectionForm
        Dim stillOpen As Object = RunClosingForms(Sub() dialog.ShowDialog(), GetType(YearSelectionForm),
            Function(f)
                dialog.btnOK.PerformClick()
                Return dialog.Visible
            End Function)
        Assert.True(CBool(stillOpen))
        Assert.Equal(year, AppState.WorkingYear)
    End Sub

    <Fact>
    Public Sub AMonthlyReportWhoseQueryFailsIsStillShown()
        ' MonthlyReportForm12 reports the failed query (no server here) and binds the report
        ' with an empty table, as the other report forms do.
        SetWorkingDays()
        Dim seen As Object = RunClosingForms(Sub() Call New MonthlyReportForm12().ShowDialog(), GetType(MonthlyReportForm12),
            Function(f) TypeOf f.Controls.OfType(Of CrystalReportViewer)().First().ReportSource Is ReportDocument)
        Assert.True(CBool(seen))
    End Sub

    <Fact>
    Public Sub TheMonthlyChargeCodeQueryFiltersOnEachValueItIsGiven()
        ' MonthlyReportForm6's Show gives its query the picked month (0 for all) and year; with no
        ' other charge picked it adds no @PID.
        SetWorkingDays()
        Dim command As SqlClient.SqlCommand = CType(RunClosingForms(Sub() Call New MonthlyReportForm6().ShowDialog(), GetType(MonthlyReportForm6),
            Function(f) AppState.SqlAdapter.SelectCommand), SqlClient.SqlCommand)
        Assert.Equal({"@Month", "@Year"}, command.Parameters.Cast(Of SqlClient.SqlParameter)().Select(Function(p) p.ParameterName).ToArray())
        Assert.Contains("@Month", command.CommandText)
    End Sub

    <Fact>
    Public Sub TheMonthlyStatementCountsARowOnItsDayOfTheChosenMonth()
        ' MonthlyReportForm3 adds each row on its day (DATEOFEXAM) of the chosen month
        ' (MTSforMonth): a card payment with matching breakups and a cash payment add, a row of
        ' another day does not.
        Dim table As New DataTable
        For Each c As String In {"DATEOFEXAM", "MTSforMonth", "StimSTATUS", "MTSStatus", "FTCStatus", "CheckCMTSBreakup", "CheckGTIBreakup", "FCTStatus", "StimulusAmount"}
            table.Columns.Add(c, GetType(Integer))
        Next
        table.Columns.Add("Card_PaymentStatus", GetType(Boolean))
        table.Rows.Add(5, 3, 1, 0, 0, 1, 1, 0, 100, True)
        table.Rows.Add(5, 3, 1, 0, 0, 1, 2, 0, 50, False)
        table.Rows.Add(6, 3, 1, 0, 0, 1, 1, 0, 70, True)
        Dim form As New MonthlyReportForm3
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        GetType(MonthlyReportForm3).GetMethod("FillOpening_Datewise", flags).Invoke(form, {table, 5, 3})
        Assert.Equal(150.0, CDbl(GetType(MonthlyReportForm3).GetField("gtiAmount", flags).GetValue(form)))
        form.Dispose()
    End Sub

End Class
