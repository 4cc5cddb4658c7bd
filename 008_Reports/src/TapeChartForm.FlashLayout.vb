' Partial code for the tape chart form covering the flash view, the display-days tree and the
' setup of the flash grids and docking layout. The check-out link checks lock, booking status and
' the active cell. It then allocates the active row's booking and refreshes rates, billing and
' floor counts. The days tree works in three steps: MouseDown hides the context-menu items,
' NodeMouseClick shows the items that fit the node and sets _isTreeLoaded and _isTreeExpanded, and
' AfterSelect reads those flags to either restore _rootNode or move LastBusinessDate and redraw
' the views. InitializeFlashLayout loads the charge rates before colouring the labels and
' registers the workspace before adding dock pages.
Imports ZALDETIA.Data
Imports ZALDETIA.BusinessLogic
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ELTETIX.Libraries

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Control Event"
    ''' <summary>
    ''' Runs the allocation for the active grid row when the check-out link is clicked. Each guard
    ''' shows a catalogue message and returns before any data changes. _isProcessing is set at entry
    ''' and cleared only on the status 2 or 3 path, so the earlier exits leave it set.
    ''' </summary>
    Private Sub SaveFlashChanges(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCheckOut.LinkClicked
        Dim strDisplayMessage As String = ""
        Dim strAlloutcome As String = ""
        Try
            _isProcessing = True
            IsRefreshNeeded = True
            If btnLock.Checked = CheckState.Checked Then
                ' The lock message is built from three catalogue entries joined by string-table
                ' separators, and then the **lock** token is swapped for the lower-cased
                ' AppState.MessageTokenOne.
                strDisplayMessage = MessageCatalog.GetMessage(1019, Resources2.StringTable.GetString2(179784)) & Resources2.StringTable.GetString2(179788) & MessageCatalog.GetMessage(1020, Resources2.StringTable.GetString2(179792)) & Resources2.StringTable.GetString2(179796) & MessageCatalog.GetMessage(1983, Resources2.StringTable.GetString2(179800))
                strDisplayMessage = Replace(strDisplayMessage, "**lock**", LCase(AppState.MessageTokenOne))
                zaldetiaMsgBox.Show(strDisplayMessage, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.None)
                Exit Sub
            End If
            If _bookingStatus = 1 Then
                strDisplayMessage = MessageCatalog.GetMessage(1027, Resources2.StringTable.GetString2(179808))
                strDisplayMessage = Replace(strDisplayMessage, "**RAL**", AppState.AppName)
                zaldetiaMsgBox.Show(strDisplayMessage, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.None)
                Exit Sub
            End If
            ' Both the active column and the active row must be above 1. For example, row 1 with
            ' column 5 is rejected, while row 2 with column 2 passes on to the status checks.
            If _activeCol <= 1 Or _activeRow <= 1 Then
                strDisplayMessage = MessageCatalog.GetMessage(1028, Resources2.StringTable.GetString2(179816))
                strDisplayMessage = Replace(strDisplayMessage, "**RAL**", AppState.AppName)
                zaldetiaMsgBox.Show(strDisplayMessage, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.None)
                Exit Sub
            End If
            ' Status 6 leaves silently with no message, unlike statuses 1 and the bad-cell case.
            If _bookingStatus = 6 Then
                Exit Sub
            End If
            If _bookingStatus = 2 Or _bookingStatus = 3 Then
                If IsRefreshNeeded Then
                    Dim intCheckinKeyQ As Integer
                    intCheckinKeyQ = 0
                    ' The key comes from the Tag of column 1 in the active row. If that Tag cannot
                    ' convert to Integer, the exception goes to the catch below and nothing is
                    ' allocated.
                    intCheckinKeyQ = CType(_flexGrid.Cell(_activeRow, 1).Tag, Integer)
                    ' A duplicate matching this key, the first field value and _groupId stops the
                    ' allocation before fAllocate runs.
                    If AppState.CheckDuplicateEntry(intCheckinKeyQ, Val(_fieldValues(1)), _groupId) Then
                        Exit Sub
                    End If

                    ' Val turns a non-numeric field into 0 instead of throwing, so blank fields 89
                    ' or 1 reach fAllocate as zero. The returned outcome string decides what
                    ' ReservationUnitTypes holds below.
                    strAlloutcome = _bookingService.fAllocate(Val(_fieldValues(89)), Val(_fieldValues(1)), "")

                    My.Forms.TransactionForm.SetFieldValue("TRANS_STATUS", _fieldValues, AppState.TransStatusValue)

                    IsRefreshNeeded = False
                    ' Setting the My.Forms entry to Nothing means the next access through My.Forms
                    ' builds a new UnitAllocationForm instead of reusing the old one.
                    My.Forms.UnitAllocationForm = Nothing
                    ' Without auto numbering, ReservationUnitTypes carries the allocation outcome, or
                    ' ActiveDay when the outcome is empty, while RefreshRates runs. It is cleared
                    ' straight after.
                    If Not AppState.IsAutoNumber Then
                        If strAlloutcome = "" Then
                            ' An empty outcome falls back to the active day as text. For example,
                            ' ActiveDay 12 makes ReservationUnitTypes "12" for the duration of
                            ' RefreshRates.
                            AppState.ReservationUnitTypes = CStr(ActiveDay)
                        Else
                            AppState.ReservationUnitTypes = strAlloutcome
                        End If
                        ' FilteredView(True) is on only around RefreshRates. If RefreshRates
                        ' throws, control jumps to the catch, and the filter and
                        ' ReservationUnitTypes are not reset.
                        _flashUnitService.FilteredView(True)
                        RefreshRates(sender, e)
                        _flashUnitService.FilteredView(False)
                        AppState.ReservationUnitTypes = ""
                    Else
                        _flashUnitService.FilteredView(True)
                        RefreshRates(sender, e)
                        _flashUnitService.FilteredView(False)
                    End If
                    ' Billing and floor counts reload after the rates so they reflect the new
                    ' allocation.
                    LoadGuestBilling()
                    LoadFloorStatusCounts()
                End If
                _isProcessing = False
            End If
            ' This runs on every path that gets past the guards, so on the status 2 or 3 path the
            ' floor counts load a second time.
            LoadFloorStatusCounts()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(179828), ex.Message, "")
        End Try
    End Sub

#Region "Flash View Tab Methods"

    ''' <summary>
    ''' Moves the flash view back to step 0 and redraws the floor grid from there. It does nothing
    ''' when ConfigValue102 is 1, because in that mode the floor views are rebuilt through
    ''' ReloadFloors instead.
    ''' </summary>
    Private Sub ResetFlashPosition(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAll.LinkClicked
        Try
            If AppState.ConfigValue102 = 1 Then Exit Sub
            ResetMenuChecks()
            _flashStep = 0
            RefreshFloorGrid(_flashStep)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(179832), ex.Message, "")
        End Try
    End Sub

#End Region


#Region "Display Days Treeview"
    ''' <summary>
    ''' Handles a click on a node of the display-days tree. It rejects past dates without the right,
    ''' records the click in _isTreeLoaded, _isTreeExpanded and _rootNode2 for the AfterSelect
    ''' handler, and decides which context-menu items show. The visibility set here builds on
    ''' HideDayContextMenu, which hides every item on MouseDown.
    ''' </summary>
    Private Sub TreeDayNodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trDisplayDays.NodeMouseClick
        Dim strLine4 As String = ""
        Try
            If e.Node.Tag <> Nothing Then
                ' When AccessPastDatesRight is 0, dates before ReferenceDate are rejected. The Tag
                ' text is normalised by FormatDate before the comparison.
                If CDate(DateFormatting.FormatDate(CStr(e.Node.Tag), True, True, True)) < AppState.ReferenceDate And AppState.AccessPastDatesRight = 0 Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1029, Resources2.StringTable.GetString2(179836)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.None)
                    Exit Sub
                End If
            End If
            ' Image 2 is shown as image 3 when selected, and every other image selects as itself.
            ' So the checks below against 4 and 5 test the node's own image.
            If e.Node.ImageIndex = 2 Then
                e.Node.SelectedImageIndex = 3
            Else
                e.Node.SelectedImageIndex = e.Node.ImageIndex
            End If
            If e.Button = Windows.Forms.MouseButtons.Left Then
                _isTreeExpanded = True
                ' A left click on an image 4 or 5 node only shows a message. Both flags end up
                ' True, so any AfterSelect that follows sends the selection back to _rootNode.
                If e.Node.SelectedImageIndex = 5 Or e.Node.SelectedImageIndex = 4 Then
                    strLine4 = MessageCatalog.GetMessage(1030, Resources2.StringTable.GetString2(179840))
                    strLine4 = Replace(strLine4, "**RAL**", AppState.AppName)
                    zaldetiaMsgBox.Show(strLine4, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.None)
                    _isTreeLoaded = True
                    Exit Sub
                End If
            End If
            _isTreeLoaded = False
            ' A right click on an image 4 or 5 node sets _isTreeLoaded and clears _isTreeExpanded
            ' before selecting it. AfterSelect then returns early, so the node is selected for its
            ' context menu without changing the business date.
            If e.Button = Windows.Forms.MouseButtons.Right And (e.Node.SelectedImageIndex = 5 Or e.Node.SelectedImageIndex = 4) Then
                _isTreeExpanded = False
                _isTreeLoaded = True
                _selectedTitle = CStr(e.Node.Tag)
                _rootNode2 = e.Node
                trDisplayDays.SelectedNode = e.Node
            Else
                trDisplayDays.SelectedNode = e.Node
            End If
            ' Level 2 nodes carry dates in their Tag. The branches below pick the menu items for
            ' the reference date, for other dates, and finally for the last closed date, which
            ' overrides what came before.
            If e.Node.Level = 2 Then
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    If CDate(DateFormatting.FormatDate(CStr(e.Node.Tag), True, True, True)) = AppState.ReferenceDate Then
                        If AppState.ConfigValue03 = 1 Then
                            ' On the reference date, when ConfigValue03 is 1, deleting the day is
                            ' withheld only on the first day of the year. Deleting transactions
                            ' stays available in both cases.
                            If AppState.ReferenceDate.Day = 1 And AppState.ReferenceDate.Month = 1 Then
                                mnuDeleteDay.Visible = False
                                mnuDeleteTransaction.Visible = True
                            Else
                                mnuDeleteDay.Visible = True
                                mnuDeleteTransaction.Visible = True
                            End If
                        Else
                            mnuDeleteDay.Visible = False
                            mnuDeleteTransaction.Visible = False
                        End If
                        ToolStripSeparator11.Visible = False
                        mnuLockDay.Visible = False
                        mnuUnlockDay.Visible = False
                    Else
                        mnuDeleteDay.Visible = False
                        If AppState.ConfigValue03 = 1 Then
                            mnuDeleteTransaction.Visible = True
                        Else
                            mnuDeleteTransaction.Visible = False
                        End If
                        ' Image 4 marks a locked day. It can only be unlocked, and only when
                        ' LockUnlockDayRight is 1.
                        If e.Node.SelectedImageIndex = 4 Then
                            If AppState.LockUnlockDayRight = 1 Then
                                mnuUnlockDay.Visible = True
                            Else
                                mnuUnlockDay.Visible = False
                            End If
                            mnuLockDay.Visible = False
                            mnuDeleteTransaction.Visible = False
                            mnuUnlockDay.Text = MessageCatalog.GetMessage(948, Resources2.StringTable.GetString2(179848))
                        Else
                            If AppState.LockUnlockDayRight = 1 Then
                                mnuLockDay.Visible = True
                            Else
                                mnuLockDay.Visible = False
                            End If
                            mnuUnlockDay.Visible = False
                            ' Trim removes only outer spaces, so this tests whether the first
                            ' three characters of the node text have no leading or trailing space.
                            ' For example, "Abc..." gives 3 and " 12..." gives 2. Node text
                            ' shorter than three characters makes Substring throw, which goes to
                            ' the catch.
                            If Len(Trim(e.Node.Text.Substring(0, 3))) = 3 Then
                                mnuLockDay.Text = MessageCatalog.GetMessage(1031, Resources2.StringTable.GetString2(179852))
                                mnuDeleteTransaction.Visible = False
                            Else
                                mnuLockDay.Text = MessageCatalog.GetMessage(947, Resources2.StringTable.GetString2(179856))
                                If AppState.ConfigValue03 = 1 Then
                                    mnuDeleteTransaction.Visible = True
                                Else
                                    mnuDeleteTransaction.Visible = False
                                End If
                            End If
                        End If
                    End If
                    ' This comes after the branches above, so on the last closed date it always
                    ' hides delete-day. It also re-decides delete-transaction from the image and
                    ' ConfigValue03.
                    If CDate(DateFormatting.FormatDate(CStr(e.Node.Tag), True, True, True)) = AppState.LastClosedDate Then
                        mnuDeleteDay.Visible = False
                        If e.Node.SelectedImageIndex = 4 Then
                            mnuDeleteTransaction.Visible = False
                        Else
                            If AppState.ConfigValue03 = 1 Then
                                mnuDeleteTransaction.Visible = True
                            Else
                                mnuDeleteTransaction.Visible = False
                            End If
                        End If
                    End If
                End If
            ElseIf e.Node.Level = 1 Then
                ' Level 1 nodes start with all items hidden. Only a right click with ConfigValue03
                ' set to 1 shows lock or unlock, and a node whose text equals TodayText keeps
                ' everything hidden.
                mnuDeleteDay.Visible = False
                mnuDeleteTransaction.Visible = False
                ToolStripSeparator11.Visible = False
                mnuUnlockDay.Visible = False
                mnuLockDay.Visible = False
                If e.Node.Text = AppState.TodayText Then Exit Sub
                If e.Button = Windows.Forms.MouseButtons.Right And AppState.ConfigValue03 = 1 Then
                    If e.Node.SelectedImageIndex = 5 Then
                        mnuUnlockDay.Text = MessageCatalog.GetMessage(1032, Resources2.StringTable.GetString2(179860))
                        If AppState.LockUnlockDayRight = 1 Then
                            mnuUnlockDay.Visible = True
                        Else
                            mnuUnlockDay.Visible = False
                        End If
                    Else
                        mnuLockDay.Text = MessageCatalog.GetMessage(1031, Resources2.StringTable.GetString2(179864))
                        If AppState.LockUnlockDayRight = 1 Then
                            mnuLockDay.Visible = True
                        Else
                            mnuLockDay.Visible = False
                        End If
                    End If

                End If
            Else
                ' Nodes at other levels hide only these three items. The separator and unlock stay
                ' as HideDayContextMenu left them on MouseDown.
                mnuDeleteDay.Visible = False
                mnuDeleteTransaction.Visible = False
                mnuLockDay.Visible = False
            End If
            ' However the branches above set its visibility, delete-transaction ends disabled, so
            ' it can show but cannot be used from this menu.
            mnuDeleteTransaction.Enabled = False
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(179868), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Hides every day context-menu item on mouse down, so each NodeMouseClick starts from a fully
    ''' hidden menu and only switches on what applies.
    ''' </summary>
    Private Sub HideDayContextMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trDisplayDays.MouseDown
        Try
            mnuDeleteDayAndTrans.Visible = False
            mnuDeleteDay.Visible = False
            ToolStripSeparator11.Visible = False
            mnuDeleteTransaction.Visible = False
            mnuLockDay.Visible = False
            mnuUnlockDay.Visible = False
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(179872), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' when the date was selected in display days treeview
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TreeDayAfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trDisplayDays.AfterSelect
        ' Makes the selected tree date the new LastBusinessDate and redraws whichever flash or
        ' floor view ConfigValue102 selects. It acts only while _isLoadingData is True.
        Try

            If _isLoadingData = False Then
                Exit Sub
            End If
            If trDisplayDays.SelectedNode.Tag <> Nothing Then
                ' The selection is sent back to _rootNode when the click handler flagged a left
                ' click on an image 4 or 5 node, or when the date is before ReferenceDate without
                ' AccessPastDatesRight. Assigning SelectedNode raises AfterSelect again for
                ' _rootNode.
                If ((_isTreeLoaded And _isTreeExpanded) Or (CDate(DateFormatting.FormatDate(CStr(trDisplayDays.SelectedNode.Tag), True, True, True)) < AppState.ReferenceDate And AppState.AccessPastDatesRight = 0)) Then
                    Me.trDisplayDays.SelectedNode = _rootNode
                    Exit Sub
                End If
                ' This is the right-click case from the click handler: the node stays selected,
                ' but the date and views are left alone.
                If _isTreeLoaded And Not _isTreeExpanded Then

                    Exit Sub
                End If
            End If
            If trDisplayDays.SelectedNode.Tag <> Nothing Then
                ' Choosing a different date resets _flashStep to 0. So with ConfigValue102 set to
                ' 2, a new date redraws through RefreshFlashUnits, while reselecting the same date
                ' at step 3 would call RefreshFloorGrid(3).
                If AppState.LastBusinessDate <> CDate(DateFormatting.FormatDate(CStr(trDisplayDays.SelectedNode.Tag), True, True, True)) Then
                    _buildingSelectionPending = True
                    _flashStep = 0
                End If
            End If

            AppState.SelectedDateText = CStr(trDisplayDays.SelectedNode.Tag)

            ' A node with no Tag, such as a grouping node, does not change the date.
            ' SelectedDateText is rebuilt from the current LastBusinessDate instead.
            If AppState.SelectedDateText = Nothing Then
                AppState.SelectedDateText = DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)
                Exit Sub
            Else
                ' Layout is suspended so the label and grid updates redraw once at ResumeLayout.
                Me.SuspendLayout()
                AppState.LastBusinessDate = CDate(DateFormatting.FormatDate(AppState.SelectedDateText, True, True, True))

                ' The abbreviated day name is joined straight onto the formatted date with no
                ' space between them. The same text goes to the header, and the system-date label
                ' uses Now.
                lblRaltaVioDateValue.Text = Globalization.DateTimeFormatInfo.CurrentInfo.GetAbbreviatedDayName(AppState.LastBusinessDate.DayOfWeek) & Format(AppState.LastBusinessDate, "d MMM yyyy")

                headerGroup2Blue.ValuesSecondary.Heading = Globalization.DateTimeFormatInfo.CurrentInfo.GetAbbreviatedDayName(AppState.LastBusinessDate.DayOfWeek) & Format(AppState.LastBusinessDate, "d MMM yyyy")

                lblSystemDateValue.Text = Globalization.DateTimeFormatInfo.CurrentInfo.GetAbbreviatedDayName(Now.DayOfWeek) & Format(Now, "d MMM yyyy")

                ' When ConfigValue102 is 2 but btnflashUnit has no Tag, control falls to the last
                ' branch and the floor grid redraws from step 0.
                If AppState.ConfigValue102 = 1 Then
                    ReloadFloors()
                    If btnflashUnit.Tag IsNot Nothing Then
                        RefreshFlashUnits(btnflashUnit, e)
                    End If
                ElseIf AppState.ConfigValue102 = 2 And btnflashUnit.Tag IsNot Nothing Then
                    If _flashStep > 0 Then
                        RefreshFloorGrid(_flashStep)
                    Else
                        RefreshFlashUnits(btnflashUnit, e)
                    End If
                Else
                    RefreshFloorGrid(0)
                End If
                Me.ResumeLayout()
                ' _rootNode is updated only after a successful load, so it always points at the
                ' last date that was actually shown. It is the fallback used at the top of this
                ' handler.
                _rootNode = trDisplayDays.SelectedNode
                If _isInitialized Then
                    LoadFloorStatusCounts()
                End If
                ApplyStatusColors()
            End If
            _buildingSelectionPending = False
        Catch ex As Exception
            ' Calling ResumeLayout here keeps layout from staying suspended when a refresh throws
            ' after SuspendLayout.
            Me.ResumeLayout()
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(179888), ex.Message, "")
        End Try
    End Sub

#End Region
#End Region

#Region "Flash View Tab Methods"
    ''' <summary>
    ''' Configures the flash, chart and availability grids, the status combo, the docking layout and
    ''' the date pickers. One catch covers the whole method, so a failure at any step skips every
    ''' step after it.
    ''' </summary>
    Private Sub InitializeFlashLayout()
        Try
            flxFlashView.Name = Resources2.StringTable.GetString2(179892)
            flxFlashView.Tag = 0
            flxFlashView.BorderStyle = FlexCell.BorderStyleEnum.None
            ' SelectionMode and ScrollBars are each assigned twice on this grid. The later
            ' assignments, cell mode and vertical scrolling, are the ones that take effect.
            flxFlashView.ScrollBars = FlexCell.ScrollBarsEnum.flexScrollHorizontal
            flxFlashView.SelectionMode = FlexCell.SelectionModeEnum.flexSelectionFree
            flxFlashView.Dock = DockStyle.Fill
            flxFlashView.Visible = True
            flxFlashView.BorderColor = Color.LightGray
            flxFlashView.MultiSelect = False
            flxFlashView.SelectionMode = FlexCell.SelectionModeEnum.ex_CellMode
            flxFlashView.ScrollBars = FlexCell.ScrollBarsEnum.flexScrollVertical
            flxFlashView.BackColorBkg = Color.White
            flxFlashView.SelectionBorderColor = Color.Silver
            flxFlashView.AllowUserResizing = FlexCell.ResizeEnum.flexResizeBoth
            flxFlashView.BoldFixedCell = True
            ' Two fixed rows and two fixed columns frame the data, and row numbering starts at 2
            ' to match.
            flxFlashView.StartRowNumber = 2
            flxFlashView.FixedRows = 2
            flxFlashView.FixedCols = 2

            flxFlashView.DrawMode = FlexCell.DrawModeEnum.flexDMCustom


            flxChartGrid.Tag = 0
            flxChartGrid.BorderStyle = FlexCell.BorderStyleEnum.None
            flxChartGrid.ScrollBars = FlexCell.ScrollBarsEnum.flexScrollBoth
            flxChartGrid.Dock = DockStyle.Fill
            flxChartGrid.Visible = True
            flxChartGrid.BackColorBkg = Color.White
            flxChartGrid.SelectionBorderColor = Color.Silver
            flxChartGrid.AllowUserResizing = FlexCell.ResizeEnum.flexResizeBoth
            flxChartGrid.BoldFixedCell = True
            flxChartGrid.StartRowNumber = 0
            flxChartGrid.PageSetup.CenterHorizontally = True
            flxChartGrid.PageSetup.PrintRows = 20
            flxChartGrid.AllowUserResizing = FlexCell.ResizeEnum.flexResizeBoth
            flxChartGrid.Refresh()


            With cboFlashViewTranStatus
                .Items.Clear()
                ' Each entry is a string-table text with a token replaced by AppName. Index 0 is
                ' selected so the combo never starts empty.
                .Items.Add(Resources2.StringTable.GetString2(179896).Replace(Resources2.StringTable.GetString2(179900), AppState.AppName))
                .Items.Add(Resources2.StringTable.GetString2(179904).Replace(Resources2.StringTable.GetString2(179908), AppState.AppName))
                .SelectedIndex = 0
            End With


            ' LoadChargeRates must run before ApplyFlashUnitColors, which reads colours out of
            ' _chargeRates.
            LoadChargeRates()
            ApplyFlashUnitColors()
            SetFlashLabelsVisible(False)

            Me.kryptonDockableWorkspace1.Dock = DockStyle.Fill
            ' The workspace has to be managed before pages can be added to it through
            ' AddToWorkspace below.
            Dim masterWorkspace = kryptonDockingManager.ManageWorkspace(kryptonDockableWorkspace1)

            ' Now tells the docking manager to create a root docking space from an existing
            ' unknown external control (which will result in it being filled and anchored). 
            kryptonDockingManager.ManageControl(tbpUnitTypeInventory, masterWorkspace)

            ' Also tells the docking manager it is controlling a floating form. Once this
            ' is done it will be monitoring MDI events on that form, have to be before cell adding some form cell.
            kryptonDockingManager.ManageFloating(Me)

            ' The inventory page is built by CreateStyledDockPage, so it cannot auto-hide, float
            ' or move into a workspace, and resizing it reloads the flash grids.
            kryptonDockingManager.AddToWorkspace(Resources2.StringTable.GetString2(179912), New ComponentFactory.Krypton.Navigator.KryptonPage() {CreateStyledDockPage(MessageCatalog.GetMessage(1040, Resources2.StringTable.GetString2(179916)).Replace(Resources2.StringTable.GetString2(179920), AppState.AppName), pnlflashViewInventoryGrid)})
            Dim pc = kryptonDockingManager.AddDockspace(Resources2.StringTable.GetString2(179924), ComponentFactory.Krypton.Docking.DockingEdge.Right, New ComponentFactory.Krypton.Navigator.KryptonPage() {CreateDockPage(Resources2.StringTable.GetString2(179928), hgFlashViewChart)})

            Dim pf = kryptonDockingManager.AddDockspace(Resources2.StringTable.GetString2(179932), ComponentFactory.Krypton.Docking.DockingEdge.Top, New ComponentFactory.Krypton.Navigator.KryptonPage() {CreateDockPage(MessageCatalog.GetMessage(1034, Resources2.StringTable.GetString2(179936)), pnlFlashUnitTypeInventoryLeft)})
            ' The top dockspace is held at 180 pixels and the right one starts at 250 pixels wide.
            ' Both are kept at no less than 180 by 180.
            pf.DockspaceControl.Size = New Size(180, 180)
            pf.DockspaceControl.MinimumSize = New Size(180, 180)
            pc.DockspaceControl.MinimumSize = New Size(180, 180)
            pc.DockspaceControl.Size = New Size(180, 250)

            With dtpFlashASFromDate
                ' MinDate is set before Value, so a ReferenceDate earlier than LastClosedDate
                ' throws here and the rest of the setup is skipped.
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.DateFormat
                .MaxDate = AppState.LastBackupDate
            End With

            With dtpFlashASToDate
                .MinDate = AppState.LastClosedDate
                ' The range defaults to one week, from ReferenceDate to seven days later.
                .Value = AppState.ReferenceDate.AddDays(7)
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.DateFormat
                .MaxDate = AppState.LastBackupDate
            End With

            _availabilityLoader.FillElementCombo(cboFlashASUnitType)

            With flxFlashASGrid
                .Name = Resources2.StringTable.GetString2(179940)
                .Tag = 0
                .BorderStyle = FlexCell.BorderStyleEnum.None
                .ScrollBars = FlexCell.ScrollBarsEnum.flexScrollHorizontal
                .SelectionMode = FlexCell.SelectionModeEnum.flexSelectionFree
                .Dock = DockStyle.Fill
                .Visible = True
                .BorderColor = Color.LightGray
                .MultiSelect = False
                .SelectionMode = FlexCell.SelectionModeEnum.ex_CellMode
                .ScrollBars = FlexCell.ScrollBarsEnum.flexScrollVertical
                .BackColorBkg = Color.White
                .SelectionBorderColor = Color.Silver
                .AllowUserResizing = FlexCell.ResizeEnum.flexResizeBoth
                .BoldFixedCell = True
                .StartRowNumber = 2
                .FixedRows = 2
                ' Unlike the flash view, this grid has no fixed columns, only the two fixed header
                ' rows.
                .FixedCols = 0
            End With

            chkCurrentStatusAvailibility.Checked = False
            chkCurrentStatusAvailibility.Visible = True
            chkCurrentStatusAvailibility.Text = Resources2.StringTable.GetString2(179944)
            chkCurrentStatusInventory.Text = Resources2.StringTable.GetString2(179948)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(179952), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds a dock page whose name and every title text are the key, with auto-hide cleared so
    ''' the page stays docked. The control is filled into the page, and ctrl is passed ByRef without
    ''' being reassigned.
    ''' </summary>
    Private Function CreateDockPage(ByVal key As String, ByRef ctrl As Control) As ComponentFactory.Krypton.Navigator.KryptonPage
        'Create a new page with a title and place the control inside
        'as the content control to be docked
        Dim p As New ComponentFactory.Krypton.Navigator.KryptonPage
        p.Name = key
        p.Text = key
        p.TextTitle = key
        p.TextDescription = key
        p.ClearFlags(ComponentFactory.Krypton.Navigator.KryptonPageFlags.DockingAllowAutoHidden)
        ctrl.Dock = DockStyle.Fill
        p.Controls.Add(ctrl)
        Return p
    End Function
    ''' <summary>
    ''' Builds the workspace page with a low-profile tab and a white selected tab. Auto-hide,
    ''' floating and workspace moves are cleared from the page flags. Each call attaches
    ''' ReloadFlashGrids to the page's Resize, so the grids redraw whenever the page changes size.
    ''' </summary>
    Private Function CreateStyledDockPage(ByVal value As String, ByRef ctrl As Control) As ComponentFactory.Krypton.Navigator.KryptonPage
        'Create a new page with a title and place the control inside
        'as the content control to be docked
        Dim p As New ComponentFactory.Krypton.Navigator.KryptonPage
        p.Text = value
        p.TextTitle = value
        p.TextDescription = value
        p.ClearFlags(ComponentFactory.Krypton.Navigator.KryptonPageFlags.DockingAllowAutoHidden + ComponentFactory.Krypton.Navigator.KryptonPageFlags.DockingAllowFloating + _
                     ComponentFactory.Krypton.Navigator.KryptonPageFlags.DockingAllowWorkspace)
        ctrl.Dock = DockStyle.Fill
        p.StateCommon.Tab.SetStyles(ComponentFactory.Krypton.Toolkit.TabStyle.LowProfile)
        p.StateSelected.Tab.Back.Color1 = Color.White
        p.StateSelected.Tab.Content.ShortText.Font = New System.Drawing.Font(Resources2.StringTable.GetString2(179956), 8.0!, System.Drawing.FontStyle.Regular)
        p.StateCommon.Tab.ContentStyle = ComponentFactory.Krypton.Toolkit.PaletteContentStyle.LabelNormalControl

        p.Controls.Add(ctrl)
        AddHandler p.Resize, AddressOf ReloadFlashGrids
        Return p
    End Function

    ''' <summary>
    ''' Shows or hides every flash detail label, value and plan field together. Setup passes False,
    ''' so they stay hidden until something passes True.
    ''' </summary>
    Private Sub SetFlashLabelsVisible(ByVal pflag As Boolean)
        lblFlashDate.Visible = pflag
        lblFlashUnitType.Visible = pflag
        lblFlashTotalUnit.Visible = pflag
        lblFlashCheckInUnit.Visible = pflag
        lblFlashReserveUnit.Visible = pflag
        lblFlashBookedUnit.Visible = pflag
        lblFlashWebUploadUnit.Visible = pflag
        lblFlashBlockUnit.Visible = pflag
        lblFlashTotalAvailableUnit.Visible = pflag

        lblFlashDateValue.Visible = pflag
        lblFlashUnitTypeValue.Visible = pflag
        lblFlashTotalUnitValue.Visible = pflag
        lblFlashCheckInUnitValue.Visible = pflag
        lblFlashCheckInUnitValue.Visible = pflag
        lblFlashReservedUnitValuee.Visible = pflag
        lblFlashBookedUnitValue.Visible = pflag
        lblFlashWebUploadedUnitValue.Visible = pflag
        lblFlashBlockUnitValue.Visible = pflag
        lblFlashTotalAvailableUnitValue.Visible = pflag
        lblFlashLine1.Visible = pflag
        lblFlashLine2.Visible = pflag

        lblFlashUnitTypePlan.Visible = pflag
        lblFlashUnitTypePlanValue.Visible = pflag

        lblFlashPlanType.Visible = pflag
        lblFlashPlanRate.Visible = pflag
        lblFlashPlanLine1.Visible = pflag
        txtFlashPlanTypeRate.Visible = pflag
    End Sub

    ''' <summary>
    ''' Colours each flash caption and its value label alike. Entries 1, 2, 6 and 7 of _chargeRates
    ''' are read as ARGB integers, and the other counts use fixed colours. Color.FromArgb takes
    ''' alpha from the top byte, so a stored value with a zero top byte gives a fully transparent
    ''' colour.
    ''' </summary>
    Private Sub ApplyFlashUnitColors()
        Try
            lblFlashTotalUnit.ForeColor = System.Drawing.Color.Black
            lblFlashCheckInUnit.ForeColor = System.Drawing.Color.FromArgb(_chargeRates(2))
            lblFlashReserveUnit.ForeColor = System.Drawing.Color.FromArgb(_chargeRates(7))
            lblFlashBookedUnit.ForeColor = System.Drawing.Color.DarkGreen
            lblFlashWebUploadUnit.ForeColor = System.Drawing.Color.DarkBlue
            lblFlashBlockUnit.ForeColor = System.Drawing.Color.FromArgb(_chargeRates(6))
            lblFlashTotalAvailableUnit.ForeColor = System.Drawing.Color.FromArgb(_chargeRates(1))

            lblFlashTotalUnitValue.ForeColor = System.Drawing.Color.Black
            lblFlashCheckInUnitValue.ForeColor = System.Drawing.Color.FromArgb(_chargeRates(2))
            lblFlashReservedUnitValuee.ForeColor = System.Drawing.Color.FromArgb(_chargeRates(7))
            lblFlashBookedUnitValue.ForeColor = System.Drawing.Color.DarkGreen
            lblFlashWebUploadedUnitValue.ForeColor = System.Drawing.Color.DarkBlue
            lblFlashBlockUnitValue.ForeColor = System.Drawing.Color.FromArgb(_chargeRates(6))
            lblFlashTotalAvailableUnitValue.ForeColor = System.Drawing.Color.FromArgb(_chargeRates(1))
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(179960), ex.Message, "")
        End Try
    End Sub
#End Region

End Class
