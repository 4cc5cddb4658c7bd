' Switches the form between its main views (unit layout, list, tape chart, flash, rate and booking
' control rule) according to AppState.ConfigValue102, and wires event handlers onto date pickers
' and grids passed in by callers. ApplyViewState first clears every view menu check and hides the
' trackbar. It then lets exactly one Select Case branch set panel visibility, docking, date
' ranges, trackbar text and context menu items for the chosen view. Finally it sends the view code
' and client module id to the database. UpdatePanelVisibility is a lighter pass that only swaps
' the two left panels. Both methods read shared AppState values, and the tape chart branch also
' toggles the form's _isLoaded flag.
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Class Level Variables"
    ' These can be references with Me.objName


#End Region

#Region "Methods"
    ''' <summary>
    ''' Each branch below only turns on what its view needs, because the lines before the Select
    ''' reset the menu checks, trackbar and status label border. If ConfigValue102 matches no Case,
    ''' every view menu stays unchecked and the database command still runs.
    ''' </summary>
    Private Sub ApplyViewState()
        Try
            ' With plain look-and-feel nothing is changed and no database command is sent, so
            ' controls keep whatever state they already had.
            If AppState.PlainLookAndFeel = True Then Exit Sub

            ' Status colours are applied for every view, before any view-specific layout.
            ApplyStatusColors()
            mnuUnitView.Checked = False
            mnuListView.Checked = False
            mnuTapeChartVIew.Checked = False
            mnuFlashVIew.Checked = False
            mnuRateView.Checked = False
            mnuBookingControlRuleView.Checked = False
            ' The trackbar and its label are hidden by default; only the tape chart, flash and
            ' booking control rule branches show them again.
            Me.zaldetiaTrackBar1.Visible = False
            Me.lblTrackBarValue.Visible = False

            ' The border is reset to none here; the branches that show the trackbar set it to an
            ' etched right edge so it separates the trackbar area.
            Me.lblBlankArea.BorderSides = ToolStripStatusLabelBorderSides.None

            Select Case AppState.ConfigValue102
                Case ELTETIX.Libraries.Enumerations.enUnitView.conUnitLayout
                    Me.tabFlashViewInventory.Visible = False
                    Me.tabFloor.Visible = False
                    Me.pnlLeft_TapeChart.Visible = False
                    Me.pnlLeft.Visible = True
                    Me.tabFloor.Visible = True
                    Me.tabFloor.Dock = DockStyle.Fill
                    Me.tabRateView.Visible = False
                    mnuRateView.Checked = False
                    Me.hgBookingControlRule.Visible = False
                    Me.btnUnitViewToolTip.Visible = True
                    ' The first floor page is hidden only when the client is cloud ready and that
                    ' page's Tag is -1; the list and tape chart branches show it again whenever
                    ' cloud ready.
                    If AppState.IsCloudReady And Me.tabFloor.Pages(0).Tag = -1 Then Me.tabFloor.Pages(0).Visible = False
                    ' The control is looked up in the selected page by a key equal to the page's
                    ' Tag text. If no control has that key, the indexer yields Nothing, the
                    ' Visible access throws, and the Catch reports it, skipping the database
                    ' command.
                    Me.tabFloor.SelectedPage.Controls(Me.tabFloor.SelectedPage.Tag.ToString).Visible = False
                    ' The second lookup key is a string table prefix followed by the same Tag
                    ' text, so both controls must exist on the selected page under those names.
                    Me.tabFloor.SelectedPage.Controls(Resources2.StringTable.GetString2(177424) & Me.tabFloor.SelectedPage.Tag.ToString).Visible = False
                    mnuUnitView.Checked = True
                    Me.kcmSeperator3.Visible = False
                    Me.kcmExportListView.Visible = False
                    Me.kcmExportTapChartView.Visible = False
                    Me.kcmEmailListView.Visible = False
                    Me.kcmEmailTapChartView.Visible = False

                Case ELTETIX.Libraries.Enumerations.enUnitView.conListView
                    Me.tabFlashViewInventory.Visible = False
                    Me.tabFloor.Visible = False
                    Me.pnlLeft_TapeChart.Visible = False
                    Me.pnlLeft.Visible = True
                    Me.tabFloor.Visible = True
                    Me.tabFloor.Dock = DockStyle.Fill
                    Me.tabRateView.Visible = False
                    mnuRateView.Checked = False
                    Me.hgBookingControlRule.Visible = False
                    Me.btnUnitViewToolTip.Visible = False
                    If AppState.IsCloudReady = True Then Me.tabFloor.Pages(0).Visible = True
                    Me.tabFloor.SelectedPage.Controls(Resources2.StringTable.GetString2(177428) & Me.tabFloor.SelectedPage.Tag.ToString).Visible = False
                    mnuListView.Checked = True

                    ' When parameters are shown, the list export entry and its separator are
                    ' hidden; otherwise both are offered.
                    If AppSettings.ShowParameters Then
                        Me.kcmSeperator3.Visible = False
                        Me.kcmExportListView.Visible = False
                    Else
                        Me.kcmSeperator3.Visible = True
                        Me.kcmExportListView.Visible = True

                    End If

                    Me.kcmEmailListView.Visible = AppState.IsProgressVisible

                    ' The separator stays visible if it already was, and otherwise follows
                    ' IsProgressVisible. For example, with ShowParameters and IsProgressVisible
                    ' both True, the separator is hidden just above but shown again here, because
                    ' the email entry below it is visible.
                    Me.kcmSeperator3.Visible = IIf(Me.kcmSeperator3.Visible = False, AppState.IsProgressVisible, True)

                    Me.kcmEmailTapChartView.Visible = False
                    Me.kcmExportTapChartView.Visible = False

                Case ELTETIX.Libraries.Enumerations.enUnitView.conTapeLayout
                    Me.tabFloor.Visible = False
                    Me.pnlLeft.Visible = False
                    Me.tabRateView.Visible = False
                    mnuRateView.Checked = False
                    Me.hgBookingControlRule.Visible = False
                    If AppState.IsCloudReady Then Me.tabFloor.Pages(0).Visible = True
                    Me.tabFloor.SelectedPage.Controls(Me.tabFloor.SelectedPage.Tag.ToString).Visible = False
                    Me.tabFlashViewInventory.Visible = False
                    Me.tabFloor.Dock = DockStyle.Fill
                    ' MinDate is set before MaxDate and Value. DateTimePicker throws if a bound
                    ' crosses the other or if Value falls outside the range, so ReferenceDate must
                    ' lie between LastClosedDate and LastBackupDate.
                    Me.dtpStay.MinDate = AppState.LastClosedDate
                    Me.dtpStay.MaxDate = AppState.LastBackupDate
                    ' _isLoaded is False while the value is assigned and True again afterwards, so
                    ' any code that reads it during the resulting ValueChanged sees the form as
                    ' not loaded.
                    Me._isLoaded = False
                    Me.dtpStay.Value = AppState.ReferenceDate
                    Me._isLoaded = True
                    Me.pnlLeft_TapeChart.Visible = True
                    Me.tabFloor.Visible = True
                    mnuTapeChartVIew.Checked = True
                    Me.kcmExportListView.Visible = False

                    If AppSettings.ShowParameters Then
                        Me.kcmSeperator3.Visible = False
                        Me.kcmExportTapChartView.Visible = False
                    Else
                        Me.kcmSeperator3.Visible = True
                        Me.kcmExportTapChartView.Visible = True
                    End If
                    Me.kcmEmailListView.Visible = False

                    Me.kcmSeperator3.Visible = IIf(Me.kcmSeperator3.Visible = False, AppState.IsProgressVisible, True)

                    Me.kcmEmailTapChartView.Visible = AppState.IsProgressVisible

                    Me.zaldetiaTrackBar1.Visible = True
                    Me.lblTrackBarValue.Visible = True
                    Me.lblBlankArea.BorderSides = ToolStripStatusLabelBorderSides.Right
                    Me.lblBlankArea.BorderStyle = Border3DStyle.Etched
                    ' The trackbar shows weeks, computed as visible day columns divided by 7 and
                    ' rounded by CInt to the nearest even integer on a tie. For example, 14
                    ' columns gives 2 and 10 columns gives 1.
                    Me.zaldetiaTrackBar1.Value = CInt((AppState.VisibleColumns / 7))
                    ' A value above 1 takes one suffix string and any other value, including 0,
                    ' takes the other, giving separate singular and plural labels.
                    If Me.zaldetiaTrackBar1.Value > 1 Then
                        Me.lblTrackBarValue.Text = CStr(Me.zaldetiaTrackBar1.Value) & Resources2.StringTable.GetString2(177432)
                    Else
                        Me.lblTrackBarValue.Text = CStr(Me.zaldetiaTrackBar1.Value) & Resources2.StringTable.GetString2(177436)
                    End If

                Case ELTETIX.Libraries.Enumerations.enUnitView.conFlashView
                    Me.tabFloor.Visible = False
                    Me.pnlLeft.Visible = False
                    Me.pnlLeft_TapeChart.Visible = False
                    Me.hgBookingControlRule.Visible = False
                    Me.tabRateView.Visible = False
                    mnuRateView.Checked = False

                    If AppState.IsCloudReady = True Then
                        Me.tabFloor.Pages(0).Visible = False
                    End If

                    Me.tabFlashViewInventory.Dock = DockStyle.Fill
                    Me.tabFlashViewInventory.Visible = True
                    Me.tabFlashViewInventory.Dock = DockStyle.Fill

                    ' Unlike the tape chart branch, _isLoaded is only set to True here and is not
                    ' cleared around the picker assignments below.
                    Me._isLoaded = True


                    ' The flash date can start no earlier than ReferenceDate. MinDate is assigned
                    ' before MaxDate, so setting it throws if the picker's current MaxDate is
                    ' earlier than ReferenceDate.
                    With dtpFlashUnitTypeInvDate
                        .MinDate = AppState.ReferenceDate
                        .Value = AppState.ReferenceDate
                        .MaxDate = AppState.LastBackupDate
                        .CalendarTodayDate = AppState.ReferenceDate
                    End With

                    mnuFlashVIew.Checked = True
                    Me.kcmSeperator3.Visible = False
                    Me.kcmExportListView.Visible = False
                    Me.kcmExportTapChartView.Visible = False
                    Me.kcmEmailListView.Visible = False
                    Me.kcmEmailTapChartView.Visible = False

                    Me.zaldetiaTrackBar1.Visible = True
                    Me.lblTrackBarValue.Visible = True
                    Me.lblBlankArea.BorderSides = ToolStripStatusLabelBorderSides.Right
                    Me.lblBlankArea.BorderStyle = Border3DStyle.Etched
                    Me.zaldetiaTrackBar1.Value = CInt((AppState.VisibleColumns / 7))

                    If Me.zaldetiaTrackBar1.Value > 1 Then
                        Me.lblTrackBarValue.Text = CStr(Me.zaldetiaTrackBar1.Value) & Resources2.StringTable.GetString2(177440)
                    Else
                        Me.lblTrackBarValue.Text = CStr(Me.zaldetiaTrackBar1.Value) & Resources2.StringTable.GetString2(177444)
                    End If


                    ' The availability summary tab appears only when the right flag is exactly
                    ' Yes.
                    If AppState.ViewAvailabilitySummaryRight = SystemParamFlag.Yes Then
                        Me.tbpAvailabilitySummary.Visible = True
                    Else
                        Me.tbpAvailabilitySummary.Visible = False
                    End If
                    ' Both email buttons follow IsProgressVisible together.
                    If AppState.IsProgressVisible = True Then
                        Me.btnEmailMeUnitTypeInventory.Visible = True
                        Me.btnEmailMeAvailabilitySummary.Visible = True
                    Else
                        Me.btnEmailMeUnitTypeInventory.Visible = False
                        Me.btnEmailMeAvailabilitySummary.Visible = False
                    End If
                Case ELTETIX.Libraries.Enumerations.enUnitView.conRateView
                    Me.tabFloor.Visible = False
                    Me.pnlLeft.Visible = False
                    Me.pnlLeft_TapeChart.Visible = False
                    Me.tabFlashViewInventory.Visible = False
                    Me.hgBookingControlRule.Visible = False
                    With dtpFlashRateFromDate
                        .Value = AppState.ReferenceDate
                        .Format = DateTimePickerFormat.Custom
                        .CustomFormat = AppState.DateFormat
                        .CalendarTodayDate = AppState.ReferenceDate
                        ' The latest selectable start date is 20 days before LastBackupDate.
                        .MaxDate = AppState.LastBackupDate.AddDays(-20)
                    End With
                    Me.tabRateView.Visible = True
                    mnuRateView.Checked = True
                    If AppState.IsCloudReady = True Then
                        Me.tabFloor.Pages(0).Visible = False
                    End If
                    Me.tabRateView.Dock = DockStyle.Fill

                    Me.kcmSeperator3.Visible = False
                    Me.kcmExportListView.Visible = False
                    Me.kcmExportTapChartView.Visible = False
                    Me.kcmEmailListView.Visible = False
                    Me.kcmEmailTapChartView.Visible = False

                Case ELTETIX.Libraries.Enumerations.enUnitView.conBookingControlRule

                    'Setting the min date and max date + original date changed BCR To Date
                    'Based on from date and config amount of days Per View
                    Me.dtpBCRFromDate.MinDate = AppState.LastClosedDate
                    ' The from date runs from LastClosedDate to LastBackupDate minus
                    ' DefaultViewMode days, so a full window of DefaultViewMode days always fits
                    ' before LastBackupDate.
                    Me.dtpBCRFromDate.Value = AppState.ReferenceDate
                    Me.dtpBCRFromDate.MaxDate = AppState.LastBackupDate.AddDays(AppState.DefaultViewMode * -1)
                    Me.dtpBCRToDate.MinDate = AppState.LastClosedDate.AddDays(AppState.DefaultViewMode).AddDays(-1)
                    ' The to date is the last day of an inclusive window of DefaultViewMode days.
                    ' For example, with DefaultViewMode 14 and the reference date on day 1, the to
                    ' date is day 1 + 14 - 1 = day 14.
                    Me.dtpBCRToDate.Value = AppState.ReferenceDate.AddDays(AppState.DefaultViewMode).AddDays(-1)

                    Me.zaldetiaTrackBar1.Visible = True
                    Me.lblTrackBarValue.Visible = True
                    Me.lblBlankArea.BorderSides = ToolStripStatusLabelBorderSides.Right
                    Me.lblBlankArea.BorderStyle = Border3DStyle.Etched
                    ' Here the trackbar is derived from DefaultViewMode rather than
                    ' VisibleColumns; for example, 14 days gives 2.
                    Me.zaldetiaTrackBar1.Value = CInt((AppState.DefaultViewMode / 7))

                    If Me.zaldetiaTrackBar1.Value > 1 Then
                        Me.lblTrackBarValue.Text = CStr(Me.zaldetiaTrackBar1.Value) & Resources2.StringTable.GetString2(177448)
                    Else
                        Me.lblTrackBarValue.Text = CStr(Me.zaldetiaTrackBar1.Value) & Resources2.StringTable.GetString2(177452)
                    End If

                    ' The to date's maximum is set only after its value, and the picker is
                    ' disabled, so the user can only move the window through the from date.
                    Me.dtpBCRToDate.MaxDate = AppState.LastBackupDate
                    Me.dtpBCRToDate.Enabled = False
                    Me.tabFloor.Visible = False
                    Me.pnlLeft.Visible = False
                    Me.pnlLeft_TapeChart.Visible = False
                    Me.tabFlashViewInventory.Visible = False
                    Me.tabRateView.Visible = False
                    mnuBookingControlRuleView.Checked = True
                    Me.hgBookingControlRule.Visible = True
                    ' Tabs are found by page name. Each tab is hidden only when its flag equals
                    ' No, and any other flag value shows it.
                    Me.tabBookingControlRule.Pages(Me.tbpCloseTOArrival.Name).Visible = IIf(AppState.ViewCloseToArrivalRuleRight = SystemParamFlag.No, False, True)
                    Me.tabBookingControlRule.Pages(Me.tbpCloseToDeparture.Name).Visible = IIf(AppState.ViewCloseToDepartureRuleRight = SystemParamFlag.No, False, True)
                    Me.tabBookingControlRule.Pages(Me.tbpSoldOut.Name).Visible = IIf(AppState.ViewSoldOutRuleRight = SystemParamFlag.No, False, True)
                    Me.tabBookingControlRule.Pages(Me.tbpMinimumNights.Name).Visible = IIf(AppState.ViewMinimumNightsRuleRight = SystemParamFlag.No, False, True)
                    Me.tabBookingControlRule.Pages(Me.tbpMaximumNights.Name).Visible = IIf(AppState.PageCount = SystemParamFlag.No, False, True)
                    Me.tabBookingControlRule.Pages(Me.tbpExactNights.Name).Visible = IIf(AppState.ViewExactNightsRuleRight = SystemParamFlag.No, False, True)
                    Me.tabBookingControlRule.Pages(Me.tbpMinimumNightsStayThrough.Name).Visible = IIf(AppState.ViewMinimumNightsStayThroughRuleRight = SystemParamFlag.No, False, True)
                    Me.tabBookingControlRule.Pages(Me.tbpMaximumNightsStayThrough.Name).Visible = IIf(AppState.ViewMaximumNightsStayThroughRuleRight = SystemParamFlag.No, False, True)
                    Me.hgBookingControlRule.Dock = DockStyle.Fill

                    Me.kcmSeperator3.Visible = False
                    Me.kcmExportListView.Visible = False
                    Me.kcmExportTapChartView.Visible = False
                    Me.kcmEmailListView.Visible = False
                    Me.kcmEmailTapChartView.Visible = False

            End Select

            ' The command text is built from three fixed string table fragments interleaved with
            ' the numeric view code and ClientModuleId, then run through DatabaseModule. It is
            ' reached only if no earlier step threw.
            Dim message As String = ""
            Dim parts As String() = New String(4) {}
            parts(0) = Resources2.StringTable.GetString2(177456)
            parts(1) = CStr(AppState.ConfigValue102)
            parts(2) = Resources2.StringTable.GetString2(177460)
            parts(3) = CStr(AppState.ClientModuleId)
            parts(4) = Resources2.StringTable.GetString2(177464)
            message = String.Concat(parts)

            DatabaseModule.ExecuteCommand(message)
        Catch ex As Exception
            ' The exception is reported and not rethrown, so a failure can leave the view partly
            ' applied and the database command unsent.
            AppState.HandleError(Me._errorPrefix & Resources2.StringTable.GetString2(177468), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Only the two left panels are toggled. The tape layout shows pnlLeft_TapeChart, and every
    ''' other view value shows pnlLeft, including the flash, rate and booking control rule views
    ''' that ApplyViewState leaves with both panels hidden.
    ''' </summary>
    Private Sub UpdatePanelVisibility()
        Try
            If AppState.ConfigValue102 <> ELTETIX.Libraries.Enumerations.enUnitView.conTapeLayout Then
                Me.pnlLeft.Visible = True
                Me.pnlLeft_TapeChart.Visible = False
            Else
                Me.pnlLeft_TapeChart.Visible = True
                Me.pnlLeft.Visible = False
            End If

        Catch ex As Exception
            AppState.HandleError(Me._errorPrefix & Resources2.StringTable.GetString2(177472), ex.Message, "")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Each call adds another subscription, so hooking the same picker twice makes RefreshRates run
    ''' twice per value change.
    ''' </summary>
    Public Sub HookValueChanged(ByVal picker As System.Windows.Forms.DateTimePicker)
        Try
            AddHandler picker.ValueChanged, AddressOf RefreshRates
        Catch ex As Exception
            AppState.HandleError(Me._errorPrefix & Resources2.StringTable.GetString2(177476), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Routes mouse, keyboard, click, double click, owner drawing and row or column changes of the
    ''' given grid to this form's handlers. As with the picker hook, repeated calls on one grid add
    ''' duplicate handlers.
    ''' </summary>
    Public Sub HookGridEvents(ByVal grid As FlexCell.Grid)
        Try
            AddHandler grid.MouseMove, AddressOf ShowCellTooltip
            AddHandler grid.MouseDown, AddressOf ConfigureContextMenu
            AddHandler grid.KeyDown, AddressOf OnGridKeyDown
            AddHandler grid.DoubleClick, AddressOf ValidateAndCommitCell
            AddHandler grid.Click, AddressOf RefreshCellDetails
            AddHandler grid.OwnerDrawCell, AddressOf PaintCell
            AddHandler grid.RowColChange, AddressOf HandleRowColChange
        Catch ex As Exception

            ' An error part-way through leaves the handlers added before it attached, since
            ' AddHandler calls are not undone.
            AppState.HandleError(Me._errorPrefix & Resources2.StringTable.GetString2(177480), ex.Message, "")
        End Try
    End Sub


End Class
