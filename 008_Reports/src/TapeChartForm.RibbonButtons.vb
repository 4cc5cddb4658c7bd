' Ribbon and menu click handlers for the tape chart form. Most of them first call
' HandleReportClick, then open a child form through its My.Forms default instance and set that
' instance to Nothing afterwards, which disposes it so the next click builds a fresh form.
' AppState.ConfigValue102 acts as the shared view-mode selector: the tape chart button sets it to
' 3, and RefreshByViewMode and several handlers read it to decide which grid or view to reload
' once a dialog closes. Every handler with a Try block sends its failures to AppState.HandleError,
' tagged with _errorPrefix and a handler-specific string.
Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Window Event Procedures"

    ''' <summary>
    ''' Switches to tape chart view by disabling only its own view button, setting the view mode to
    ''' 3 and reloading the floor grid, rates, view state and status counts in that order. It is
    ''' also the only way back from the other views that leaves mode 3 in place.
    ''' </summary>
    Public Sub btnTapeChartView_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTapeChartView.Click, mnuTapeChartVIew.Click

        Try

            btnUnitView.Enabled = True
            btnListView.Enabled = True
            btnTapeChartView.Enabled = False
            btnFlashView.Enabled = True
            btnRateView.Enabled = True
            btnBookingControlRule.Enabled = True
            AppState.ConfigValue102 = 3
            ' _isLoaded is cleared while the stay date picker is reset to ReferenceDate, so any
            ' handler that checks _isLoaded sees False and skips its own reload. The full reload
            ' follows right after.
            _isLoaded = False
            dtpStay.Value = AppState.ReferenceDate
            _isLoaded = True
            ' Clearing the unit type search means the grid is rebuilt unfiltered.
            AppState.SearchUnitType = ""
            tabFloor.Visible = False

            RefreshFloorGrid(0)
            LoadFloorGrid()
            RefreshRates(sender, e)
            ApplyViewState()
            LoadFloorStatusCounts()

            ' A positive number in btnTapChartViewUnit.Tag means a unit was picked earlier. Its
            ' tag is written into a property of sender, named by a string table entry, and the
            ' unit item click is then replayed so the chart reopens on that unit. A tag that is
            ' empty or non-numeric gives Val 0 and skips this step.
            If Val(btnTapChartViewUnit.Tag) > 0 Then
                CallByName(sender, Resources2.StringTable.GetString2(182596), CallType.Let, btnTapChartViewUnit.Tag)
                HandleUnitItemClick(sender, e)
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182600), ex.Message, "")
        End Try


    End Sub

    ''' <summary>
    ''' Opens the walk-in wizard only if one of two count queries returns more than zero. The first
    ''' query is keyed on the business date text and the second on the formatted ReferenceDate. If
    ''' neither matches, a localized warning is shown instead.
    ''' </summary>
    Private Sub btnWizardWalkIn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnWizardWalkIn.Click
        Dim strMessage As String = ""

        Try

            HandleReportClick(sender, e)

            If DatabaseModule.QueryInt(Resources2.StringTable.GetString2(182604), Resources2.StringTable.GetString2(182608) & CStr(1) & Resources2.StringTable.GetString2(182612) & CStr(5) & Resources2.StringTable.GetString2(182616) & CStr(4) & Resources2.StringTable.GetString2(182620) & AppState.BusinessDateText & Resources2.StringTable.GetString2(182624)) > 0 Then
                ' Exit Sub stops the second query from running, so a first match opens the wizard
                ' only once.
                My.Forms.fmWalkInWizard.ShowDialog()
                My.Forms.fmWalkInWizard = Nothing
                Exit Sub
            End If

            If DatabaseModule.QueryInt(Resources2.StringTable.GetString2(182628), Resources2.StringTable.GetString2(182632) & CStr(1) & Resources2.StringTable.GetString2(182636) & CStr(5) & Resources2.StringTable.GetString2(182640) & CStr(4) & Resources2.StringTable.GetString2(182644) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & Resources2.StringTable.GetString2(182648)) > 0 Then
                My.Forms.fmWalkInWizard.ShowDialog()
                My.Forms.fmWalkInWizard = Nothing
            Else
                ' Message 1067 has a placeholder that is replaced with the lowercased application
                ' name before it is shown.
                strMessage = Localizer.GetMessage(1067, Resources2.StringTable.GetString2(182652))
                strMessage = Replace(strMessage, Resources2.StringTable.GetString2(182656), LCase(AppState.AppName))
                zaldetiaMsgBox.Show(strMessage, AppState.AppTitle, MessageBoxIcon.Warning)
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182660), ex.Message, "")
        End Try

    End Sub

    Friend Sub btnWizardGroup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnWizardGroup.Click

        Try

            HandleReportClick(sender, e)

            ' StartWizard runs the group wizard itself, so this handler has no ShowDialog call.
            ' The instance is still released afterwards.
            My.Forms.fmGroupWizard.StartWizard()
            My.Forms.fmGroupWizard = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182664), ex.Message, "")
        End Try

    End Sub

    Private Sub btnReservation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReservation.Click

        Try
            HandleReportClick(sender, e)

            ' Writes an array holding a single Nothing into a property of sender named by a string
            ' table entry. ApplyFloorSelection then runs with that cleared value.
            CallByName(sender, Resources2.StringTable.GetString2(182668), CallType.Let, New Object() {Nothing})
            ApplyFloorSelection(sender, e)

            ' Pending updates are applied only in tape chart mode (3) and mode 4. Other views skip
            ' them.
            If AppState.ConfigValue102 = 3 Or AppState.ConfigValue102 = 4 Then
                ApplyPendingUpdates()
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182672), ex.Message, "")
        End Try


    End Sub

    Private Sub btnEditDelReservation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEditDelReservation.Click

        Try
            HandleReportClick(sender, e)

            My.Forms.ReservationSearchForm.ShowDialog()
            My.Forms.ReservationSearchForm = Nothing

            ' With a CRS licence, the count for ReferenceDate is recomputed after the search
            ' dialog closes, because the dialog may have changed bookings. The count is shown on
            ' btnUnPostingBooking, followed by a trailing space.
            If AppState.IsCrsLicensed Then

                _minZoomStep = _chartRenderer.CalculateTotal(AppState.ReferenceDate)

                btnUnPostingBooking.Text = Resources2.StringTable.GetString2(182676) & CStr(_minZoomStep) & " "

            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182680), ex.Message, Resources2.StringTable.GetString2(182684) & CStr(Erl()))
        End Try
    End Sub

    Public Sub btnGroupOpearation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGroupOpearation.Click

        Try
            HandleReportClick(sender, e)

            My.Forms.GroupBookingForm.ShowDialog()
            My.Forms.GroupBookingForm = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182688), ex.Message, "")
        End Try

    End Sub

    Private Sub btnGroupDataBase_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGroupDataBase.Click

        Try
            HandleReportClick(sender, e)

            ' This form is never released to Nothing here. A click while it is visible brings it
            ' to the front instead of opening a second modal dialog.
            If My.Forms.GroupListForm.Visible Then
                My.Forms.GroupListForm.BringToFront()
            Else
                My.Forms.GroupListForm.ShowDialog()
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182692), ex.Message, "")
        End Try

    End Sub

    Private Sub btnGroupTransaction_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGroupTransaction.Click

        Try
            HandleReportClick(sender, e)

            My.Forms.GroupAssignForm.ShowDialog()
            My.Forms.GroupAssignForm = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182696), ex.Message, "")
        End Try

    End Sub

    Private Sub btnGuestLedger_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGuestLedger.Click

        Try
            HandleReportClick(sender, e)

            My.Forms.GuestLedgerForm.ShowDialog()
            My.Forms.GuestLedgerForm = Nothing
            ' The ledger can change occupancy or charges, so the current view is reloaded through
            ' the same mode switch as the refresh button.
            RefreshByViewMode(sender, e)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182700), ex.Message, "")
        End Try

    End Sub

    Private Sub btnLateCheckOuts_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLateCheckOuts.Click

        Try
            HandleReportClick(sender, e)

            My.Forms.fmLateCheckouts.ShowDialog()
            My.Forms.fmLateCheckouts = Nothing
            RefreshByViewMode(sender, e)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182704), ex.Message, "")
        End Try

    End Sub

    Private Sub btnBlockUnits_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBlockUnits.Click

        Try
            HandleReportClick(sender, e)

            My.Forms.UnitBlockForm.ShowDialog()
            My.Forms.UnitBlockForm = Nothing

            ' After blocking units, mode 3 reloads rates and status counts, while modes 1 and 2
            ' reload the floor view. Modes 4 to 6 get no refresh here.
            If AppState.ConfigValue102 = 3 Then
                RefreshRates(sender, e)
                LoadFloorStatusCounts()

            ElseIf AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2 Then
                RefreshFloorView()

            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182708), ex.Message, "")
        End Try

    End Sub

    Private Sub btnUnitComments_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUnitComments.Click

        Try
            HandleReportClick(sender, e)

            My.Forms.UnitDetailsForm.ShowDialog()
            My.Forms.UnitDetailsForm = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182712), ex.Message, "")
        End Try

    End Sub

    Private Sub btnFindUnit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFindUnit.Click

        Try
            HandleReportClick(sender, e)

            My.Forms.ResidentSearchForm.ShowDialog()
            My.Forms.ResidentSearchForm = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182716), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Central refresh used by the refresh button and by several handlers after a dialog closes. It
    ''' dispatches on the view mode: 1 loads floor units, 2 refreshes the floor view, 3 rebuilds the
    ''' tape chart grid and rates, 4 re-runs the flash date change, 5 replays the rate view click,
    ''' and 6 refreshes the rule grid. Any other value reloads nothing but still clears the link
    ''' text.
    ''' </summary>
    Friend Sub RefreshByViewMode(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefreshUnits.Click

        Try
            HandleReportClick(sender, e)

            ' The button is disabled during the reload so it cannot start a second one. It is
            ' re-enabled on both the normal path and the error path.
            btnRefreshUnits.Enabled = False

            If AppState.ConfigValue102 = 1 Then
                LoadFloorUnits()

            ElseIf AppState.ConfigValue102 = 3 Then
                RefreshFloorGrid(0)
                LoadFloorGrid()
                RefreshRates(sender, e)

            ElseIf AppState.ConfigValue102 = 4 Then
                OnFlashDateChanged(sender, e)

            ElseIf AppState.ConfigValue102 = 2 Then
                RefreshFloorView()

            ElseIf AppState.ConfigValue102 = 5 Then
                RateViewButtonClick(sender, e)

            ElseIf AppState.ConfigValue102 = 6 Then
                RefreshRuleGrid(sender, e)

            End If

            lnkOpenUnitData.Text = ""

            btnRefreshUnits.Enabled = True

        Catch ex As Exception
            btnRefreshUnits.Enabled = True
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182720), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Starts a new business day unless the clock says the previous night has not yet ended. The
    ''' block applies only when today is exactly one day after ReferenceDate and the current time of
    ''' day is earlier than the time of day in AppState.EndTime. Example: ReferenceDate is D and it
    ''' is now D+1 before EndTime's hour, so the new day is refused. At D+2, or still on D, the
    ''' check does not apply and the new day is allowed.
    ''' </summary>
    Private Sub ValidateDateAndRefresh(ByVal sender As Object, ByVal e As EventArgs) Handles btnNewDay.Click

        Dim blnAllowNewDay As Boolean

        Try
            HandleReportClick(sender, e)
            blnAllowNewDay = True

            ' When ShowParameters is set, the comparison uses the clock after
            ' AppState.ApplyTimeOffset rather than the raw system time.
            If AppSettings.ShowParameters Then
                Dim dteTime As Date = Date.Now
                dteTime = AppState.ApplyTimeOffset(dteTime)

                If dteTime.Date = AppState.ReferenceDate.AddDays(1) Then
                    ' Check over night time
                    If TimeValue(dteTime.ToString.Substring(dteTime.ToString.IndexOf(Resources2.StringTable.GetString2(182724)) + 1)) < TimeValue(AppState.EndTime.ToString.Substring(AppState.EndTime.ToString.IndexOf(Resources2.StringTable.GetString2(182728)) + 1)) Then
                        blnAllowNewDay = False
                    End If

                End If


            Else
                If Now.Date = AppState.ReferenceDate.AddDays(1) Then
                    ' Check over night time
                    If TimeValue(Now.ToString.Substring(Now.ToString.IndexOf(Resources2.StringTable.GetString2(182732)) + 1)) < TimeValue(AppState.EndTime.ToString.Substring(AppState.EndTime.ToString.IndexOf(Resources2.StringTable.GetString2(182736)) + 1)) Then
                        blnAllowNewDay = False
                    End If
                End If

            End If

            If blnAllowNewDay = True Then

                ' When the new-day dialog moved the date, only the day tree and the two plan combo
                ' boxes are rebound, for the new ReferenceDate. Otherwise the whole view is
                ' refreshed by mode.
                If My.Forms.GuestLedgerForm2.ShowLedgerDialog() Then
                    _chartRenderer.LoadCategoryTree(trDisplayDays, IconTreeView)

                    _availabilityLoader.BindComboBox(cboRatePlanType, DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    _availabilityLoader.BindComboBox(cboMicroPlanType, DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                Else
                    RefreshByViewMode(sender, e)
                End If

            Else
                ' On refusal the stop message embeds the time-of-day part of EndTime, cut out the
                ' same way as in the checks above.
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(182740) & AppState.EndTime.ToString.Substring(AppState.EndTime.ToString.IndexOf(Resources2.StringTable.GetString2(182744)) + 1) & Resources2.StringTable.GetString2(182748), _
                                AppState.AppTitle, MessageBoxIcon.Stop)

            End If

            ' This releases the default GuestLedgerForm2 instance that was created by the
            ' new-day dialog above.
            My.Forms.GuestLedgerForm2 = Nothing
            ' The tooltip is rewritten with ReferenceDate on every click, whether or not the day
            ' changed.
            btnGoMaxDate.ToolTipText = Resources2.StringTable.GetString2(182752) & Format(AppState.ReferenceDate, Resources2.StringTable.GetString2(182756))

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182760), ex.Message, "")
        End Try

    End Sub

    Private Sub mnuBackUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuBackUp.Click

        Try
            HandleReportClick(sender, e)

            My.Forms.BackupForm.ShowDialog()
            My.Forms.BackupForm = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182764), ex.Message, "")
        End Try

    End Sub

    Private Sub btnGuestCategory_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGuestCategory.Click

        Try
            HandleReportClick(sender, e)

            My.Forms.GuestCategoryForm.ShowDialog()
            My.Forms.GuestCategoryForm = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182768), ex.Message, "")
        End Try

    End Sub

    Private Sub btnAdvanceGuestSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdvanceGuestSearch.Click

        Try
            HandleReportClick(sender, e)

            My.Forms.fmAdvGuestSearch.ShowDialog()
            My.Forms.fmAdvGuestSearch = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182772), ex.Message, "")
        End Try

    End Sub

    Private Sub btnContacMaster_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnContacMaster.Click

        Try
            HandleReportClick(sender, e)

            ' The contact search opens only if the query returns rows. Otherwise warning 1068 is
            ' shown and no form is created.
            If Not DatabaseModule.QueryHasRows(Resources2.StringTable.GetString2(182776)) Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(1068, Resources2.StringTable.GetString2(182780)), AppState.AppTitle, MessageBoxIcon.Warning)
            Else
                My.Forms.ContactSearchForm.ShowDialog()
                My.Forms.ContactSearchForm = Nothing
            End If


        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182784), ex.Message, "")
        End Try

    End Sub

    Private Sub btnContactCategory_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnContactCategory.Click

        Try
            HandleReportClick(sender, e)

            ' Handled like the group list: not released, and brought to the front if already
            ' visible.
            If My.Forms.fmContactCategory.Visible Then
                My.Forms.fmContactCategory.BringToFront()
            Else
                My.Forms.fmContactCategory.ShowDialog()
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182788), ex.Message, "")
        End Try

    End Sub

    Private Sub btnLostAndFound_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLostAndFound.Click

        Try
            HandleReportClick(sender, e)

            ' AddItem drives the lost-and-found form directly instead of ShowDialog. The instance
            ' is released once it returns.
            My.Forms.fmLostAndFound.AddItem()
            My.Forms.fmLostAndFound = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182792), ex.Message, "")
        End Try

    End Sub

    Private Sub btnGuestMessage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGuestMessage.Click

        Try
            HandleReportClick(sender, e)

            My.Forms.MessageBookForm.ShowDialog()
            My.Forms.MessageBookForm = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182796), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' No Try block here, so errors from the payment form or the refresh are not passed to
    ''' AppState.HandleError. The view is reloaded after the dialog closes.
    ''' </summary>
    Private Sub btnUndoTransaction_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUndoTransaction.Click

        HandleReportClick(sender, e)

        My.Forms.GuestPaymentForm.ShowDialog()
        My.Forms.GuestPaymentForm = Nothing

        RefreshByViewMode(sender, e)

    End Sub

    Private Sub btnRedoTransaction_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRedoTransaction.Click

        HandleReportClick(sender, e)

        ' Same flow as the payment handler: show the receipt list, release it, then reload the
        ' current view.
        My.Forms.ReceiptListForm.ShowDialog()
        My.Forms.ReceiptListForm = Nothing

        RefreshByViewMode(sender, e)

    End Sub

    ''' <summary>
    ''' The SetViewMode methods differ only in the period number passed to
    ''' fmFrontEnd.SearchByPeriod, which ranges from 0 to 4, and in their error string.
    ''' </summary>
    Private Sub SetViewMode2(ByVal sender As Object, ByVal e As EventArgs)

        Try
            HandleReportClick(sender, e)

            My.Forms.fmFrontEnd.SearchByPeriod(2)
            My.Forms.fmFrontEnd = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182800), ex.Message, "")
        End Try

    End Sub

    Private Sub btnAccountReceivable_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAccountReceivable.Click

        Dim strProgramName As String
        Try
            HandleReportClick(sender, e)

            ' The string held in strProgramName is passed to QueryHasRows. The receivables form
            ' opens only if the query returns rows, otherwise warning 1069 is shown.
            strProgramName = Resources2.StringTable.GetString2(182804)

            If Not DatabaseModule.QueryHasRows(strProgramName) Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(1069, Resources2.StringTable.GetString2(182808)), AppState.AppTitle, MessageBoxIcon.Warning)
            Else
                My.Forms.fmIAccountRec.ShowDialog()
                My.Forms.fmIAccountRec = Nothing
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182812), ex.Message, "")
        End Try

    End Sub

    Private Sub SetViewMode3(ByVal sender As Object, ByVal e As EventArgs)

        Try
            HandleReportClick(sender, e)

            My.Forms.fmFrontEnd.SearchByPeriod(3)
            My.Forms.fmFrontEnd = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182816), ex.Message, "")
        End Try

    End Sub

    Private Sub SetViewMode4(ByVal sender As Object, ByVal e As EventArgs)

        Try
            ' Unlike its siblings, this one skips HandleReportClick before the search runs.
            My.Forms.fmFrontEnd.SearchByPeriod(4)
            My.Forms.fmFrontEnd = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182820), ex.Message, "")
        End Try

    End Sub

    Private Sub SetViewMode1(ByVal sender As Object, ByVal e As EventArgs)

        Try
            HandleReportClick(sender, e)

            My.Forms.fmFrontEnd.SearchByPeriod(1)
            My.Forms.fmFrontEnd = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182824), ex.Message, "")
        End Try

    End Sub

    Private Sub SetViewMode0(ByVal sender As Object, ByVal e As EventArgs)

        Try
            HandleReportClick(sender, e)

            My.Forms.fmFrontEnd.SearchByPeriod(0)
            My.Forms.fmFrontEnd = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182828), ex.Message, "")
        End Try

    End Sub

    Private Sub btnHouseKeepingReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHouseKeepingReport.Click

        Try
            HandleReportClick(sender, e)

            My.Forms.HouseKeepingSummaryForm.ShowDialog()
            My.Forms.HouseKeepingSummaryForm = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182832), ex.Message, "")
        End Try


    End Sub

    Private Sub btnHouseKeepingTask_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHouseKeepingTask.Click

        Try
            HandleReportClick(sender, e)

            My.Forms.HouseKeepingTaskForm.ShowDialog()
            My.Forms.HouseKeepingTaskForm = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182836), ex.Message, "")
        End Try


    End Sub

    Private Sub btnHouseKeepingGroup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHouseKeepingGroup.Click

        Try
            HandleReportClick(sender, e)

            My.Forms.HouseKeepingGroupForm.ShowDialog()
            My.Forms.HouseKeepingGroupForm = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182840), ex.Message, "")
        End Try

    End Sub

    Private Sub btnUnitTurnDownReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUnitTurnDownReport.Click

        Try
            HandleReportClick(sender, e)

            My.Forms.fmSegmentRep.ShowDialog()
            My.Forms.fmSegmentRep = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182844), ex.Message, "")
        End Try

    End Sub

    Private Sub btnSpecialRequestReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSpecialRequestReport.Click

        Try
            HandleReportClick(sender, e)

            My.Forms.fmSpecialRequestReport.ShowDialog()
            My.Forms.fmSpecialRequestReport = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182848), ex.Message, "")
        End Try

    End Sub

    Private Sub btnDailyReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDailyReport.Click

        Try
            HandleReportClick(sender, e)

            ' The daily report is run for AppState.LastBusinessDate, not ReferenceDate, with both
            ' flags False.
            My.Forms.DailyReportForm.ShowReport(False, AppState.LastBusinessDate, False)
            My.Forms.DailyReportForm = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182852), ex.Message, "")
        End Try

    End Sub

    Private Sub btnUnitPlanTypeReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUnitPlanTypeReport.Click

        Try
            HandleReportClick(sender, e)

            ' Report handlers such as this one only open the report form and release it. Nothing
            ' in the tape chart is refreshed afterwards.
            My.Forms.fmUnitPlanTypeReport.ShowDialog()
            My.Forms.fmUnitPlanTypeReport = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(182856), ex.Message, "")
        End Try

    End Sub

#End Region


End Class
