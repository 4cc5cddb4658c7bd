' Handles the tape chart form's ribbon and menu clicks that open reports and related dialogs, and
' builds the ribbon tooltip titles. Most handlers first call HandleReportClick, then show a form
' modally through My.Forms and release it, and send any exception to AppState.HandleError as
' _errorPrefix plus a string-table entry unique to that handler. Three report handlers look for an
' external assembly at a path built from AppState.ActivationCode. When the file exists they load
' it by reflection and invoke a named method with AppState values; otherwise they show a built-in
' form. The desk-user change pauses the network timer, reloads the view selected by
' AppState.ConfigValue102 and restarts the timer only if a module is still selected.
Imports System.IO
Imports System.Reflection

Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Ribbon

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Follows the common pattern: HandleReportClick runs before the dialog, so an exception there
    ''' means the report form never opens.
    ''' </summary>
    Private Sub btnUnitChangeReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnUnitChangeReport.Click
        Try
            HandleReportClick(sender, e)
            My.Forms.GetUnitChangeReportForm().ShowDialog()
            ' Clearing the instance after the modal dialog closes means the next click asks the
            ' getter for the form again instead of reusing a closed one.
            My.Forms.SetUnitChangeReportForm(Nothing)
        Catch ex As System.Exception
            ' Each handler passes its own string-table id, so the logged error names the handler
            ' that failed; ex.Message is the detail and the third argument is always empty here.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182860), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the guest arrival report from an external assembly when one is installed, or the
    ''' built-in GuestReportForm when it is not.
    ''' </summary>
    Private Sub btnGuestArrivalReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnGuestArrivalReport.Click
        Dim pluginType As System.Type

        Dim pluginAssembly As System.Reflection.Assembly
        Dim entryMethod As System.Reflection.MethodInfo

        ' The invoked method receives these values by position, so their order and count (nine,
        ' including ViewIndex) must match its parameter list; any mismatch makes Invoke throw, and
        ' the error is reported through HandleError.
        Dim pluginArgs() As Object = {AppState.DbConnection, AppState.DisabledMessage, AppState.ViewIndex, AppState.AppName, AppState.MessageTokenOne, _
            AppState.PictureFolder, AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule}

        Dim typeNamespace As String = Resources2.StringTable.GetString2(182864)
        Dim pluginFile As String = Resources2.StringTable.GetString2(182868)
        Dim pluginInstance As Object
        Dim pluginPath As String = ""
        Try
            HandleReportClick(sender, e)
            ' Plain concatenation, so any path separator must already be part of ActivationCode or
            ' of the table string.
            pluginPath = AppState.ActivationCode & pluginFile
            If File.Exists(pluginPath) Then
                ' Assembly.LoadFile loads from the exact path. If GetType below finds no type it
                ' returns Nothing, and Activator.CreateInstance then throws ArgumentNullException,
                ' which the Catch handles.
                pluginAssembly = Assembly.LoadFile(pluginPath)
                pluginType = pluginAssembly.GetType(typeNamespace & Resources2.StringTable.GetString2(182872))
                pluginInstance = Activator.CreateInstance(pluginType)
                ' GetMethod by name alone throws AmbiguousMatchException if the plugin type
                ' overloads that name. It returns Nothing if the name is absent, and the Invoke
                ' call then fails.
                entryMethod = pluginType.GetMethod(Resources2.StringTable.GetString2(182876))
                ' An exception thrown inside the plugin reaches the Catch wrapped in
                ' TargetInvocationException, so ex.Message is the wrapper's text rather than the
                ' plugin's.
                Call entryMethod.Invoke(pluginInstance, pluginArgs)
            Else
                ' Fallback when no plugin file is present. The default instance is set to Nothing
                ' afterwards so the next click builds a fresh form.
                My.Forms.GuestReportForm.ShowDialog()
                My.Forms.GuestReportForm = Nothing
                Exit Sub
            End If
        Catch ex As System.Exception
            AppState.HandleError(Me._errorPrefix & Resources2.StringTable.GetString2(182880), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same load-or-fallback flow as the arrival report, with its own table strings and
    ''' GuestReportForm2 as the fallback.
    ''' </summary>
    Private Sub btnGuestDepartureReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnGuestDepartureReport.Click

        Dim pluginType As System.Type
        Dim pluginInstance As Object
        Dim pluginPath As String = ""

        Dim pluginAssembly As System.Reflection.Assembly
        Dim entryMethod As System.Reflection.MethodInfo


        ' Eight arguments here: unlike the arrival report, ViewIndex is not passed, so the target
        ' method's signature must differ.
        Dim pluginArgs() As Object = {AppState.DbConnection, AppState.DisabledMessage, AppState.AppName, _
            AppState.MessageTokenOne, AppState.PictureFolder, AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule}

        Dim typeNamespace As String = Resources2.StringTable.GetString2(182884)
        Dim pluginFile As String = Resources2.StringTable.GetString2(182888)

        Try
            HandleReportClick(sender, e)
            pluginPath = AppState.ActivationCode & pluginFile

            If File.Exists(pluginPath) Then
                pluginAssembly = Assembly.LoadFile(pluginPath)
                pluginType = pluginAssembly.GetType(typeNamespace & Resources2.StringTable.GetString2(182892))
                pluginInstance = Activator.CreateInstance(pluginType)
                entryMethod = pluginType.GetMethod(Resources2.StringTable.GetString2(182896))
                Call entryMethod.Invoke(pluginInstance, pluginArgs)
            Else
                My.Forms.GuestReportForm2.ShowDialog()
                My.Forms.GuestReportForm2 = Nothing
                Exit Sub
            End If

        Catch ex As System.Exception
            AppState.HandleError(Me._errorPrefix & Resources2.StringTable.GetString2(182900), ex.Message, "")
        End Try
    End Sub

    Private Sub btnDailyRentalReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnDailyRentalReport.Click
        Try
            HandleReportClick(sender, e)
            ' Builds the daily rental report for AppState.LastBusinessDate through LoadReport
            ' instead of ShowDialog; the form is then cleared like the others.
            My.Forms.GetDailyRentalReportForm().LoadReport(False, AppState.LastBusinessDate, False)
            My.Forms.SetDailyRentalReportForm(Nothing)
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182904), ex.Message, "")
        End Try
    End Sub

    Private Sub btnMonthlyReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnMonthlyReport.Click
        Try
            HandleReportClick(sender, e)
            My.Forms.MonthlyReportForm.ShowDialog()
            My.Forms.MonthlyReportForm = Nothing
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182908), ex.Message, "")
        End Try
    End Sub

    Private Sub btnMonthlyRentalReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnMonthlyRentalReport.Click
        Try
            ' Unlike the monthly report above, this handler skips HandleReportClick and opens the
            ' form directly.
            My.Forms.GetMonthlyRentalReportForm().ShowDialog()
            My.Forms.SetMonthlyRentalReportForm(Nothing)
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182912), ex.Message, "")
        End Try
    End Sub

    Private Sub btnYearlyReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnYearlyReport.Click
        Try
            HandleReportClick(sender, e)
            My.Forms.YearReportForm.ShowDialog()
            My.Forms.YearReportForm = Nothing
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182916), ex.Message, "")
        End Try
    End Sub

    Private Sub btnYearlyRentalReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnYearlyRentalReport.Click
        Try
            ' Opens the yearly rental form without calling HandleReportClick first.
            My.Forms.GetYearlyRentalReportForm().ShowDialog()
            My.Forms.SetYearlyRentalReportForm(Nothing)
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182920), ex.Message, "")
        End Try
    End Sub

    Private Sub btnGuestDataBase_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnGuestDataBase.Click
        Try
            HandleReportClick(sender, e)
            My.Forms.GuestListForm2.ShowDialog()
            My.Forms.GuestListForm2 = Nothing
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182924), ex.Message, "")
        End Try
    End Sub

    Private Sub mnuNetLock_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuNetLock.Click
        Try
            ' Shown without HandleReportClick. Setting the default instance to Nothing discards it
            ' once the dialog closes.
            My.Forms.NetworkLocksForm.ShowDialog()
            My.Forms.NetworkLocksForm = Nothing
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182928), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the ribbon builds its quick access toolbar customize menu. It casts the second
    ''' menu entry. The cast throws if the menu has fewer than two items or that entry is not a
    ''' KryptonContextMenuItems, and that error goes to HandleError.
    ''' </summary>
    Private Sub ShowContextMenuSecondItem(ByVal sender As Object, ByVal e As ComponentFactory.Krypton.Toolkit.ContextMenuArgs) _
            Handles ribbonFD.ShowQATCustomizeMenu
        Dim menuItems As KryptonContextMenuItems
        Dim contextMenu As KryptonContextMenu = e.KryptonContextMenu
        Try
            menuItems = CType(contextMenu.Items(1), KryptonContextMenuItems)
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182932), ex.Message, "")
        End Try
    End Sub

    Private Sub btnReminder_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnReminder.Click
        Try
            HandleReportClick(sender, e)
            My.Forms.ReminderListForm.ShowDialog()
            My.Forms.ReminderListForm = Nothing

            ' The reminder timer is updated only when ReportTable exists: zero rows switches it
            ' off and one or more rows switches it on. A Nothing table leaves the timer as it was.
            If AppState.ReportTable IsNot Nothing Then
                If AppState.ReportTable.Rows.Count = 0 Then
                    timerReminder.Enabled = False
                Else
                    timerReminder.Enabled = True
                End If
            End If

        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182936), ex.Message, "")
        End Try
    End Sub

    Private Sub btnBusinessSourcePayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnBusinessSourcePayment.Click
        Try
            ' All the work, including any prompt, happens inside ShowLoginDialog; this handler
            ' only catches and reports its exceptions.
            ShowLoginDialog()
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182940), ex.Message, "")
        End Try
    End Sub

    Private Sub mnuRemainingGuestCheckOutReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuRemainingGuestCheckOutReport.Click
        Try
            My.Forms.GetRemainingGuestCheckOutReportForm().ShowDialog()
            My.Forms.SetRemainingGuestCheckOutReportForm(Nothing)
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182944), ex.Message, "")
        End Try
    End Sub

    Private Sub btnHouseKeepingUnitAssignment_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnHouseKeepingUnitAssignment.Click
        Try
            HandleReportClick(sender, e)
            My.Forms.GetHouseKeepingUnitAssignmentForm().ShowDialog()
            My.Forms.SetHouseKeepingUnitAssignmentForm(Nothing)
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182948), ex.Message, "")
        End Try
    End Sub

    Private Sub btnAccountsPayable_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnAccountsPayable.Click
        Try
            HandleReportClick(sender, e)
            My.Forms.AccountsPayableForm.ShowDialog()
            My.Forms.AccountsPayableForm = Nothing
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182952), ex.Message, "")
        End Try
    End Sub

    Private Sub mnuBlockUnitReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuBlockUnitReport.Click
        Try
            My.Forms.GetBlockUnitReportForm().ShowDialog()
            My.Forms.SetBlockUnitReportForm(Nothing)
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182956), ex.Message, "")
        End Try
    End Sub

    Private Sub mnuChangeDeskUser_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuChangeDeskUser.Click
        Try
            ' The network timer stays off while users are switched. The Finally block restarts it
            ' only if a module is still selected afterwards.
            timerNetwork.Enabled = False
            AppState.IsContactVerified = True

            ' The shift cashiers report is shown before the switch only when shift reporting is
            ' enabled.
            If AppState.ShiftReportEnabled = True Then
                My.Forms.GetShiftCashiersReportForm().ShowDialog()
                My.Forms.SetShiftCashiersReportForm(Nothing)
            End If

            ' The flag was set True just above, so HandleReportClick runs only if the shift report
            ' dialog left it False.
            If Not AppState.IsContactVerified Then
                HandleReportClick(sender, e)
            End If

            ' Any held instance is cleared before the getter is called, so the dialog is requested
            ' anew on each switch.
            My.Forms.SetChangeDeskUserForm(Nothing)

            My.Forms.GetChangeDeskUserForm().ShowDialog()

            ' A ClientModuleId of zero or less after the dialog closes the whole form. The Finally
            ' still runs, resets the flag and, because the id is not positive, leaves the network
            ' timer off.
            If AppState.ClientModuleId <= 0 Then
                Me.Close()
                Exit Sub
            End If

            ' Restores the view state and booking rule view, then reloads whichever display
            ' ConfigValue102 selects. Values other than 1 to 5 skip straight to ApplyGridColors.
            ApplyViewState()
            OnBookingControlRuleViewClick(sender, e)
            If AppState.ConfigValue102 = 1 Then
                ' Selects the last grandchild of the last root node; with three root nodes that is
                ' Nodes.Item(2).LastNode.LastNode. An empty tree makes the index -1 and throws,
                ' and a missing child makes LastNode Nothing, so the tree must already be
                ' populated.
                trDisplayDays.SelectedNode = trDisplayDays.Nodes.Item(trDisplayDays.Nodes.Count - 1).LastNode.LastNode
                LoadFloorUnits()
            ElseIf AppState.ConfigValue102 = 3 Then
                ' Grid mode: reset the floor grid with 0, reload it, then refresh rates, in that
                ' order.
                RefreshFloorGrid(0)
                LoadFloorGrid()
                RefreshRates(sender, e)
            ElseIf AppState.ConfigValue102 = 4 Then
                OnFlashDateChanged(sender, e)
            ElseIf AppState.ConfigValue102 = 2 Then
                trDisplayDays.SelectedNode = trDisplayDays.Nodes.Item(trDisplayDays.Nodes.Count - 1).LastNode.LastNode
                RefreshFloorView()
            ElseIf AppState.ConfigValue102 = 5 Then
                If AppState.EditRateGridRight = 0 Then
                    ' A zero EditRateGridRight makes the rate grid read-only and disables the range
                    ' operation button. Any other value allows both.
                    flxRate.Locked = True
                    btnRangeRateOperation.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                Else
                    flxRate.Locked = False
                    btnRangeRateOperation.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                End If
            End If
            ' Grid colors are reapplied after every branch, including configuration values that
            ' match none of them.
            ApplyGridColors()
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182960), ex.Message, "")
        Finally
            ' Runs even after the Exit Sub above, so the verification flag never stays True once
            ' this handler ends.
            AppState.IsContactVerified = False
            If AppState.ClientModuleId > 0 Then
                RefreshNetworkTimer()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets each ribbon button and checkbox tooltip title from its caption text, then overrides
    ''' selected titles with combinations of captions, group names and separator strings.
    ''' </summary>
    Private Sub BuildRibbonTooltipTitles()
        Try
            For Each ribbonTab As KryptonRibbonTab In ribbonFD.RibbonTabs
                For Each ribbonGroup As KryptonRibbonGroup In ribbonTab.Groups
                    ' The loop variable's declared type makes every group item be cast to
                    ' KryptonRibbonGroupContainer. An item of another type throws
                    ' InvalidCastException, and the Catch then skips every remaining title,
                    ' including the explicit ones below.
                    For Each groupContainer As KryptonRibbonGroupContainer In ribbonGroup.Items
                        ' Containers and items are matched by comparing their runtime type names
                        ' with table strings. Only the triple and lines container branches are
                        ' walked; other containers are left alone.
                        If groupContainer.GetType().ToString() = Resources2.StringTable.GetString2(182964) Then
                            For Each tripleItem As KryptonRibbonGroupItem In CType(groupContainer, KryptonRibbonGroupTriple).Items
                                If tripleItem.GetType().ToString() = Resources2.StringTable.GetString2(182968) Then
                                    ' The two caption lines are joined with no separator:
                                    ' TextLine1 "Late" and TextLine2 "Check Outs" give "LateCheck
                                    ' Outs".
                                    CType(tripleItem, KryptonRibbonGroupButton).ToolTipTitle = CType(tripleItem, KryptonRibbonGroupButton).TextLine1 & CType(tripleItem, KryptonRibbonGroupButton).TextLine2
                                ElseIf tripleItem.GetType().ToString() = Resources2.StringTable.GetString2(182972) Then
                                    CType(tripleItem, KryptonRibbonGroupCheckBox).ToolTipTitle = CType(tripleItem, KryptonRibbonGroupCheckBox).TextLine1 & CType(tripleItem, KryptonRibbonGroupCheckBox).TextLine2
                                End If
                            Next
                        ElseIf groupContainer.GetType().ToString() = Resources2.StringTable.GetString2(182976) Then
                            For Each linesItem As KryptonRibbonGroupItem In CType(groupContainer, KryptonRibbonGroupLines).Items
                                If linesItem.GetType().ToString() = Resources2.StringTable.GetString2(182980) Then
                                    CType(linesItem, KryptonRibbonGroupButton).ToolTipTitle = CType(linesItem, KryptonRibbonGroupButton).TextLine1 & CType(linesItem, KryptonRibbonGroupButton).TextLine2
                                ElseIf linesItem.GetType().ToString() = Resources2.StringTable.GetString2(182984) Then
                                    CType(linesItem, KryptonRibbonGroupCheckBox).ToolTipTitle = CType(linesItem, KryptonRibbonGroupCheckBox).TextLine1 & CType(linesItem, KryptonRibbonGroupCheckBox).TextLine2
                                End If
                            Next
                        End If
                    Next
                Next
            Next
            ' These assignments run after the loop, so they replace any title the loop set for the
            ' same buttons. Some combine a button caption with its group's caption through a
            ' separator string.
            btnEditDelReservation.ToolTipTitle = btnEditDelReservation.TextLine1 & Resources2.StringTable.GetString2(182988) & gGroupZReservation.TextLine1
            btnGuestLedger.ToolTipTitle = rGroupGuest.TextLine1 & Resources2.StringTable.GetString2(182992) & btnGuestLedger.TextLine1
            btnLateCheckOuts.ToolTipTitle = btnLateCheckOuts.TextLine1 & Resources2.StringTable.GetString2(182996) & btnLateCheckOuts.TextLine2
            btnBlockUnits.ToolTipTitle = btnBlockUnits.TextLine1 & Resources2.StringTable.GetString2(183000) & btnBlockUnits.TextLine2
            btnChangeUnitStatus.ToolTipTitle = btnChangeUnitStatus.TextLine1 & Resources2.StringTable.GetString2(183004) & btnChangeUnitStatus.TextLine2
            btnUnitComments.ToolTipTitle = rGroupUnit.TextLine1 & Resources2.StringTable.GetString2(183008) & btnUnitComments.TextLine1
            btnFindUnit.ToolTipTitle = btnFindUnit.TextLine1 & Resources2.StringTable.GetString2(183012) & rGroupUnit.TextLine1
            btnRefreshUnits.ToolTipTitle = btnRefreshUnits.TextLine1 & Resources2.StringTable.GetString2(183016) & rGroupUnit.TextLine1 & Resources2.StringTable.GetString2(183020)
            ' The guest message title starts with AppState.MessageTokenOne instead of a caption,
            ' so it follows that runtime value.
            btnGuestMessage.ToolTipTitle = AppState.MessageTokenOne & Resources2.StringTable.GetString2(183024) & btnGuestMessage.TextLine2
            btnBusinessSourceCategory.ToolTipTitle = rGroupBusinessSource.TextLine1 & Resources2.StringTable.GetString2(183028) & btnBusinessSourceCategory.TextLine1
            btnBusinessSourcePayment.ToolTipTitle = rGroupBusinessSource.TextLine1 & Resources2.StringTable.GetString2(183032) & btnBusinessSourcePayment.TextLine1
            btnReminder.ToolTipTitle = btnReminder.TextLine1 & Resources2.StringTable.GetString2(183036) & btnReminder.TextLine2
            btnWakeupCall.ToolTipTitle = btnWakeupCall.TextLine1 & Resources2.StringTable.GetString2(183040) & btnWakeupCall.TextLine2
            btnHouseKeepingSummaryReport.ToolTipTitle = btnHouseKeepingSummaryReport.TextLine1 & Resources2.StringTable.GetString2(183044) & btnHouseKeepingSummaryReport.TextLine2
            btnHouseKeepingUnitAssignment.ToolTipTitle = btnHouseKeepingUnitAssignment.TextLine1 & Resources2.StringTable.GetString2(183048) & btnHouseKeepingUnitAssignment.TextLine2
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(183052), ex.Message, "")
        End Try
    End Sub

    Private Sub OpenHelpLink(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnOnlineSupport.Click
        ' When AppSettings.ShowParameters is True the click does nothing. The same check guards
        ' the update and home page handlers below.
        If AppSettings.ShowParameters = True Then
            Exit Sub
        End If

        ' The mode is compared with table strings. Three of them open AppState.CompanyUrl and
        ' every other mode opens the second fixed address. The Or operators evaluate all three
        ' comparisons, not just the first true one.
        If AppState.CurrentMode = Resources2.StringTable.GetString2(183056) Then
            System.Diagnostics.Process.Start(Resources2.StringTable.GetString2(183060))
        ElseIf AppState.CurrentMode = Resources2.StringTable.GetString2(183064) Or AppState.CurrentMode = Resources2.StringTable.GetString2(183068) Or AppState.CurrentMode = Resources2.StringTable.GetString2(183072) Then
            System.Diagnostics.Process.Start(AppState.CompanyUrl)
        Else
            System.Diagnostics.Process.Start(Resources2.StringTable.GetString2(183076))
        End If
    End Sub

    Private Sub btnRaltaVioUpdates_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnRaltaVioUpdates.Click
        If AppSettings.ShowParameters = True Then
            Exit Sub
        End If

        ' Runs the update check with True; what the flag selects is decided inside
        ' AppState.CheckForUpdates.
        Call AppState.CheckForUpdates(True)
    End Sub

    Private Sub OpenHomePage(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnZALDETIAHomePagel.Click
        If AppSettings.ShowParameters = True Then
            Exit Sub
        End If

        ' Process.Start with a URL hands it to the system's default handler, and a bad or empty
        ' URL throws. This handler has no Try.
        System.Diagnostics.Process.Start(AppState.CompanyUrl)
    End Sub

    Private Sub btnAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnAbout.Click
        Try
            My.Forms.AboutForm.ShowDialog()
            My.Forms.AboutForm = Nothing
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(183080), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Cancelling the event stops the ribbon's own context menu from appearing.
    ''' </summary>
    Private Sub CancelContextMenu(ByVal sender As Object, ByVal e As ComponentFactory.Krypton.Toolkit.ContextMenuArgs) _
            Handles ribbonFD.ShowRibbonContextMenu
        e.Cancel = True
    End Sub

    Private Sub mnuCreditCardActivityReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuCreditCardActivityReport.Click
        Try
            My.Forms.GetCreditCardActivityReportForm().ShowDialog()
            My.Forms.SetCreditCardActivityReportForm(Nothing)
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(183084), ex.Message, "")
        End Try
    End Sub

    Private Sub btnMohelRabbi_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnMohelRabbi.Click
        Try
            My.Forms.GetMohelRabbiForm().ShowDialog()
            My.Forms.SetMohelRabbiForm(Nothing)
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(183088), ex.Message, "")
        End Try
    End Sub

    Private Sub btnMohelRabbiReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnMohelRabbiReport.Click

        ' No Try here, so an exception from this form reaches the event caller instead of
        ' AppState.HandleError.
        My.Forms.GetMohelRabbiReportForm().ShowDialog()
        My.Forms.SetMohelRabbiReportForm(Nothing)

    End Sub

    Private Sub mnuCashiersReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuCashiersReport.Click
        Try
            ' Shows the cashiers report through ShowCashiersReport(True) rather than ShowDialog,
            ' then clears the instance.
            My.Forms.GetShiftCashiersReportForm().ShowCashiersReport(True)
            My.Forms.SetShiftCashiersReportForm(Nothing)
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(183092), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same plugin-or-fallback flow as the guest reports, but with a different argument set.
    ''' </summary>
    Private Sub mnuGuestClassificationReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuGuestClassificationReport.Click
        Dim pluginType As System.Type
        Dim pluginInstance As Object
        Dim pluginPath As String = ""

        Dim pluginAssembly As System.Reflection.Assembly
        Dim entryMethod As System.Reflection.MethodInfo

        ' Seven arguments, including ClientModuleId and Email and excluding the message and
        ' application-name values, so the target method's parameters must follow this order.
        Dim pluginArgs() As Object = {AppState.DbConnection, AppState.ClientModuleId, AppState.PictureFolder, AppState.CurrentUser, AppState.ContactInfo, _
            AppState.CurrentModule, AppState.Email}
        Dim typeNamespace As String = Resources2.StringTable.GetString2(183096)
        Dim pluginFile As String = Resources2.StringTable.GetString2(183100)


        Try
            HandleReportClick(sender, e)
            pluginPath = AppState.ActivationCode & pluginFile
            If File.Exists(pluginPath) Then
                pluginAssembly = Assembly.LoadFile(pluginPath)
                pluginType = pluginAssembly.GetType(typeNamespace & Resources2.StringTable.GetString2(183104))
                pluginInstance = Activator.CreateInstance(pluginType)
                entryMethod = pluginType.GetMethod(Resources2.StringTable.GetString2(183108))
                Call entryMethod.Invoke(pluginInstance, pluginArgs)
            Else
                ' Unlike the two guest report handlers, this fallback branch has no Exit Sub,
                ' which changes nothing because the method ends right after.
                My.Forms.ClassificationReportForm.ShowDialog()
                My.Forms.ClassificationReportForm = Nothing
            End If
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(183112), ex.Message, "")
        End Try
    End Sub

    Private Sub mnuMonthlyTaxDetailReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuMonthlyTaxDetailReport.Click

        Dim report As ReportForm5

        Try
            ' A new ReportForm5 is created on each click, not a My.Forms default instance.
            ' ShowReport is called with 1.
            report = New ReportForm5
            report.ShowReport(1)

        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(183116), ex.Message, "")

        Finally
            ' Runs whether or not ShowReport threw, and only clears the local reference.
            report = Nothing
        End Try
    End Sub

    Private Sub lblTechnicalSupport_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles lblTechnicalSupport.Click
        ' Forwards to the button handler, so the label and the button act the same.
        btnTechnicalSupport_Click(sender, e)
    End Sub

    Private Sub mnuUnitsSoldReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuUnitsSoldReport.Click
        Try
            ' Opens the units-sold form without HandleReportClick and clears the instance once the
            ' dialog closes.
            My.Forms.GetUnitsSoldReportForm().ShowDialog()
            My.Forms.SetUnitsSoldReportForm(Nothing)
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(183120), ex.Message, "")
        End Try
    End Sub

End Class
