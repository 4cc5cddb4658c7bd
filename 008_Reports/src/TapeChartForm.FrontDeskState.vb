' Sets up and refreshes the front-desk tape chart form from AppState and AppSettings.
' LoadFrontDeskState prepares controls, view-mode checks, scope buttons and timers, then calls the
' floor, menu and flash-grid loaders. LoadFloorStatusCounts later reads those scope buttons to
' choose which SQL text counts unit statuses into form fields and to derive available units.
' ValidateUnitChange reads the booking data for ActiveDay from keyed collections or the flex grid,
' depending on AppState.ConfigValue102, and asks AppState.FindMatchingRecord whether to show a
' message. UpdateShiftBalance sums a balance forward with PaymentTotalsReader totals, and the
' click handlers open modal dialogs and send every error to AppState.HandleError.
Imports ELTETIX.Libraries
Imports ComponentFactory.Krypton.Toolkit
Imports System.Data.SqlClient
Imports zaldetiaMessageBox

Partial Public Class TapeChartForm
    Inherits KryptonForm

#Region "Form Events"

    ''' <summary>
    ''' Builds the form state in a fixed order: flags and menus, then lookups and layout, then the
    ''' data loaders once _isLoadingData is True, then timers and notices. Any exception goes to the
    ''' Catch below and skips every later step, so controls set after the failing line keep their
    ''' previous values.
    ''' </summary>
    Private Sub LoadFrontDeskState()
        Dim bolIsLocked As Boolean
        Try
            _currentRoomId = 0
            ' Restore stays enabled only while AppSettings.ShowExpiry is False.
            mnuRestore.Enabled = Not AppSettings.ShowExpiry
            If AppSettings.ShowParameters Then
                mnuBackUp.Enabled = False
                btnZALDETIAHomePagel.Enabled = False
                btnOnlineSupport.Enabled = False
                btnRaltaVioUpdates.Enabled = False
            End If
            ' Both sides of And are evaluated, and the separator is hidden only when both backup
            ' rights are zero.
            If AppState.MakeBackupRight = 0 And AppState.RestoreBackupRight = 0 Then
                KryptonContextMenuSeparator1.Visible = False
            End If
            lnkOpenUnitData.Text = ""
            rGroupGroup.Visible = AppState.IsOfflineMode
            _isLoadingData = False
            _isTreeLoaded = False
            _isEnabled = True

            ' The bar runs from 1 to 5 in steps of 1, and its value is VisibleColumns divided by
            ' 7, rounded by CInt. For example, 21 columns gives 3 and 24 columns (3.43) gives 3.
            With zaldetiaTrackBar1
                .Minimum = 1
                .Maximum = 5
                .Steps = 1
                .Value = CInt(AppState.VisibleColumns / 7)
                ' Values above 1 get the suffix from string 178084, and a value of 1 gets the one
                ' from string 178088.
                If .Value > 1 Then
                    lblTrackBarValue.Text = .Value & ResourceStrings.StringTable.GetString2(178084)
                Else
                    lblTrackBarValue.Text = .Value & ResourceStrings.StringTable.GetString2(178088)
                End If
            End With

            RefreshMenuState()
            ApplyReportCaptions()
            BuildRibbonTooltipTitles()
            SubscribeControlEvents()

            ribbonFD.SelectedTab = rtabFrontDesk
            ribbonFD.AllowMinimizedChange = False

            ' The booking labels on both panels follow IsBookingEngineEnabled together, so the two
            ' panels never disagree.
            If AppState.IsBookingEngineEnabled = True Then
                lblBooking.Visible = True
                lblBookingValue.Visible = True
                lblTapChartBooking.Visible = True
                lblTapChartBookingValue.Visible = True
            Else
                lblBooking.Visible = False
                lblBookingValue.Visible = False
                lblTapChartBooking.Visible = False
                lblTapChartBookingValue.Visible = False
            End If

            ' The group first follows the authorization flag. It is then hidden anyway when both
            ' of its buttons are hidden, so it never shows empty.
            rGroupBusinessSource.Visible = AppState.IsBusinessSourceAuthorized
            If btnBusinessSourceCategory.Visible = False And _
                btnBusinessSourcePayment.Visible = False Then
                rGroupBusinessSource.Visible = False
            End If

            ' The tooltip joins a resource prefix with ReferenceDate formatted by a resource
            ' format string.
            btnGoMaxDate.ToolTipText = ResourceStrings.StringTable.GetString2(178092) & Format(AppState.ReferenceDate, ResourceStrings.StringTable.GetString2(178096))
            If AppState.ShowShiftBalance = True Then
                lblShiftBalance.Visible = True
                lblShiftBalanceAmt.Visible = True
            Else
                lblShiftBalance.Visible = False
                lblShiftBalanceAmt.Visible = False
            End If

            ' New collections drop any keyed entries from an earlier load. ValidateUnitChange
            ' looks up _guestCollection and _roomCollection by CStr(ActiveDay).
            _selectedUnits = New Collection
            _roomCollection = New Collection
            _guestCollection = New Collection
            IsLoaded = False

            ' The filter and DisplayArrivalDate both start at ReferenceDate in the FormatDate
            ' form. This must happen before the loaders, because LoadFloorStatusCounts exits at
            ' once when DisplayArrivalDate is empty.
            _currentFilter = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
            AppState.DisplayArrivalDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
            ' mnuDailyBalanceReport1_Click later passes this date to the report.
            AppState.LastBusinessDate = AppState.ReferenceDate

            trDisplayDays.ContextMenuStrip = mnuDeleteDayAndTrans

            ' tree view of the days displayed
            _chartRenderer.LoadCategoryTree(trDisplayDays, IconTreeView)

            LoadBuildingMenus()
            AppState.LoadLookupTables2()
            AppState.LoadObjectLabels()

            ' _chartIndex is read after LoadBuildingMenus has run, so it takes whatever
            ' tsBuilding.Tag holds at that point.
            _chartIndex = CInt(tsBuilding.Tag)

            InitializeFlashLayout()

            BuildFlashUnitMenu()

            UpdatePanelVisibility()

            ' All four view items are cleared, then at most one is checked from ConfigValue102. A
            ' value outside 1 to 4 leaves none checked.
            mnuUnitView.Checked = False
            mnuListView.Checked = False
            mnuTapeChartVIew.Checked = False
            mnuFlashVIew.Checked = False

            Select Case AppState.ConfigValue102
                Case 1 : mnuUnitView.Checked = True
                Case 2 : mnuListView.Checked = True
                Case 3 : mnuTapeChartVIew.Checked = True
                Case 4 : mnuFlashVIew.Checked = True
            End Select

            ' In mode 3 every occurrence of the resource token in the link text is replaced with
            ' AppName: start 1, count -1, case-sensitive binary compare.
            If AppState.ConfigValue102 = 3 Then
                lnkOpenUnit.Text = Replace(lnkOpenUnit.Text, ResourceStrings.StringTable.GetString2(178100), AppState.AppName, 1, -1, vbBinaryCompare)
            End If

            ' set check mark
            Dim nGlobalLocation As Int32
            ' The query concatenates ClientModuleId between two resource strings. Val then CInt
            ' turn an empty or non-numeric reply into 0. A result of 0 marks the entire-property
            ' pair, 1 the building pair and 2 the floor pair, and any other value changes neither
            ' pair. LoadFloorStatusCounts picks its scope from these states.
            nGlobalLocation = CInt(Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(178104) & AppState.ClientModuleId & ResourceStrings.StringTable.GetString2(178108))))
            If nGlobalLocation = 0 Then
                btnEntirePropery.Checked = ButtonCheckState.Unchecked
                btnTapeChartEntirePropery.Checked = ButtonCheckState.Unchecked
            ElseIf nGlobalLocation = 1 Then
                btnCurentBuilding.Checked = ButtonCheckState.Unchecked
                btnTapeChartCurentBuilding.Checked = ButtonCheckState.Unchecked
            ElseIf nGlobalLocation = 2 Then
                btnCurrentFloor.Checked = ButtonCheckState.Unchecked
                btnTapeChartCurrentFloor.Checked = ButtonCheckState.Unchecked
            End If

            ' The flag turns True only here, after menus, lookups and layout are ready and just
            ' before the floor and menu loaders run.
            _isLoadingData = True

            RefreshFloorView()
            LoadFloorGrid()
            LoadMenus()

            btnReservation.Enabled = AppState.ShowReservation
            btnEditDelReservation.Enabled = AppState.ShowReservation

            ApplyViewState()
            ' The MBR group shows only when ViewIndex is 4.
            If AppState.ViewIndex = 4 Then
                rGroupMBR.Visible = True
            Else
                rGroupMBR.Visible = False
            End If

            LoadCustomizedReports()
            RefreshNetworkTimer()

            btnLock.Image = _iconBitmap24

            ' CBool on the query reply raises an exception for an empty or non-boolean string.
            ' That lands in the Catch and skips the rest of the setup.
            bolIsLocked = CBool(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(178112) & AppState.ClientModuleId & ""))

            ' The same lock-to-LockState mapping feeds both DisplayMode and the combo's
            ' SelectedIndex below, so the two follow the same lock flag.
            _flashUnitService.DisplayMode = CInt(IIf(bolIsLocked = False, LockState.Unlocked, LockState.Locked))

            ' The combo gets exactly two items: message 1963 with its token replaced by AppName,
            ' then AppName itself.
            With cboSortByUnitAndUnitType
                .Items.Add(MessageCatalog.GetText(1963, ResourceStrings.StringTable.GetString2(178116)) _
                             .Replace(ResourceStrings.StringTable.GetString2(178120), AppState.AppName))
                .Items.Add(AppState.AppName)
                .SelectedIndex = CInt(IIf(bolIsLocked = False, LockState.Unlocked, LockState.Locked))
            End With

            ApplyReportVisibility()

            ' The grid loader is an event-handler signature, so it is called with Me and
            ' EventArgs.Empty.
            ReloadFlashGrids(Me, EventArgs.Empty)

            tabFlashViewInventory.SelectedIndex = 0

            ' The check timer is armed only under a CRS licence. The interval is 5 minutes when
            ' ShowParameters and IsDemoAccount are both True, and 15 minutes otherwise. Without
            ' the licence the timer is left as it was.
            If AppState.IsCrsLicensed = True Then
                If AppSettings.ShowParameters = True And AppSettings.IsDemoAccount = True Then
                    TimerCheckBW.Interval = 300000 ' 5 minutes
                Else
                    TimerCheckBW.Interval = 900000 ' 15 minutes
                End If
                TimerCheckBW.Enabled = True
            End If

            btnWizardGroup.Enabled = AppSettings.IsWizardAuthorized

            btnWakeupCall.Visible = AppState.IsDebugLogging

            ' The notice shows only with both a CRS licence and lite mode. Its height is fixed at
            ' 200 after the text loads.
            If AppState.IsCrsLicensed = True And AppSettings.IsLiteMode = True Then
                hgBookingControlRuleNotice.Visible = True
                LoadRuleNoticeText()
                hgBookingControlRuleNotice.Height = 200
            Else
                hgBookingControlRuleNotice.Visible = False
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178124), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns False only when every check completes without a matching record. It returns True
    ''' when ActiveDay is missing from either collection in modes 1 and 2, when FindMatchingRecord
    ''' matches (after a message box), or when either Try block catches an exception. Modes outside
    ''' 1 to 3 read nothing and leave nStartDate at 0.
    ''' </summary>
    Private Function ValidateUnitChange() As Boolean
        ' Filled from _roomCollection in modes 1 and 2 or from _cellKeys in mode 3. It stays 0
        ' when the future-date branch of mode 3 runs.
        Dim nStartDate As Int32
        ' nUnitId and nBuildingid start at 0 and are passed to _chartRenderer.TryLoadUnitAmounts.
        ' When they and nStartDate are all still 0, no FindMatchingRecord check runs and the
        ' result is False.
        Dim nUnitId As Int32
        Dim nBuildingid As Int32
        ' Used only on the group path: the value comes from a query on _groupId and
        ' DisplayArrivalDate and is passed to FindMatchingRecord as its only filter, with -1 and
        ' "" elsewhere.
        Dim nRoomAsig As Int32
        ' Holds a catalog message whose token is replaced, by AppState.PrinterQueue or AppName in
        ' lower case, before it is shown.
        Dim sMessage As String

1:
2:
3:
4:      sMessage = ""
5:      Try
6:          Select Case AppState.ConfigValue102
                ' Modes 1 and 2 key both collections by CStr(ActiveDay). The Contains checks
                ' return early before Item is called on a missing key, which would throw.
                Case 1, 2
64:                 If _guestCollection.Contains(CStr(ActiveDay)) = False Or _
                        _roomCollection.Contains(CStr(ActiveDay)) = False Then
                        Return True
                    End If
7:                  _bookingStatus = CInt(_guestCollection.Item(CStr(ActiveDay)))
8:                  nStartDate = CInt(_roomCollection.Item(CStr(ActiveDay)))
9:
                ' Mode 3 compares the header cell tag of _activeCol with the formatted
                ' ReferenceDate. A later tag sets _bookingStatus to 1 and skips nStartDate.
                ' Otherwise both values come from maps keyed ActiveDay & DisplayArrivalDate, so
                ' day 12 gives the key "12" followed by the date string. _bookingStatus is left
                ' unchanged when printer-ready group mode applies.
                Case 3
10:                 If _flexGrid.Cell(0, _activeCol).Tag > DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
11:                     _bookingStatus = 1
12:
                    Else
13:                     If AppState.IsPrinterReady = True And _groupId > 0 Then
14:
                        Else
15:                         _bookingStatus = CInt(_cellValues.Item(ActiveDay & AppState.DisplayArrivalDate))
16:
                        End If
17:                     nStartDate = CInt(_cellKeys.Item(ActiveDay & AppState.DisplayArrivalDate))
18:
                    End If
19:
            End Select
20:
        Catch ex As Exception
21:         AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178128), ex.Message, ResourceStrings.StringTable.GetString2(178132) & CStr(Erl()) & GetScreenStateInfo())
22:         Return True
        End Try
24:     Try
25:         If _chartRenderer.TryLoadUnitAmounts(ActiveDay, nUnitId, nBuildingid) = True Then
26:             If AppState.IsPrinterReady = True Then
27:                 If (AppState.ConfigValue102 = 2 Or AppState.ConfigValue102 = 3) And _groupId > 0 Then
28:                     If nStartDate > 0 Or nUnitId > 0 Or nBuildingid > 0 Then
29:
30:                         nRoomAsig = CInt(Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(178136) & _
                                                          _groupId & _
                                                          ResourceStrings.StringTable.GetString2(178140) & AppState.DisplayArrivalDate & _
                                                          ResourceStrings.StringTable.GetString2(178144))))
31:                         If AppState.FindMatchingRecord(-1, -1, -1, -1, -1, "", nRoomAsig, "", "") Then
32:                             sMessage = MessageCatalog.GetText(1010, ResourceStrings.StringTable.GetString2(178148))
33:                             sMessage = Replace(sMessage, ResourceStrings.StringTable.GetString2(178152), LCase(AppState.PrinterQueue))
34:                             zaldetiaMsgBox.Show(sMessage, AppState.AppTitle, MessageBoxIcon.Asterisk)
35:                             Return True
                            End If
37:
                        End If
38:
                    Else
39:                     If nStartDate > 0 Or nUnitId > 0 Or nBuildingid > 0 Then
40:                         If AppState.FindMatchingRecord(nStartDate, ActiveDay, nUnitId, nBuildingid, -1, "", -1, "", "") Then
41:                             sMessage = MessageCatalog.GetText(1011, ResourceStrings.StringTable.GetString2(178156))
42:                             sMessage = Replace(sMessage, ResourceStrings.StringTable.GetString2(178160), LCase(AppState.AppName))
43:                             zaldetiaMsgBox.Show(sMessage, AppState.AppTitle, MessageBoxIcon.Asterisk)
44:                             Return True
                            End If
46:
                        End If
47:
                    End If
48:
                Else
49:                 If nStartDate > 0 Or nUnitId > 0 Or nBuildingid > 0 Then
50:                     If AppState.FindMatchingRecord(nStartDate, ActiveDay, nUnitId, nBuildingid, -1, "", -1, "", "") Then
51:                         sMessage = MessageCatalog.GetText(1952, ResourceStrings.StringTable.GetString2(178164))
52:                         sMessage = Replace(sMessage, ResourceStrings.StringTable.GetString2(178168), LCase(AppState.AppName))
53:                         zaldetiaMsgBox.Show(sMessage, AppState.AppTitle, MessageBoxIcon.Asterisk)
54:                         Return True
                        End If
56:
                    End If
57:
                End If
58:
            End If
59:         Return False

        Catch exError As Exception
61:         AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178172), exError.Message, ResourceStrings.StringTable.GetString2(178176) & CStr(Erl()))
62:         Return True
        End Try
    End Function

    ''' <summary>
    ''' Resets the counters, counts unit rows by status for the chosen scope, sums them into
    ''' _allCount, and runs two scalar queries for booked and blocked units. It then sets
    ''' _availableCount and refreshes the counts through RefreshCountLabels or LoadFloorCounts.
    ''' </summary>
    Public Sub LoadFloorStatusCounts()
        Dim cmdGetInfo As SqlCommand
        Dim dtrGetInfo As SqlDataReader
        Dim dicParameters As Dictionary(Of String, String)
        Dim sSQL_Booking As String
        Dim sSQL_BuildingTapeChart As String = ""
        Dim sArrival As String = ""
        sSQL_Booking = ""
        Dim sSQL_Blocked As String = ""

        dicParameters = Nothing
        cmdGetInfo = Nothing
        dtrGetInfo = Nothing

        Try

            ' An empty DisplayArrivalDate exits before the reset, so the counters keep their
            ' previous values. The Finally block still runs.
            If AppState.DisplayArrivalDate = "" Then
                Exit Sub
            End If

            _allCount = 0
            _selectedFloorId = 0
            _checkInCount = 0
            _occupiedDirtyCount = 0
            _dirtyCount = 0
            _cleanedCount = 0
            _blockedCount = 0
            _cellWidth = 0
            _bookingCount = 0
            _availableCount = 0

            ' Val reads both date strings as numbers, and the earlier one is used. A
            ' DisplayArrivalDate that Val reads as larger than ReferenceDate's is replaced by
            ' ReferenceDate.
            If Val(AppState.DisplayArrivalDate) > Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) Then
                sArrival = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
            Else
                sArrival = AppState.DisplayArrivalDate
            End If

            ' The scope is the first pair, in the order entire property, building, floor, where
            ' either button is Unchecked. If no pair matches, all three SQL strings stay empty and
            ' only the suffix below is appended.
            If btnEntirePropery.Checked = ButtonCheckState.Unchecked Or btnTapeChartEntirePropery.Checked = ButtonCheckState.Unchecked Then
                sSQL_BuildingTapeChart = ResourceStrings.StringTable.GetString2(178180)
                sSQL_Blocked = ResourceStrings.StringTable.GetString2(178184)
                sSQL_Booking = ResourceStrings.StringTable.GetString2(178188)
            ElseIf btnCurentBuilding.Checked = ButtonCheckState.Unchecked Or btnTapeChartCurentBuilding.Checked = ButtonCheckState.Unchecked Then
                sSQL_BuildingTapeChart = ResourceStrings.StringTable.GetString2(178192)
                sSQL_Blocked = ResourceStrings.StringTable.GetString2(178196)
                sSQL_Booking = ResourceStrings.StringTable.GetString2(178200)
            ElseIf btnCurrentFloor.Checked = ButtonCheckState.Unchecked Or btnTapeChartCurrentFloor.Checked = ButtonCheckState.Unchecked Then
                ' For floor scope, a positive page Tag picks the floor-filtered variants. The same
                ' test decides whether a floor parameter is added, which keeps the SQL text and
                ' its parameters matched.
                If Val(tabFloor.SelectedPage.Tag) > 0 Then
                    sSQL_BuildingTapeChart = ResourceStrings.StringTable.GetString2(178204)
                Else
                    sSQL_BuildingTapeChart = ResourceStrings.StringTable.GetString2(178208)
                End If
                If Val(tabFloor.SelectedPage.Tag) > 0 Then
                    sSQL_Blocked = ResourceStrings.StringTable.GetString2(178212)
                Else
                    sSQL_Blocked = ResourceStrings.StringTable.GetString2(178216)
                End If
                If Val(tabFloor.SelectedPage.Tag) > 0 Then
                    sSQL_Booking = ResourceStrings.StringTable.GetString2(178220)
                Else
                    sSQL_Booking = ResourceStrings.StringTable.GetString2(178224)
                End If
            End If

            sSQL_BuildingTapeChart &= ResourceStrings.StringTable.GetString2(178228)

            cmdGetInfo = New SqlCommand

            With cmdGetInfo
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sSQL_BuildingTapeChart
                .Parameters.Clear()
                ' The parameters are the arrival date, the formatted ReferenceDate, the building
                ' from tsBuilding.Tag, the floor when its Tag is positive, and UnitCounts.
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(178232), sArrival)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(178236), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(178240), Val(tsBuilding.Tag))
                If Val(tabFloor.SelectedPage.Tag) > 0 Then
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(178244), Val(tabFloor.SelectedPage.Tag))
                End If
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(178248), Enumerations.gEnumUnitStatus.UnitCounts)
                dtrGetInfo = .ExecuteReader
                If dtrGetInfo.HasRows Then
                    While dtrGetInfo.Read
                        ' Each row adds to one counter by its status value from 1 to 7. Other
                        ' values are not counted, and they are also left out of _allCount.
                        Select Case Val(dtrGetInfo.Item(ResourceStrings.StringTable.GetString2(178252)))
                            Case 1
                                _selectedFloorId = _selectedFloorId + 1
                            Case 2
                                _checkInCount = _checkInCount + 1
                            Case 3
                                _occupiedDirtyCount = _occupiedDirtyCount + 1
                            Case 4
                                _dirtyCount = _dirtyCount + 1
                            Case 5
                                _cleanedCount = _cleanedCount + 1
                            Case 6
                                _blockedCount = _blockedCount + 1
                            Case 7
                                _cellWidth = _cellWidth + 1
                        End Select
                    End While
                End If
            End With

            ' The reader is closed as soon as counting ends, so it is not open during the scalar
            ' queries that follow. Finally checks it again on error paths.
            If dtrGetInfo IsNot Nothing Then
                If Not dtrGetInfo.IsClosed Then
                    dtrGetInfo.Close()
                End If
                dtrGetInfo = Nothing
            End If

            ' For example, 10 rows of status 1, 3 of status 2 and 1 of status 6 give an _allCount
            ' of 14.
            _allCount = _selectedFloorId + _checkInCount + _occupiedDirtyCount + _
                            _dirtyCount + _cleanedCount + _blockedCount + _cellWidth

            ' These parameters reuse the arrival, floor and building values, but not the reference
            ' date or status enum. The floor entry is added only when its Tag is positive.
            dicParameters = New Dictionary(Of String, String)
            dicParameters.Clear()
            dicParameters.Add(ResourceStrings.StringTable.GetString2(178256), sArrival)
            If Val(tabFloor.SelectedPage.Tag) > 0 Then
                dicParameters.Add(ResourceStrings.StringTable.GetString2(178260), CStr(Val(tabFloor.SelectedPage.Tag)))
            End If
            dicParameters.Add(ResourceStrings.StringTable.GetString2(178264), CStr(Val(tsBuilding.Tag)))

            _bookingCount = CInt(Val(DatabaseModule.ExecuteScalarString(sSQL_Booking, dicParameters)))
            _dragStartRow = CInt(Val(DatabaseModule.ExecuteScalarString(sSQL_Blocked, dicParameters)))
            ' For example, 20 status-1 units, 5 booked and 2 blocked give 13 available. The result
            ' goes negative if the scalar counts exceed _selectedFloorId.
            _availableCount = _selectedFloorId - (_bookingCount + _dragStartRow)

            sSQL_BuildingTapeChart = ResourceStrings.StringTable.GetString2(178268)
            ' _isBcrDirty is True when the resource query returns any row.
            _isBcrDirty = DatabaseModule.QueryHasRows(sSQL_BuildingTapeChart)

            ' RefreshCountLabels runs only when the printer is not ready and _isBcrDirty is False.
            ' Every other case uses LoadFloorCounts.
            If Not AppState.IsPrinterReady And Not _isBcrDirty Then
                RefreshCountLabels()
            Else
                LoadFloorCounts()
            End If

        Catch ex As SqlException
            ' SQL errors log the query text with the building, floor tag and arrival date used, so
            ' the failing scope can be traced.
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178272), ex.Message, _
                                 sSQL_BuildingTapeChart & ResourceStrings.StringTable.GetString2(178276) & CStr(Val(tsBuilding.Tag)) & _
                                 ResourceStrings.StringTable.GetString2(178280) & CStr(Val(tabFloor.SelectedPage.Tag)) & _
                                 ResourceStrings.StringTable.GetString2(178284) & sArrival)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178288), ex.Message, "")
        Finally
            ' Finally also runs after the early Exit Sub, and it releases the dictionary, the
            ' reader and the command on every path.
            If dicParameters IsNot Nothing Then
                dicParameters.Clear()
                dicParameters = Nothing
            End If
            If dtrGetInfo IsNot Nothing Then
                If Not dtrGetInfo.IsClosed Then
                    dtrGetInfo.Close()
                End If
                dtrGetInfo = Nothing
            End If
            If cmdGetInfo IsNot Nothing Then
                cmdGetInfo.Parameters.Clear()
                cmdGetInfo = Nothing
            End If
        End Try
    End Sub

    Private Sub SetGuestInfoVisibility(ByVal bVisible As Boolean)
        ' The header text is rebuilt with MessageTokenOne on every call, whatever bVisible is.
        hgTapeGuestInfo.Text = MessageCatalog.GetText(1012, ResourceStrings.StringTable.GetString2(178292)) _
                    .Replace(ResourceStrings.StringTable.GetString2(178296), AppState.MessageTokenOne)

        ' The stay, charges, discount and payment labels and their three values all share one
        ' visibility.
        lblStayPeriod.Visible = bVisible
        lblCharges.Visible = bVisible
        lblDiscount.Visible = bVisible
        lblPayment.Visible = bVisible
        lblChargesValue.Visible = bVisible
        lblDiscountValue.Visible = bVisible
        lblPaymentValue.Visible = bVisible
    End Sub

    Public Sub CloseButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Try
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178300), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Exits silently unless the shared connection is open. Otherwise it reads the balance forward
    ''' for the current shift, gathers fourteen pairs of totals from PaymentTotalsReader, and writes
    ''' the combined amount to lblShiftBalanceAmt.
    ''' </summary>
    Private Sub UpdateShiftBalance()
        If AppState.DbConnection.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim dUnfilteredSwappedA As Double
        Dim dUnfilteredSwappedB As Double
        Dim dUnfilteredA As Double
        Dim dUnfilteredB As Double
        Dim dCategory3TotalsA As Double
        Dim dCategory3TotalsB As Double
        Dim dCategory3SummaryA As Double
        Dim dCategory3SummaryB As Double
        Dim dCategory1TotalsA As Double
        Dim dCategory1TotalsB As Double
        Dim dCategory1SummaryA As Double
        Dim dCategory1SummaryB As Double
        Dim dCategory2TotalsA As Double
        Dim dCategory2TotalsB As Double
        Dim dCategory2SummaryA As Double
        Dim dCategory2SummaryB As Double
        Dim dRangeA As Double
        Dim dRangeB As Double
        Dim dRangeSwappedA As Double
        Dim dRangeSwappedB As Double
        Dim dCategory6A As Double
        Dim dCategory6B As Double
        Dim dCategory1DetailsA As Double
        Dim dCategory1DetailsB As Double
        Dim dCategory3DetailsA As Double
        Dim dCategory3DetailsB As Double
        Dim dCategory2DetailsA As Double
        Dim dCategory2DetailsB As Double
        Dim dBALANCEFORWARD As Double
        Dim dTotal As Double
        Dim cmdGetInfo As SqlCommand
        Dim dtrGetInfo As SqlDataReader
        Dim cmdHistory As New PaymentTotalsReader
        Dim sSQL As String = ""

        cmdGetInfo = New SqlCommand

        Try

            ' ShiftId is concatenated directly into the query text.
            sSQL = ResourceStrings.StringTable.GetString2(178304) & AppState.ShiftId & ""

            With cmdGetInfo
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Connection = AppState.DbConnection
                dtrGetInfo = .ExecuteReader
                If dtrGetInfo.HasRows Then
                    While dtrGetInfo.Read
                        ' The loop keeps the value from the last row. With no rows,
                        ' dBALANCEFORWARD stays 0.
                        dBALANCEFORWARD = Val(dtrGetInfo.Item(ResourceStrings.StringTable.GetString2(178308)))
                    End While
                End If
            End With
            dtrGetInfo.Close()

            ' Each Read call receives an A and a B variable, and only the B values enter the total
            ' below.
            cmdHistory.ReadUnfilteredTotalsSwapped(dUnfilteredSwappedA, dUnfilteredSwappedB)
            cmdHistory.ReadUnfilteredTotals(dUnfilteredA, dUnfilteredB)
            cmdHistory.ReadCategory3Totals(dCategory3TotalsA, dCategory3TotalsB)
            cmdHistory.ReadCategory3Summary(dCategory3SummaryA, dCategory3SummaryB)
            cmdHistory.ReadCategory1Totals(dCategory1TotalsA, dCategory1TotalsB)
            cmdHistory.ReadCategory1Summary(dCategory1SummaryA, dCategory1SummaryB)
            cmdHistory.ReadCategory2Totals(dCategory2TotalsA, dCategory2TotalsB)
            cmdHistory.ReadCategory2Summary(dCategory2SummaryA, dCategory2SummaryB)
            cmdHistory.ReadRangeTotals(dRangeA, dRangeB)
            cmdHistory.ReadRangeTotalsSwapped(dRangeSwappedA, dRangeSwappedB)
            cmdHistory.ReadCategory6Totals(dCategory6A, dCategory6B)
            cmdHistory.ReadCategory1Details(dCategory1DetailsA, dCategory1DetailsB)
            cmdHistory.ReadCategory3Details(dCategory3DetailsA, dCategory3DetailsB)
            cmdHistory.ReadCategory2Details(dCategory2DetailsA, dCategory2DetailsB)

            ' The total is the balance forward plus nine B totals, minus the two swapped B totals.
            ' For example, 100 forward plus 50 unfiltered minus 10 swapped gives 140.
            dTotal = dBALANCEFORWARD + _
                    dUnfilteredB + _
                    dCategory3TotalsB + _
                    dCategory1TotalsB + _
                    dCategory2TotalsB + _
                    dRangeB + _
                    dCategory6B + _
                    dCategory3SummaryB + _
                    dCategory1SummaryB + _
                    dCategory2SummaryB - _
                    (dUnfilteredSwappedB + dRangeSwappedB)

            ' The three detail B totals are subtracted last, so details of 15 turn 140 into 125.
            dTotal = dTotal - (dCategory1DetailsB + _
                                dCategory3DetailsB + _
                                dCategory2DetailsB)

            cmdHistory = Nothing

            ' AppState.AmountFormat supplies the numeric format string for the amount.
            lblShiftBalanceAmt.Text = AppState.CurrencySymbol & Space(1) & Format(dTotal, AppState.AmountFormat)

        Catch ex As Exception
            ' The reader is Nothing when the first ExecuteReader fails, so it is closed only when
            ' it exists and is still open.
            If dtrGetInfo IsNot Nothing AndAlso Not dtrGetInfo.IsClosed Then
                dtrGetInfo.Close()
            End If
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178312), ex.Message, "")
        Finally
            dtrGetInfo = Nothing
        End Try
    End Sub

    Private Sub btnChangeUnitStatus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChangeUnitStatus.Click
        Try
            ' ShowDialog blocks until the dialog closes. Setting the My.Forms instance to Nothing
            ' disposes it, so the next use creates a fresh form.
            Call My.Forms.HousekeepingForm.ShowDialog()
            My.Forms.HousekeepingForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178316), ex.Message, "")
        End Try
    End Sub

    Private Sub mnuChangeYear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuChangeYear.Click
        Try
            Call My.Forms.YearSelectionForm.ShowDialog()
            My.Forms.YearSelectionForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178320), ex.Message, "")
        End Try
    End Sub

    Private Sub OpenViewClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettings.Click, btnSetting.Click
        Try
            ' A visible settings form is only brought to front, but the view refresh below still
            ' runs in either case.
            If My.Forms.SettingsForm.Visible Then
                My.Forms.SettingsForm.BringToFront()
            Else
                Call My.Forms.SettingsForm.ShowDialog()
                My.Forms.SettingsForm = Nothing
            End If

            ' View mode 6 skips the refresh after the settings dialog.
            If AppState.ConfigValue102 = 6 Then
                Exit Sub
            End If

            RefreshByViewMode(sender, e)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178324), ex.Message, "")
        End Try
    End Sub

    Private Sub mnuDailyBalanceReport1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDailyBalanceReport1.Click
        Try
            ' The report uses LastBusinessDate, which LoadFrontDeskState sets to ReferenceDate.
            ' The default instance is released afterwards.
            Call My.Forms.frmDailyBalanceReport.LoadReport(False, AppState.LastBusinessDate, False)
            My.Forms.frmDailyBalanceReport = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(178328), ex.Message, "")
        End Try
    End Sub

#End Region

End Class
