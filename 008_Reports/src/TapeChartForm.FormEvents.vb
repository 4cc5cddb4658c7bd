' These are the event handlers for the tape chart form. Menu and button clicks open report forms,
' run the delete, lock and unlock day actions, step the stay date, and open help pages. The Load,
' Activated, Resize and FormClosing handlers manage the form's lifetime. Load creates the helper
' objects (_chartRenderer, _flashUnitService, _availabilityLoader, _floorPlan and others) that
' later handlers call, and sets _isInitialized only as its last step; Resize does nothing until
' then. Most handlers send exceptions to AppState.HandleError with _errorPrefix and a resource
' string, so one failing click does not close the form.
Imports FlexCell
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports ComponentFactory.Krypton.Toolkit
Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' A new ReportForm5 is built on each click and ShowReport(0) is called on it. If the
    ''' constructor throws, i stays Nothing and the Finally block only clears the local reference.
    ''' </summary>
    Private Sub mnuMonthlyOtherChargesColumnWiseReport1_Click(ByVal e As System.Object, ByVal e1 As System.EventArgs) Handles mnuMonthlyOtherChargesColumnWiseReport1.Click
        Dim i As ReportForm5
        Try
            i = New ReportForm5
            i.ShowReport(0)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178332), ex.Message, "")
        Finally
            i = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the user closes the dialog. Assigning Nothing to a My.Forms default
    ''' instance disposes it, so the next click gets a fresh form with its fields reset. The three
    ''' monthly handlers below follow the same pattern.
    ''' </summary>
    Private Sub mnuMonthlyCollectionReport_Click(ByVal e As System.Object, ByVal e1 As System.EventArgs) Handles mnuMonthlyCollectionReport.Click
        Try
            My.Forms.MonthlyReportForm3.ShowDialog()
            My.Forms.MonthlyReportForm3 = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178336), ex.Message, "")
        End Try
    End Sub

    Private Sub mnuMonthlyStatasticsReport_Click(ByVal e As System.Object, ByVal e1 As System.EventArgs) Handles mnuMonthlyStatasticsReport.Click
        Try
            My.Forms.OccupancyReportForm.ShowDialog()
            My.Forms.OccupancyReportForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178340), ex.Message, "")
        End Try
    End Sub

    Private Sub mnuMonthlyOtherChargesReport_Click(ByVal e As System.Object, ByVal e1 As System.EventArgs) Handles mnuMonthlyOtherChargesReport.Click
        Try
            My.Forms.MonthlyReportForm6.ShowDialog()
            My.Forms.MonthlyReportForm6 = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178344), ex.Message, "")
        End Try
    End Sub

#Region " Delete"
    ''' <summary>
    ''' ValidateInventoryDate is checked against AppState.ReferenceDate first, and a False result
    ''' stops the handler before DayPreferenceForm is touched. After the form gets its option name
    ''' and date, the day tree, the go-to-date tooltip and both plan combos are rebuilt from
    ''' ReferenceDate. The shift balance is refreshed only while the tariff form is open.
    ''' </summary>
    Private Sub mnuDeleteDay_Click(ByVal e As System.Object, ByVal e1 As System.EventArgs) Handles mnuDeleteDay.Click
        Try
            If ValidateInventoryDate(AppState.ReferenceDate, ResourceStrings.StringTable.GetString2(178348)) = False Then Exit Sub

            My.Forms.DayPreferenceForm.SetOptionName(ResourceStrings.StringTable.GetString2(178352))
            My.Forms.DayPreferenceForm.SetDate(AppState.ReferenceDate)
            ' The tree is rebuilt after DayPreferenceForm has received the date and before its
            ' default instance is released, so the node list comes from the state after that call.
            _chartRenderer.LoadCategoryTree(trDisplayDays, IconTreeView)
            btnGoMaxDate.ToolTipText = ResourceStrings.StringTable.GetString2(178356) & Format(AppState.ReferenceDate, ResourceStrings.StringTable.GetString2(178360))
            My.Forms.DayPreferenceForm = Nothing
            ' Both combos are bound with the same date string. It uses the FormatDate flags
            ' (False, True, True), unlike the (True, True, True) flags used when a node Tag is
            ' parsed back into a Date.
            _availabilityLoader.BindComboBox(cboRatePlanType, DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            _availabilityLoader.BindComboBox(cboMicroPlanType, DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            If AppState.IsTariffFormOpen Then Call UpdateShiftBalance()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178364), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The date comes from the selected tree node's Tag, and the Tag string is normalised through
    ''' FormatDate before CDate. With no node selected, SelectedNode is Nothing and reading Tag
    ''' throws; the Catch below reports it. Unlike mnuDeleteDay, this handler does not rebuild the
    ''' tree.
    ''' </summary>
    Private Sub mnuDeleteTransaction_Click(ByVal e As System.Object, ByVal e1 As System.EventArgs) Handles mnuDeleteTransaction.Click
        Try
            If ValidateInventoryDate(CDate(DateFormatting.FormatDate(CStr(trDisplayDays.SelectedNode.Tag), True, True, True)), ResourceStrings.StringTable.GetString2(178368)) = False Then Exit Sub
            My.Forms.DayPreferenceForm.SetOptionName(ResourceStrings.StringTable.GetString2(178372))
            My.Forms.DayPreferenceForm.SetDate(CDate(DateFormatting.FormatDate(CStr(trDisplayDays.SelectedNode.Tag), True, True, True)))
            My.Forms.DayPreferenceForm = Nothing
            If AppState.IsTariffFormOpen Then Call UpdateShiftBalance()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178376), ex.Message, "")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' HandleReportClick runs first. If a file made of AppState.ActivationCode plus a resource file
    ''' name exists, the report comes from that assembly through reflection, and Exit Sub skips the
    ''' built-in DailyShiftReportForm. Otherwise the built-in form's report is loaded without a
    ''' preview and its default instance is released. A missing type makes GetType return Nothing
    ''' and CreateInstance throw. An exception inside the invoked method arrives wrapped in
    ''' TargetInvocationException, so ex.Message is the wrapper's text.
    ''' </summary>
    Private Sub OnLoadPluginAssemblyClick(ByVal e As System.Object, ByVal e1 As System.EventArgs) Handles mnuDailyShiftReport1.Click
        Dim reportObject As Object
        Dim reportArgs As Object()
        Dim reportNamespace As String = ResourceStrings.StringTable.GetString2(178380)
        Dim reportFileName As String = ResourceStrings.StringTable.GetString2(178384)
        Dim reportFilePath As String = ""
        Dim reportType As Type
        Dim reportAssembly As Assembly
        Dim reportMethod As MethodInfo
        ' The seven arguments are captured from AppState at click time, in the order the invoked
        ' method must declare its parameters. A different parameter count makes Invoke throw
        ' TargetParameterCountException, and a type mismatch throws ArgumentException.
        reportArgs = New Object() {AppState.DbConnection, AppState.ReferenceDate, AppState.ClientModuleId, AppState.headerText1, AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule}
        Try
            HandleReportClick(e, e1)
            ' This is plain string concatenation with no separator added, so any path separator
            ' must already be part of one of the two strings.
            reportFilePath = AppState.ActivationCode & reportFileName
            If File.Exists(reportFilePath) Then
                ' Assembly.LoadFile needs an absolute path and throws ArgumentException for a
                ' relative one. The type is created with its parameterless constructor.
                reportAssembly = Assembly.LoadFile(reportFilePath)
                reportType = reportAssembly.GetType(reportNamespace & ResourceStrings.StringTable.GetString2(178388))
                reportObject = Activator.CreateInstance(reportType)
                reportMethod = reportType.GetMethod(ResourceStrings.StringTable.GetString2(178392))
                reportMethod.Invoke(reportObject, reportArgs)
                Exit Sub
            End If
            My.Forms.DailyShiftReportForm.LoadReport(False)
            My.Forms.DailyShiftReportForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178396), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The report is loaded for AppState.LastBusinessDate, which OnMainFormLoad sets only for views
    ''' 3 to 6.
    ''' </summary>
    Private Sub mnuDailyCollectionReport1_Click(ByVal e As System.Object, ByVal e1 As System.EventArgs) Handles mnuDailyCollectionReport1.Click
        Try
            My.Forms.DailyCollectionReportForm.LoadReport(False, AppState.LastBusinessDate, False)
            My.Forms.DailyCollectionReportForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178400), ex.Message, "")
        End Try
    End Sub

#Region "Lock Day"
    ''' <summary>
    ''' The selected node is kept so that it can be found again after the tree is rebuilt. Its Tag
    ''' is parsed into the date passed to SaveNameIfMissing, and the tree is then reloaded. Finally
    ''' the deepest last node of the last root becomes the selection.
    ''' </summary>
    Private Sub mnuLockDay_Click(ByVal e As System.Object, ByVal e1 As System.EventArgs) Handles mnuLockDay.Click
        Dim SelectedDate As Date
        Dim FinalDateAsString As TreeNode
        Dim mnuTempDate As String
        Dim SelectedNode As TreeNode
        Dim dd As TreeNode()
        Try
            SelectedNode = trDisplayDays.SelectedNode
            SelectedDate = CDate(DateFormatting.FormatDate(CStr(trDisplayDays.SelectedNode.Tag), True, True, True))

            ' Substring(0, 3) throws when the node text is shorter than three characters. Trim
            ' removes only outer spaces, so "Mon 5" gives "Mon" (length 3) and picks the first
            ' string, while " 12 Jan" gives "12" (length 2) and picks the second.
            If Len(Trim(trDisplayDays.SelectedNode.Text.Substring(0, 3))) = 3 Then
                mnuTempDate = ResourceStrings.StringTable.GetString2(178404)
            Else
                mnuTempDate = ResourceStrings.StringTable.GetString2(178408)
            End If
            _chartRenderer.SaveNameIfMissing(SelectedDate, mnuTempDate)

            _chartRenderer.LoadCategoryTree(trDisplayDays, IconTreeView)
            btnGoMaxDate.ToolTipText = ResourceStrings.StringTable.GetString2(178412) & Format(AppState.ReferenceDate, ResourceStrings.StringTable.GetString2(178416))
            ' Rebuilding replaces the nodes, so the old node object is only used for its Name key.
            ' Find with True searches every level of the tree.
            dd = trDisplayDays.Nodes.Find(SelectedNode.Name, True)
            If dd.Length > 0 Then
                ' SelectedImageIndex is a TreeView property, not a node property. It sets the
                ' selected-state image for every node that has no image of its own.
                trDisplayDays.SelectedImageIndex = 4

            End If
            ' The target is the last root, then its last child, then that child's last child. If
            ' the last root has no children, its LastNode is Nothing and the second LastNode
            ' throws, which the Catch reports. The IsNothing check only covers a missing
            ' grandchild.
            FinalDateAsString = trDisplayDays.Nodes(trDisplayDays.Nodes.Count - 1).LastNode.LastNode
            If IsNothing(FinalDateAsString) Then
                My.Forms.DayPreferenceForm = Nothing
                Exit Sub
            Else
                dd = trDisplayDays.Nodes.Find(FinalDateAsString.Name, True)
                If dd.Length > 0 Then
                    trDisplayDays.SelectedNode = dd(0)
                    trDisplayDays.SelectedImageIndex = 3
                End If

                My.Forms.DayPreferenceForm = Nothing
                Exit Sub
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178420), ex.Message, "")
        Finally
            SelectedNode = Nothing
            dd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' This mirrors mnuLockDay but calls UpdateNoteDate. The three-character test reads
    ''' _rootNode2.Text instead of the selected node's text. After the reload, the original node is
    ''' selected again rather than the last node.
    ''' </summary>
    Private Sub mnuUnlockDay_Click(ByVal e As System.Object, ByVal e1 As System.EventArgs) Handles mnuUnlockDay.Click
        Dim SelectedDate As Date
        Dim mnuTempDate As String = ""
        Dim SelectedNode As TreeNode
        Dim dd As TreeNode()
        Try
            SelectedNode = trDisplayDays.SelectedNode
            SelectedDate = CDate(DateFormatting.FormatDate(CStr(trDisplayDays.SelectedNode.Tag), True, True, True))

            ' The same rule as in mnuLockDay applies. Substring throws if _rootNode2's text is
            ' under three characters, and a leading or third-position space makes the trimmed
            ' length fall below 3.
            If Len(Trim(_rootNode2.Text.Substring(0, 3))) = 3 Then
                mnuTempDate = ResourceStrings.StringTable.GetString2(178424)
            Else
                mnuTempDate = ResourceStrings.StringTable.GetString2(178428)
            End If
            _chartRenderer.UpdateNoteDate(SelectedDate, mnuTempDate)

            _chartRenderer.LoadCategoryTree(trDisplayDays, IconTreeView)
            btnGoMaxDate.ToolTipText = ResourceStrings.StringTable.GetString2(178432) & Format(AppState.ReferenceDate, ResourceStrings.StringTable.GetString2(178436))
            dd = trDisplayDays.Nodes.Find(SelectedNode.Name, True)
            If dd.Length > 0 Then
                ' _isTreeLoaded is cleared just before SelectedNode is assigned. That assignment
                ' can raise the tree's selection events, so anything reading the flag during those
                ' events sees False.
                _isTreeLoaded = False
                trDisplayDays.SelectedNode = dd(0)
                trDisplayDays.SelectedImageIndex = 3

            End If

            My.Forms.DayPreferenceForm = Nothing
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178440), ex.Message, "")
        Finally
            SelectedNode = Nothing
            dd = Nothing
        End Try

    End Sub
#End Region

#Region " Booking Expiring Report Code Block Start"

    ''' <summary>
    ''' This form is modeless and its default instance is never set to Nothing here. A second click
    ''' brings the open window forward instead of creating another one.
    ''' </summary>
    Private Sub btnMBRRepoprt_Click(ByVal e As System.Object, ByVal e1 As System.EventArgs) Handles btnMBRRepoprt.Click
        Try
            If My.Forms.BabyBirthReportForm.Visible Then
                My.Forms.BabyBirthReportForm.BringToFront()
            Else
                My.Forms.BabyBirthReportForm.Show()
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178444), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Unlike most handlers in this class, there is no Try block here. An exception from LoadReport
    ''' is not passed to AppState.HandleError.
    ''' </summary>
    Private Sub mnuBookingExpireReport1_Click(e As Object, e1 As EventArgs) Handles mnuBookingExpireReport1.Click
        My.Forms.BookingExpireReportForm.LoadReport(False, AppState.LastBusinessDate, False)
        My.Forms.BookingExpireReportForm = Nothing
    End Sub
#End Region

    ''' <summary>
    ''' The target depends on AppState.CurrentMode. One mode opens a fixed resource address, three
    ''' other modes open AppState.CompanyUrl, and every other mode opens a second resource address.
    ''' Process.Start with a web address opens it in the default browser. There is no Handles
    ''' clause; OnHelpMenuClick calls this method.
    ''' </summary>
    Private Sub OnOpenHelpSiteClick(e As Object, as1 As EventArgs)
        If AppState.CurrentMode = ResourceStrings.StringTable.GetString2(178448) Then
            System.Diagnostics.Process.Start(ResourceStrings.StringTable.GetString2(178452))
        ElseIf AppState.CurrentMode = ResourceStrings.StringTable.GetString2(178456) Or AppState.CurrentMode = ResourceStrings.StringTable.GetString2(178460) Or AppState.CurrentMode = ResourceStrings.StringTable.GetString2(178464) Then
            System.Diagnostics.Process.Start(AppState.CompanyUrl)
        Else
            System.Diagnostics.Process.Start(ResourceStrings.StringTable.GetString2(178468))
        End If

    End Sub

    Private Sub OnHelpMenuClick(e As Object, as1 As EventArgs) Handles lblLiveChatSupport.Click
        Call OnOpenHelpSiteClick(e, as1)
    End Sub

    ''' <summary>
    ''' There is no Handles clause on this method or on OnOpenSupportClick. Each opens a single
    ''' AppState address through the shell.
    ''' </summary>
    Private Sub OnOpenReleaseNotesClick(e As Object, as1 As EventArgs)
        System.Diagnostics.Process.Start(AppState.ProductUrl)
    End Sub

    Private Sub OnOpenSupportClick(e As Object, as1 As EventArgs)
        System.Diagnostics.Process.Start(AppState.CompanyUrl)
    End Sub

    ''' <summary>
    ''' Like the report handlers above, the dialog's default instance is disposed after it closes.
    ''' This handler has no Try block.
    ''' </summary>
    Private Sub mnuMonthlyUndoReport_Click(ByVal e As System.Object, ByVal e1 As System.EventArgs) Handles mnuMonthlyUndoReport.Click
        My.Forms.MonthlySummaryUndoReport.ShowDialog()
        My.Forms.MonthlySummaryUndoReport = Nothing
    End Sub

    Private Sub mnuDailySummaryReport1_Click(ByVal e As System.Object, ByVal e1 As System.EventArgs) Handles mnuDailySummaryReport1.Click
        My.Forms.DailySummaryReportForm.LoadReport(False, AppState.LastBusinessDate, False)
        My.Forms.DailySummaryReportForm = Nothing
    End Sub

    Private Sub mnuRateChangeReport1_Click(ByVal e As System.Object, ByVal e1 As System.EventArgs) Handles mnuRateChangeReport1.Click
        Try
            My.Forms.RoomRateChangeReportForm.ShowDialog()
            My.Forms.RoomRateChangeReportForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178472), ex.Message, "")
        End Try
    End Sub

#Region "IncDecreasDaysValueClick"
    ''' <summary>
    ''' The four step buttons move dtpStay by ±1 or ±7 days. A result outside the picker's MinDate
    ''' or MaxDate makes the Value assignment throw ArgumentOutOfRangeException; that is reported
    ''' and Value stays unchanged. Any redraw for the new date comes from dtpStay's own change
    ''' handling.
    ''' </summary>
    Private Sub OnStayPlusOneDayClick(ByVal e As Object, ByVal as1 As EventArgs) Handles tsbMoveNext.Click
        Try
            dtpStay.Value = dtpStay.Value.AddDays(1)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178476), ex.Message, "")
        End Try
    End Sub

    Private Sub OnStayMinusOneDayClick(ByVal e As Object, ByVal as1 As EventArgs) Handles tsbMovePrevious.Click
        Try
            dtpStay.Value = dtpStay.Value.AddDays(-1)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178480), ex.Message, "")
        End Try
    End Sub

    Private Sub OnStayPlusOneWeekClick(ByVal e As Object, ByVal as1 As EventArgs) Handles tsbMoveLast.Click
        Try
            dtpStay.Value = dtpStay.Value.AddDays(7)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178484), ex.Message, "")
        End Try
    End Sub

    Private Sub OnStayMinusOneWeekClick(ByVal e As Object, ByVal as1 As EventArgs) Handles tsbMoveFirst.Click
        Try
            dtpStay.Value = dtpStay.Value.AddDays(-7)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178488), ex.Message, "")
        End Try
    End Sub
#End Region

#Region " Days Code Block Start"

    ''' <summary>
    ''' Activated fires on every return to this form, including after each modal dialog closes. The
    ''' past-date clamp and the shift-balance refresh therefore run repeatedly, while
    ''' _isInitialized2 limits the update check to the first activation.
    ''' </summary>
    Private Sub OnMainFormActivated(ByVal e As Object, ByVal as1 As System.EventArgs) Handles MyBase.Activated
        Try
            ' Only the AccessPastDatesRight = 0 case pulls past stay dates forward. The AS range
            ' then spans seven days, so a ReferenceDate on the 10th ends the range on the 17th.
            If AppState.AccessPastDatesRight = 0 And dtpStay.Value.Date < AppState.ReferenceDate Then
                dtpStay.Value = AppState.ReferenceDate
                dtpFlashRateFromDate.Value = AppState.ReferenceDate
                dtpFlashUnitTypeInvDate.Value = AppState.ReferenceDate
                dtpFlashASFromDate.Value = AppState.ReferenceDate
                dtpFlashASToDate.Value = AppState.ReferenceDate.AddDays(7)
            End If

            If AppState.IsTariffFormOpen Then
                UpdateShiftBalance()
            End If

            ' mnuChangeDeskUser is enabled only while AppState.IsViewLocked is True.
            ' lnkOpenUnitData is blanked on every activation.
            mnuChangeDeskUser.Enabled = AppState.IsViewLocked
            lnkOpenUnitData.Text = ""

            If _isInitialized2 = False Then
                _isInitialized2 = True
                If (AppState.LicenseMode = 64 Or AppState.LicenseMode = 128) And AppState.ClientModuleId = 1 Then
                    ' DateDiff counts whole calendar days. A LastCheckTime 31 days ago passes,
                    ' while exactly 30 days does not.
                    If DateDiff(DateInterval.Day, AppState.LastCheckTime, Now) > 30 Then
                        ' Val reads leading digits and returns 0 for a non-numeric string. Both
                        ' AppSettings values must be numerically greater than today's date
                        ' formatted as a number, and the module must be registered, before
                        ' CheckForUpdates(False) runs.
                        If AppSettings.IsRegistered And Val(AppSettings.LicenseOwner) > Val(DateFormatting.FormatDate(CStr(Now.Date), False, True, True)) And Val(AppSettings.LicenseEmail) > Val(DateFormatting.FormatDate(CStr(Now.Date), False, True, True)) Then
                            AppState.CheckForUpdates(False)
                        End If
                    End If
                End If

            End If


        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178492), ex.Message, "")
        End Try

    End Sub

#End Region

#Region " Inserting History in Log on Form Closing Code Block Start"

    ''' <summary>
    ''' The two store values are written first, so they are saved on every path, including the
    ''' ClientModuleId = 0 early exit. The steps that follow are: an optional background prompt, the
    ''' closing summary, saving the building and search flag through a database command, and the
    ''' IsCodeDefault prompt. Only that last prompt can cancel the close. If anything throws,
    ''' HandleError runs, the close is not cancelled and CloseAllForms is skipped.
    ''' </summary>
    Public Sub OnMainFormClosing(ByVal e As Object, ByVal as1 As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Dim frmBackgroundPermitted As DialogResult
        Dim exeMessage As String = ""
        Try
            Dim store As New KeyValueStore
            store.SetValue(ResourceStrings.StringTable.GetString2(178496), AppState.IsInitialized)
            store.SetValue(ResourceStrings.StringTable.GetString2(178500), AppState.MaxRetries)
            store = Nothing
            If AppState.ClientModuleId = 0 Then
                CloseAllForms()
                Exit Sub
            End If
            If _minZoomStep > 0 And AppState.IsCrsLicensed Then
                ' frmBackgroundPermitted is reused later for the IsCodeDefault prompt's answer. A
                ' Yes here runs OnStatusTimerTick directly, with the closing event args.
                frmBackgroundPermitted = zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(178504), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If frmBackgroundPermitted = DialogResult.Yes Then

                    Call OnStatusTimerTick(e, as1)
                End If
            End If
            If AppState.IsTariffFormOpen Then
                My.Forms.ClosingSummaryForm.Visible = False
                My.Forms.ClosingSummaryForm.ShowDialog()
                My.Forms.ClosingSummaryForm = Nothing
            End If
            If AppState.DefaultBuildingId = 0 Then
                ' A DefaultBuildingId of 0 is replaced from tsBuilding.Tag. CInt of Nothing gives
                ' 0, and a non-numeric Tag throws InvalidCastException.
                AppState.DefaultBuildingId = CInt(tsBuilding.Tag)
            End If
            ' The stored flag is the inverse of the button. Unchecked stores True.
            If btnUnitToolTip.Checked = ButtonCheckState.Unchecked Then
                AppState.IsSearchRegex = True
            Else
                AppState.IsSearchRegex = False
            End If
            ' The command text is built by concatenation. IIf returns a boxed 1 or 0, which is
            ' appended as the character "1" or "0". The building and module ids are appended as
            ' their integer text.
            exeMessage = ResourceStrings.StringTable.GetString2(178508) & AppState.DefaultBuildingId & ResourceStrings.StringTable.GetString2(178512) & ResourceStrings.StringTable.GetString2(178516) & IIf(AppState.IsSearchRegex, 1, 0) & ResourceStrings.StringTable.GetString2(178520) & ResourceStrings.StringTable.GetString2(178524) & AppState.ClientModuleId & ResourceStrings.StringTable.GetString2(178528)
            DatabaseModule.ExecuteCommand(exeMessage)
            If AppState.IsCodeDefault Then
                If AppState.CurrentMode = ResourceStrings.StringTable.GetString2(178532) Then
                    frmBackgroundPermitted = zaldetiaMsgBox.Show(MessageCatalog.GetText(758, ResourceStrings.StringTable.GetString2(178536)), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageCatalog.GetText(1018, ResourceStrings.StringTable.GetString2(178540)), False)
                Else
                    frmBackgroundPermitted = zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(178544).Replace(ResourceStrings.StringTable.GetString2(178548), AppState.AppTitle), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, ResourceStrings.StringTable.GetString2(178552), False)
                End If
                ' The checkbox is read whatever the user answered, so it is saved even when the
                ' answer is No and the close is cancelled.
                If zaldetiaMsgBox.IsCheckBoxChecked Then
                    AppState.IsCodeDefault = False
                    ' IsCodeDefault was just set to False, so the IIf always appends 0 here.
                    exeMessage = ResourceStrings.StringTable.GetString2(178556) & IIf(AppState.IsCodeDefault, 1, 0) & ResourceStrings.StringTable.GetString2(178560) & ResourceStrings.StringTable.GetString2(178564) & AppState.ClientModuleId & ResourceStrings.StringTable.GetString2(178568)
                    DatabaseModule.ExecuteCommand(exeMessage)
                End If
                ' Setting Cancel keeps the form open. Exit Sub also skips CloseAllForms, so the
                ' other forms stay open as well.
                If frmBackgroundPermitted = DialogResult.No Then
                    as1.Cancel = True
                    Exit Sub
                End If
                CloseAllForms()
                Exit Sub
            End If
            CloseAllForms()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178572), ex.Message, "")
        End Try
    End Sub

#End Region

#Region " Showing class instance And Form Main Variable In Form Load Code Block Start"

    ''' <summary>
    ''' _isInitialized is cleared first so that OnRefreshActivePageGrid ignores the Resize events
    ''' raised while the form is set up. The helper objects are created before the view refresh
    ''' calls and before _isInitialized lets Resize use _flashUnitService, _availabilityLoader and
    ''' _floorPlan.
    ''' </summary>
    Private Sub OnMainFormLoad(ByVal e As Object, ByVal as1 As System.EventArgs) Handles MyBase.Load
        Dim CurrentCreationDate As Date = DateTime.Now
        Dim dbCompact As Integer = 0
        Dim bg As CrystalDecisions.CrystalReports.Engine.ReportDocument

        Try
            _isInitialized = False
            Me.KeyPreview = True

            ' The time offset is applied only in the ShowParameters case. The adjusted
            ' CurrentCreationDate is used later for the system date label.
            If AppSettings.ShowParameters Then
                CurrentCreationDate = AppState.ApplyTimeOffset(CurrentCreationDate)
            End If

            If AppSettings.ShowParameters Then
                Me.Text = ResourceStrings.StringTable.GetString2(178576) & AppState.FrontEndVersion & ResourceStrings.StringTable.GetString2(178580) & Format(AppState.LastCheckTime, ResourceStrings.StringTable.GetString2(178584)) & ResourceStrings.StringTable.GetString2(178588) & AppState.BranchName
            ElseIf AppSettings.IsRegistered Then
                Me.Text = ResourceStrings.StringTable.GetString2(178592) & AppState.FrontEndVersion & ResourceStrings.StringTable.GetString2(178596) & Format(AppState.LastCheckTime, ResourceStrings.StringTable.GetString2(178600)) & ResourceStrings.StringTable.GetString2(178604) & AppSettings.RegisteredName
            Else
                Me.Text = ResourceStrings.StringTable.GetString2(178608) & AppState.FrontEndVersion & ResourceStrings.StringTable.GetString2(178612) & Format(AppState.LastCheckTime, ResourceStrings.StringTable.GetString2(178616)) & ResourceStrings.StringTable.GetString2(178620)
            End If
            ' After one of the three title variants is built, the placeholder resource string is
            ' replaced with AppState.AppTitle.
            Me.Text = Me.Text.Replace(ResourceStrings.StringTable.GetString2(178624), AppState.AppTitle)

            If AppState.CurrentMode = ResourceStrings.StringTable.GetString2(178628) Then

            Else

                btnFacebook.Visible = False

                btnExit.Text = ResourceStrings.StringTable.GetString2(178632) & AppState.AppTitle
                btnAbout.TextLine1 = AppState.AppTitle
                btnRaltaVioUpdates.TextLine1 = AppState.AppTitle
            End If
            Me.MinimumSize = New Size(500, 500)
            _chartRenderer = New BillingRepository
            _flashUnitService = New ScheduleGridBuilder
            _pendingRequest = New LoginForm2
            _currentUser = New SchedulerHost
            _availabilityLoader = New DailyActivityReport
            _floorPlan = New BookingChart

            LoadIconResources()
            Call LoadFrontDeskState()
            ' ConfigValue102 selects the starting view. Value 3 loads the floor grid and rates, 5
            ' the rate view and 6 the booking control rule view. Values 2 and 4 are only handled
            ' later, in OnRefreshActivePageGrid.
            If AppState.ConfigValue102 = 3 Then
                Call RefreshFloorGrid(0)
                Call LoadFloorGrid()
                Call RefreshRates(e, as1)
            End If

            If AppState.ConfigValue102 = 5 Then
                Call RefreshFlashRateGrid(e, as1)
                mnuRateView.Checked = True
            End If

            If AppState.ConfigValue102 = 6 Then
                Call RefreshRuleGrid(e, as1)
                mnuBookingControlRuleView.Checked = True
                btnBookingControlRule.Enabled = False
            End If

            If AppState.ConfigValue102 = 3 Or AppState.ConfigValue102 = 4 Or AppState.ConfigValue102 = 5 Or AppState.ConfigValue102 = 6 Then
                ' An unparsable BusinessDateText throws here, before layout is suspended. That
                ' ends the load with _isInitialized still False.
                AppState.LastBusinessDate = CDate(DateFormatting.FormatDate(AppState.BusinessDateText, True, True, True))
                Me.SuspendLayout()
                ' Each label is the abbreviated day name followed directly by the formatted date.
                ' Any spacing between them must come from the format string.
                lblRaltaVioDateValue.Text = DateTimeFormatInfo.CurrentInfo.GetAbbreviatedDayName(AppState.LastBusinessDate.DayOfWeek) _
                            & Format(AppState.LastBusinessDate, ResourceStrings.StringTable.GetString2(178636))
                lblSystemDateValue.Text = DateTimeFormatInfo.CurrentInfo.GetAbbreviatedDayName(CurrentCreationDate.DayOfWeek) _
                                 & Format(CurrentCreationDate, ResourceStrings.StringTable.GetString2(178640))
                Me.ResumeLayout()

            End If
            AppState.CurrentMonthName = MonthName(AppState.ReferenceDate.Month, True)
            timerReminder.Enabled = True   ' Start the timer event
            timerNewDay.Enabled = True   ' Start the timer event
            ' OnHourlyTick is called directly once during load, right after both timers are
            ' enabled.
            OnHourlyTick(e, as1)
            If AppState.IsSequenceEnabled Then
                ' The transaction group shows only when sequencing is on and at least one of
                ' UndoTransactionRight or RedoTransactionRight is nonzero.
                If AppState.UndoTransactionRight = 0 And AppState.RedoTransactionRight = 0 Then
                    rGroupTransaction.Visible = False
                Else
                    rGroupTransaction.Visible = True
                End If
            Else
                rGroupTransaction.Visible = False
            End If

            btnReservationAuthorization.Visible = AppState.IsLocked
            If AppState.IsSequenceReset Then
                mnuDailySheet_Revenue.Visible = True
                mnuMonthlySheet_Revenue.Visible = True
                mnuRevenueReport.Visible = True
            Else
                mnuDailySheet_Revenue.Visible = False
                mnuMonthlySheet_Revenue.Visible = False
                mnuRevenueReport.Visible = False
            End If

            bg = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            If File.Exists(AppState.LicenseKey + ResourceStrings.StringTable.GetString2(178644)) Then
                bg.Load(AppState.LicenseKey + ResourceStrings.StringTable.GetString2(178648))
            End If
            bg = Nothing
            ' The reminder controller is created only when AppState holds none yet. An existing
            ' instance is reused and only handed the new ApiRetryCount.
            If AppState.ApiRetryCount > 0 Then
                If AppState.CloudScanner Is Nothing Then
                    AppState.CloudScanner = New ReminderWindowController
                End If
                AppState.CloudScanner.SelectReminder(AppState.ApiRetryCount)

            End If

            ConfigureFolioMenus()
            ' This is the final step of the Try block. Any earlier exception leaves it False, and
            ' Resize handling stays off until a later successful load.
            _isInitialized = True

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178652), ex.Message, "")

        End Try

    End Sub

#End Region

#Region " Resize And Notification Handling Code Block Start"

    ''' <summary>
    ''' Resize fires on every size change, so the active view's grid is redrawn many times while the
    ''' user drags the border. Each ConfigValue102 value sizes its own view. ReleaseResources runs
    ''' after any branch but is skipped when an exception occurs.
    ''' </summary>
    Private Sub OnRefreshActivePageGrid(ByVal e As System.Object, ByVal as1 As System.EventArgs) Handles MyBase.Resize

        If _isInitialized = False Then Exit Sub
        Dim dataGridView As KryptonDataGridView
        Dim grid As Grid

        Try
            If AppState.ConfigValue102 = 2 Then
                ' The selected page's Tag holds the control's Name for the Controls lookup. A
                ' missing key returns Nothing, so Columns throws. A control of another type fails
                ' the implicit cast. Both cases are reported by the Catch.
                dataGridView = tabFloor.SelectedPage.Controls(tabFloor.SelectedPage.Tag.ToString())
                ' Column 23 takes the width left over in the grid. Columns 23 and 24 are the index
                ' arguments passed to CalculateGridRemainingWidth.
                dataGridView.Columns(23).Width = SalesHelpers.CalculateGridRemainingWidth(dataGridView, 23, 24)

            ElseIf AppState.ConfigValue102 = 3 Then

                ' For view 3 the FlexCell grid's name is a resource prefix plus the page Tag.
                ' AutoRedraw is off while the date headers are filled for dtpStay.Value, then one
                ' Refresh paints the result.
                grid = tabFloor.SelectedPage.Controls(ResourceStrings.StringTable.GetString2(178656) & tabFloor.SelectedPage.Tag.ToString())
                grid.AutoRedraw = False
                _flashUnitService.FillDateHeaders(grid, dtpStay.Value)
                grid.AutoRedraw = True
                grid.Refresh()

            ElseIf AppState.ConfigValue102 = 4 Then
                ' Only the second inventory tab (index 1) is set up again. Other tabs are left as
                ' they are.
                If tabFlashViewInventory.SelectedIndex = 1 Then
                    _availabilityLoader.SetupGrid(flxFlashASGrid)

                End If
            ElseIf AppState.ConfigValue102 = 5 Then
                If tabRateView.SelectedIndex = 0 Then

                    Call RefreshFlashRateGrid(e, as1)
                ElseIf tabRateView.SelectedIndex = 1 Then

                    Call RefreshMicroRateGrid(e, as1)
                End If
            ElseIf AppState.ConfigValue102 = 6 Then
                ' The column auto-size argument is 10 when the notice panel is visible and its
                ' button shows the up arrow. In every other case it is 22.
                If hgBookingControlRuleNotice.Visible And btnBookingControlRuleNotice.Type = PaletteButtonSpecStyle.ArrowUp Then
                    _floorPlan.AutoSizeColumns(_flashGrid, 10)
                Else
                    _floorPlan.AutoSizeColumns(_flashGrid, 22)
                End If


            End If


            Call ReleaseResources()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178660), ex.Message, "")
        End Try
    End Sub
#End Region

End Class
