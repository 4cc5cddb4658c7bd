' The form's designer code (the first commit holds its field declarations only): creates the
' controls, places them and sets the captions their names give.
Partial Public Class TapeChartForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me.lblStayPeriod = New System.Windows.Forms.Label()
        Me.mnuSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDiscount = New System.Windows.Forms.ToolStripMenuItem()
        Me.IconTreeView = New System.Windows.Forms.ImageList(Me._components)
        Me.lblCompanyName = New System.Windows.Forms.ToolStripStatusLabel()
        Me.timerHourlyRental = New System.Windows.Forms.Timer(Me._components)
        Me.imgGuestInfo = New System.Windows.Forms.ImageList(Me._components)
        Me.mnuPreviewFolio1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPreviewFolio2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBuilding = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsBuilding_TapeChart = New System.Windows.Forms.ToolStripDropDownButton()
        Me.timerFlashUnits = New System.Windows.Forms.Timer(Me._components)
        Me.timerHourlyFlashUnit = New System.Windows.Forms.Timer(Me._components)
        Me.IconStatus = New System.Windows.Forms.ImageList(Me._components)
        Me.IconBtnSpec = New System.Windows.Forms.ImageList(Me._components)
        Me.lnkOpenUnitData = New System.Windows.Forms.LinkLabel()
        Me.lblLiveChatSupport = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mnuLockDay = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnlockDay = New System.Windows.Forms.ToolStripMenuItem()
        Me.timerNewDay = New System.Windows.Forms.Timer(Me._components)
        Me.timerReminder = New System.Windows.Forms.Timer(Me._components)
        Me.line1 = New ComponentFactory.Krypton.Toolkit.KryptonBorderEdge()
        Me.chkShowRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.lblShiftBalance = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblShiftBalanceAmt = New System.Windows.Forms.ToolStripStatusLabel()
        Me.txtTemp = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.timerHourlyReservation = New System.Windows.Forms.Timer(Me._components)
        Me.mnuCancelReservation = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEntirePropery = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnCurentBuilding = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnCurrentFloor = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnLock = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.timerFlicker = New System.Windows.Forms.Timer(Me._components)
        Me.hgTapeChartStatus = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnTapeChartCurrentFloor = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnTapeChartCurentBuilding = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnTapeChartEntirePropery = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.lblTapeChartAllValue = New System.Windows.Forms.Label()
        Me.lblTapeChartAll = New System.Windows.Forms.Label()
        Me.lblAvailableValue = New System.Windows.Forms.LinkLabel()
        Me.lblAvailable = New System.Windows.Forms.LinkLabel()
        Me.lblWebInventoryValue = New System.Windows.Forms.LinkLabel()
        Me.lblWebInventory = New System.Windows.Forms.LinkLabel()
        Me.lblBookingValue = New System.Windows.Forms.LinkLabel()
        Me.lblBooking = New System.Windows.Forms.LinkLabel()
        Me.lblTapcChartWebInventoryValue = New System.Windows.Forms.Label()
        Me.lblTapChartWebInventory = New System.Windows.Forms.Label()
        Me.lblTapChartAvailableValue = New System.Windows.Forms.Label()
        Me.lblTapChartAvailable = New System.Windows.Forms.Label()
        Me.lblTapChartBookingValue = New System.Windows.Forms.Label()
        Me.lblTapChartBooking = New System.Windows.Forms.Label()
        Me.tabFlashViewInventory = New ComponentFactory.Krypton.Navigator.KryptonNavigator()
        Me.tbpUnitTypeInventory = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.kryptonDockingManager = New ComponentFactory.Krypton.Docking.KryptonDockingManager()
        Me.pnlFlashUnitTypeInventoryLeft = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.hgFlashUnitTypePlanDetail = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.txtFlashPlanTypeRate = New ComponentFactory.Krypton.Toolkit.KryptonRichTextBox()
        Me.pnlHGPlanSubPanel1 = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.lblFlashUnitTypePlan = New System.Windows.Forms.Label()
        Me.lblFlashPlanLine1 = New System.Windows.Forms.Label()
        Me.lblFlashUnitTypePlanValue = New System.Windows.Forms.Label()
        Me.lblFlashPlanRate = New System.Windows.Forms.Label()
        Me.lblFlashPlanType = New System.Windows.Forms.Label()
        Me.KryptonHeaderGroup2 = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.lblFlashLine2 = New System.Windows.Forms.Label()
        Me.lblFlashLine1 = New System.Windows.Forms.Label()
        Me.lblFlashTotalAvailableUnitValue = New System.Windows.Forms.Label()
        Me.lblCleaned = New System.Windows.Forms.LinkLabel()
        Me.lblBlocked = New System.Windows.Forms.LinkLabel()
        Me.lblDirty = New System.Windows.Forms.LinkLabel()
        Me.lblOccupiedDirty = New System.Windows.Forms.LinkLabel()
        Me.lblCheckIn = New System.Windows.Forms.LinkLabel()
        Me.lblTapeChartOccupiedDirtyValue = New System.Windows.Forms.Label()
        Me.lblTapeChartOccupiedDirty = New System.Windows.Forms.Label()
        Me.lblTapeChartReservedValue = New System.Windows.Forms.Label()
        Me.lblTapeChartReserved = New System.Windows.Forms.Label()
        Me.lblTapeChartCleanedValue = New System.Windows.Forms.Label()
        Me.lblTapeChartCleaned = New System.Windows.Forms.Label()
        Me.lblTapeChartBlockedValue = New System.Windows.Forms.Label()
        Me.lblTapeChartBlocked = New System.Windows.Forms.Label()
        Me.lblTapeChartDirtyValue = New System.Windows.Forms.Label()
        Me.lblTapeChartDirty = New System.Windows.Forms.Label()
        Me.lblTapeChartCheckInValue = New System.Windows.Forms.Label()
        Me.lblTapeChartCheckIn = New System.Windows.Forms.Label()
        Me.lblTapeChartVacantValue = New System.Windows.Forms.Label()
        Me.lblTapeChartVacant = New System.Windows.Forms.Label()
        Me.mnuMakeOccupiedClean = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMakeOccupiedDirty = New System.Windows.Forms.ToolStripMenuItem()
        Me.cboSortByUnitAndUnitType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblSort = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.ribbonFD = New ComponentFactory.Krypton.Ribbon.KryptonRibbon()
        Me.btnListView = New ComponentFactory.Krypton.Ribbon.KryptonRibbonQATButton()
        Me.mnuChangeYear = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.mnuSettings = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.mnuNetLock = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.rtabFrontDesk = New ComponentFactory.Krypton.Ribbon.KryptonRibbonTab()
        Me.rGroupWizard = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple2 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnWizardWalkIn = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnWizardGroup = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupReservation = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple4 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnReservation = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupGroup = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple1 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnGroupOpearation = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupLines1 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines()
        Me.btnGroupDataBase = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnGroupTransaction = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupBackOffice = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.rtabCRM = New ComponentFactory.Krypton.Ribbon.KryptonRibbonTab()
        Me.rtabTools = New ComponentFactory.Krypton.Ribbon.KryptonRibbonTab()
        Me.rtabHelp = New ComponentFactory.Krypton.Ribbon.KryptonRibbonTab()
        Me.rgroupHelpDocumentation = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple11 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnHelpContents = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnHelpIndex = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnHelpSearch = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rgroupHelpWeb = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple17 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnZALDETIAHomePagel = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnOnlineSupport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rgroupHelpAbout = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple18 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnAbout = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rTabHouseKeeping = New ComponentFactory.Krypton.Ribbon.KryptonRibbonTab()
        Me.rTabReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonTab()
        Me.btnTapeChartView = New ComponentFactory.Krypton.Ribbon.KryptonRibbonQATButton()
        Me.btnFlashView = New ComponentFactory.Krypton.Ribbon.KryptonRibbonQATButton()
        Me.kcmSeparator3 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.kcmFolio = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmFolioReportHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading()
        Me.kcmFolioReport = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect()
        Me.kcmFolio1ReportHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading()
        Me.kcmFolio1Report = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect()
        Me.kcmFolio2ReportHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading()
        Me.kcmFolio2Report = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect()
        Me.kcmUnitProperties = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmSeperator3 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.kcmExportListView = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmExportTapChartView = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGuestComplementaryReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDailyUnitStatusReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.kcmEmailListView = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmEmailTapChartView = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.cboFlashViewTranStatus = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.btnUnPostingBooking = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        Me.rGroupAccountingReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple34 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnLadgerSummaryReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.cmsLedger = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.mnuGuestLedger = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAccountsReceivableLedger = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdvanceDepositLedger = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnTechnicalSupport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnFacebook = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        Me.btnReservationAuthorization = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.tbpMaximumNights = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBusinessSourceActivityReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEmailMeAvailabilitySummary = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnEmailMeUnitTypeInventory = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgBookingControlRuleNotice = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnBookingControlRuleNotice = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.txtBookingControlRuleNotice = New ComponentFactory.Krypton.Toolkit.KryptonRichTextBox()
        Me.tbpExactNights = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.mnuCRSSaperator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCRSLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnBCRTootip = New ComponentFactory.Krypton.Navigator.ButtonSpecNavigator()
        Me.tbpMinimumNightsStayThrough = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.tbpMaximumNightsStayThrough = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGuestVehicleReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.KryptonRibbonGroupSeparator1 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator()
        Me.KryptonRibbonGroupTriple9 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnNewDay = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupTriple15 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnSetting = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupUnitReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.rGroupGuestReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.rGroupDailyReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.rGroupMonthlyRport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.rGroupYearlyReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple16 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnUnitPlanTypeReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnUnitChangeReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupTriple19 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnGuestDepartureReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupHouseKeepingReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple21 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnHouseKeepingReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupSetUp = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple22 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnHouseKeepingTask = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnHouseKeepingGroup = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupLines5 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines()
        Me.btnUnitTurnDownReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnSpecialRequestReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupSeparator5 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator()
        Me.KryptonRibbonGroupTriple24 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnDailyRentalReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupTriple25 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnMonthlyReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnMonthlyRentalReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupTriple26 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnYearlyReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnYearlyRentalReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupCRMGuest = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple5 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnGuestCategory = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupSeparator2 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator()
        Me.KryptonRibbonGroupTriple6 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnAdvanceGuestSearch = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupCRMContacts = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple7 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnContacMaster = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnContactCategory = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupCRMMisc = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple8 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnLostAndFound = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnGuestMessage = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupTransaction = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple10 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnUndoTransaction = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnRedoTransaction = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupAccount = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple12 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.KryptonRibbonGroupSeparator7 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator()
        Me.KryptonRibbonGroupTriple13 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnAccountsPayable = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupGuest = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple14 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnGuestLedger = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnLateCheckOuts = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupUnit = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple27 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnBlockUnits = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnChangeUnitStatus = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupSeparator10 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator()
        Me.btnUnitComments = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupLines4 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines()
        Me.btnFindUnit = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnRefreshUnits = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnExit = New ComponentFactory.Krypton.Ribbon.ButtonSpecAppMenu()
        Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.RoomViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TapeChartViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnUnitView = New ComponentFactory.Krypton.Ribbon.KryptonRibbonQATButton()
        Me.btnAccountReceivable = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnGuestArrivalReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnUnitReportsOther = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnGuestReportsOther = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnDailyReportsOthers = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnMonthlyReportsOther = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnYearlyReportOther = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonContextMenuSeparator1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.mnuViewType = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItems1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems()
        Me.mnuUnitView = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.mnuListView = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.mnuTapeChartVIew = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.mnuFlashVIew = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.btnGuestDataBase = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupBusinessSource = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple20 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnBusinessSourcePayment = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupMiscellaneous = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple23 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnReminder = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.cmsGuestReports = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.mnuRemainingGuestCheckOutReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsDailyReports = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.mnuDailyShiftReport1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDailySummaryReport1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDailyBalanceReport1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDailyCollectionReport1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDailyCreditCardCollectionReport1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRateChangeReport1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBookingExpireReport1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTaxDetailReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDailyOtherChargeSummaryReport1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsMonthlyReports = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.mnuMonthlyStatasticsReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonthlyCollectionReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonthlyOtherChargesReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonthlyOtherChargesColumnWiseReport1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonthlyCreditCardReport1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonthlyTaxExemptReport1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonthlyTaxExemptClaimReport1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonthltBadDebtsReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonthlyUndoReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonthlyHotelStatatisticsReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsYearlyReports = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.mnuYearlyMTDYTDReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonthlyRefundReport1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.gGroupZReservation = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple28 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnCancelledResReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.cmsUnitReports = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.mnuBlockUnitReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.rGroupMBR = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple30 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnMBRRepoprt = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.cmsCustomizedReport = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.rGroupCustomizedReports = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple33 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnCustomizedReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnHouseKeepingUnitAssignment = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnDailyReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnRaltaVioUpdates = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.mnuChangeDeskUser = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.mnusepDailyReports_Others1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusepDailyReports_Others2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusepDailyReports_Others3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnusepDailyReports_Others4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsMonthlyReportSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsMonthlyReportSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsMonthlyReportSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCreditCardActivityReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnMohelRabbi = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnMohelRabbiReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.mnuGuestClassificationReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonthlyTaxDetailReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBackUp = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.mnuRestore = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuSeparator2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.lblTechnicalSupport = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mnuMakeVacantDirty = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnitsSoldReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeperator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExportListView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportTapChartView = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsDailyRental = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.mnuDailySheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnFolioNotice = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupMiscellaneous_Sep1 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator()
        Me.KryptonRibbonGroupTriple3 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnCRS = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.cmsCRS = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.mnuCRSInventory = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCRSRates = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCRSSeprator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCRSDownloadReservation = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsMonthlyRental = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.mnuMonthlySheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsYearlyRental = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.mnuYearlySheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDailySheet_Revenue = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnBadDebtAssignment = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.mnuMonthlyCommissionReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsMonthlyReportSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.TimerCheckBW = New System.Windows.Forms.Timer(Me._components)
        Me.cmsFlashUnit = New ComponentFactory.Krypton.Toolkit.KryptonContextMenu()
        Me.btnflashUnit = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.btnTapChartViewUnit = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.cmsTapChartUnit = New ComponentFactory.Krypton.Toolkit.KryptonContextMenu()
        Me.btnBusinessSourceCategory = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnRateUnitTypeColor = New ComponentFactory.Krypton.Navigator.ButtonSpecNavigator()
        Me.btnTapChartUnitTypeColor = New ComponentFactory.Krypton.Navigator.ButtonSpecNavigator()
        Me.btnRateView = New ComponentFactory.Krypton.Ribbon.KryptonRibbonQATButton()
        Me.tabRateView = New ComponentFactory.Krypton.Navigator.KryptonNavigator()
        Me.tbpRate = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.flxRate = New FlexCell.Grid()
        Me.hgRate = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.lblToDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblFromDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblPlanType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboRatePlanType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.btnRateShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.dtpFlashRateToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.dtpFlashRateFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.tbpMicroUnitRate = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.flxMicroRate = New FlexCell.Grid()
        Me.hgMicrounitRate = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel2 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblMicroPlanType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboMicroPlanType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.btnMicroUnitRateShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.dtpMicroToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.dtpMicroFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.mnuRateView = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.btnUnitToolTip = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.lblToolTip = New System.Windows.Forms.Label()
        Me.btnUnitViewToolTip = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnFlashViewTooTip = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.lblBlankArea = New System.Windows.Forms.ToolStripStatusLabel()
        Me.zaldetiaTrackBar1 = New ZALDETIA.Controls.TrackBar()
        Me.lblTrackBarValue = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mnuMonthlySheet_Revenue = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGuestListReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonthlyBusinessSourceReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.rCallLogging = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple31 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnUnPostedCalls = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.hgFlashViewChart = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.flxChartGrid = New FlexCell.Grid()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGuestStaySummaryReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuUnitHistoryReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkCurrentStatusInventory = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.pgBarAvailibilitySummary = New System.Windows.Forms.ProgressBar()
        Me.rGroupCharts = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple32 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnADRChart = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnRevPARChart = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rTabCharts = New ComponentFactory.Krypton.Ribbon.KryptonRibbonTab()
        Me.mnuAdultChildDetailReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCashiersReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBusinessSourceAgingReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonthlyCollectionReportPaymentType = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDailyCollectionReportPaymentType = New System.Windows.Forms.ToolStripMenuItem()
        Me.KryptonRibbonGroupTriple29 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnWakeupCall = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnHouseKeepingSummaryReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupMiscellaneous_Sep2 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator()
        Me.btnRangeRateOperation = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnMicroUnitRangeRate = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnCRSBookingReport = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.mnuMultiCurrencyReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsMonthlyReportSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnMultiUnitSelection = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.mnuMonthlyBalanceDueReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDailyDepositReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPlanTypeReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeskUserActivityReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonthlyUnitSoldReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMonthlyBusinessSourceSummaryReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.hgBookingControlRule = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.tabBookingControlRule = New ComponentFactory.Krypton.Navigator.KryptonNavigator()
        Me.tbpSoldOut = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.tbpCloseToDeparture = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.tbpCloseTOArrival = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.tbpMinimumNights = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.gbBCRCriteria = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lblBCRToDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btnBCRShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.lblBCRFromDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.mnuBookingControlRuleView = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.btnBookingControlRule = New ComponentFactory.Krypton.Ribbon.KryptonRibbonQATButton()
        Me.btnEditDelReservation = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.dtpBCRToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.dtpBCRFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.btnBCRBulkOperation = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.lblBCRMessage = New System.Windows.Forms.Label()
        Me.mnuMonthlySalesReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRevenueReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.kcmUnitFunction = New ComponentFactory.Krypton.Toolkit.KryptonContextMenu()
        Me.KryptonContextMenuItems2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems()
        Me.kcmUnitOperation = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmMakeOccupiedClean = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmMakeOccupiedDirty = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmMakeClean = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmMakeVacant = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmMakeVacantDirty = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmMakeUnitBlock = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmMakeUnitUnblock = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmCancelReservation = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmSeparator1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.kcmCheckOut = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmDiscount = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmAmountPaid = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmOtherCharges = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me._components)
        Me.mnuFileSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEditUnit = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.mnuEditGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.timerNetwork = New System.Windows.Forms.Timer(Me._components)
        Me.mnuDeleteDayAndTrans = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.mnuDeleteDay = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteTransaction = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnitFunction = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.mnuUnitOperation = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCheckOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMakeClean = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMakeVacant = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGuestFeedBack = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMakeUnitUnblock = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMakeUnitBlock = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFolio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintFolio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPreviewFolio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuUnitProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.KryptonManager = New ComponentFactory.Krypton.Toolkit.KryptonManager()
        Me.statusStripMain = New System.Windows.Forms.StatusStrip()
        Me.lblDeskClerk = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblDeskClerkValue = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblRaltaVioDate = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblRaltaVioDateValue = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblSystemDate = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblSystemDateValue = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pnlMain = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.toolStripBuilding = New System.Windows.Forms.ToolStrip()
        Me.headerGroup2Blue = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.trDisplayDays = New System.Windows.Forms.TreeView()
        Me.hgUnitStatus = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.lblAllValue = New System.Windows.Forms.LinkLabel()
        Me.lblAll = New System.Windows.Forms.LinkLabel()
        Me.pnlLeft = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.lnkDiscount = New System.Windows.Forms.LinkLabel()
        Me.lnkOpenUnit = New System.Windows.Forms.LinkLabel()
        Me.lnkOtherCharges = New System.Windows.Forms.LinkLabel()
        Me.lnkAmountPaid = New System.Windows.Forms.LinkLabel()
        Me.lnkCheckOut = New System.Windows.Forms.LinkLabel()
        Me.dtpStay = New System.Windows.Forms.DateTimePicker()
        Me.ToolStripNevigation = New System.Windows.Forms.ToolStrip()
        Me.mnuAmountPaid = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOtherCharges = New System.Windows.Forms.ToolStripMenuItem()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tsbMoveFirst = New System.Windows.Forms.ToolStripButton()
        Me.tsbMovePrevious = New System.Windows.Forms.ToolStripButton()
        Me.tsbMoveNext = New System.Windows.Forms.ToolStripButton()
        Me.tsbMoveLast = New System.Windows.Forms.ToolStripButton()
        Me.btnGoMaxDate = New System.Windows.Forms.ToolStripButton()
        Me.pnlLeft_TapeChart = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.toolStripBuilding1 = New System.Windows.Forms.ToolStrip()
        Me.headerGroupTapOperation = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.headerGroupTapNevigation = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.hgTapeGuestInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.lblPaymentValue = New System.Windows.Forms.Label()
        Me.lblDiscountValue = New System.Windows.Forms.Label()
        Me.lblChargesValue = New System.Windows.Forms.Label()
        Me.lblPayment = New System.Windows.Forms.Label()
        Me.lblDiscount = New System.Windows.Forms.Label()
        Me.lblCharges = New System.Windows.Forms.Label()
        Me.lblFlashBlockUnitValue = New System.Windows.Forms.Label()
        Me.lblFlashWebUploadedUnitValue = New System.Windows.Forms.Label()
        Me.lblFlashBookedUnitValue = New System.Windows.Forms.Label()
        Me.lblFlashReservedUnitValuee = New System.Windows.Forms.Label()
        Me.lblFlashCheckInUnitValue = New System.Windows.Forms.Label()
        Me.lblFlashTotalUnitValue = New System.Windows.Forms.Label()
        Me.lblFlashDateValue = New System.Windows.Forms.Label()
        Me.lblFlashUnitTypeValue = New System.Windows.Forms.Label()
        Me.lblFlashTotalAvailableUnit = New System.Windows.Forms.Label()
        Me.lblFlashDate = New System.Windows.Forms.Label()
        Me.lblFlashUnitType = New System.Windows.Forms.Label()
        Me.lblFlashBlockUnit = New System.Windows.Forms.Label()
        Me.lblFlashWebUploadUnit = New System.Windows.Forms.Label()
        Me.lblFlashBookedUnit = New System.Windows.Forms.Label()
        Me.lblFlashReserveUnit = New System.Windows.Forms.Label()
        Me.lblFlashCheckInUnit = New System.Windows.Forms.Label()
        Me.lblFlashTotalUnit = New System.Windows.Forms.Label()
        Me.hgFlashViewNavigation = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.tsFlashViewNavigator = New System.Windows.Forms.ToolStrip()
        Me.tsbFlashViewMoveFirst = New System.Windows.Forms.ToolStripButton()
        Me.tsbFlashViewMovePrev = New System.Windows.Forms.ToolStripButton()
        Me.tsbFlashViewMaxDate = New System.Windows.Forms.ToolStripButton()
        Me.tsbFlashViewMoveNext = New System.Windows.Forms.ToolStripButton()
        Me.tsbFlashViewMoveLast = New System.Windows.Forms.ToolStripButton()
        Me.dtpFlashUnitTypeInvDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.kryptonDockableWorkspace1 = New ComponentFactory.Krypton.Docking.KryptonDockableWorkspace()
        Me.tabFloor = New ComponentFactory.Krypton.Navigator.KryptonNavigator()
        Me.tbpVirtualFloor = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.tbpAvailabilitySummary = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.hgFlashIsCriteria = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.chkCurrentStatusAvailibility = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.btnFlashASShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.dtpFlashASToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.cboFlashASUnitType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.dtpFlashASFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.lblFlashASUnitType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblFlashASFromDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblFlashASToDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.pnlflashViewInventoryGrid = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.flxFlashView = New FlexCell.Grid()
        Me.KryptonGroup1 = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnFlashInvExportToExcel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnFlashInvExportToXML = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnFlashInvExportToPDF = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnFlashInvExportToHTML = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.flxFlashASGrid = New FlexCell.Grid()
        Me.gbExportButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnExportToExcel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnExportToXml = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnExportToPDF = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnExportToHtml = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.lblOccupiedDirtyValue = New System.Windows.Forms.LinkLabel()
        Me.lblReservedValue = New System.Windows.Forms.LinkLabel()
        Me.lblCleanedValue = New System.Windows.Forms.LinkLabel()
        Me.lblVacantValue = New System.Windows.Forms.LinkLabel()
        Me.lblBlockedValue = New System.Windows.Forms.LinkLabel()
        Me.lblCheckInValue = New System.Windows.Forms.LinkLabel()
        Me.lblDirtyValue = New System.Windows.Forms.LinkLabel()
        Me.lblVacant = New System.Windows.Forms.LinkLabel()
        Me.lblReserved = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        Me.lblStayPeriod.Name = "lblStayPeriod"
        Me.lblStayPeriod.Text = "Stay Period"
        Me.lblStayPeriod.AutoSize = True
        Me.mnuDiscount.Text = "Discount"
        Me.lblCompanyName.Text = "Company Name"
        Me.mnuPreviewFolio1.Text = "Preview Folio"
        Me.mnuPreviewFolio2.Text = "Preview Folio"
        Me.tsBuilding.Text = "Building"
        Me.tsBuilding_TapeChart.Text = "Building Tape Chart"
        Me.lnkOpenUnitData.Name = "lnkOpenUnitData"
        Me.lnkOpenUnitData.Text = "Open Unit Data"
        Me.lnkOpenUnitData.AutoSize = True
        Me.lblLiveChatSupport.Text = "Live Chat Support"
        Me.mnuLockDay.Text = "Lock Day"
        Me.mnuUnlockDay.Text = "Unlock Day"
        Me.line1.Name = "line1"
        Me.chkShowRate.Name = "chkShowRate"
        Me.chkShowRate.Text = "Show Rate"
        Me.chkShowRate.AutoSize = True
        Me.lblShiftBalance.Text = "Shift Balance"
        Me.lblShiftBalanceAmt.Text = "Shift Balance Amt"
        Me.txtTemp.Name = "txtTemp"
        Me.mnuCancelReservation.Text = "Cancel Reservation"
        Me.btnEntirePropery.Text = "Entire Propery"
        Me.btnCurentBuilding.Text = "Curent Building"
        Me.btnCurrentFloor.Text = "Current Floor"
        Me.btnLock.Text = "Lock"
        Me.hgTapeChartStatus.Name = "hgTapeChartStatus"
        Me.hgTapeChartStatus.ValuesPrimary.Heading = "Tape Chart Status"
        Me.btnTapeChartCurrentFloor.Text = "Tape Chart Current Floor"
        Me.btnTapeChartCurentBuilding.Text = "Tape Chart Curent Building"
        Me.btnTapeChartEntirePropery.Text = "Tape Chart Entire Propery"
        Me.lblTapeChartAllValue.Name = "lblTapeChartAllValue"
        Me.lblTapeChartAllValue.AutoSize = True
        Me.lblTapeChartAll.Name = "lblTapeChartAll"
        Me.lblTapeChartAll.Text = "All"
        Me.lblTapeChartAll.AutoSize = True
        Me.lblAvailableValue.Name = "lblAvailableValue"
        Me.lblAvailableValue.AutoSize = True
        Me.lblAvailable.Name = "lblAvailable"
        Me.lblAvailable.Text = "Available"
        Me.lblAvailable.AutoSize = True
        Me.lblWebInventoryValue.Name = "lblWebInventoryValue"
        Me.lblWebInventoryValue.AutoSize = True
        Me.lblWebInventory.Name = "lblWebInventory"
        Me.lblWebInventory.Text = "Web Inventory"
        Me.lblWebInventory.AutoSize = True
        Me.lblBookingValue.Name = "lblBookingValue"
        Me.lblBookingValue.AutoSize = True
        Me.lblBooking.Name = "lblBooking"
        Me.lblBooking.Text = "Booking"
        Me.lblBooking.AutoSize = True
        Me.lblTapcChartWebInventoryValue.Name = "lblTapcChartWebInventoryValue"
        Me.lblTapcChartWebInventoryValue.AutoSize = True
        Me.lblTapChartWebInventory.Name = "lblTapChartWebInventory"
        Me.lblTapChartWebInventory.Text = "Web Inventory"
        Me.lblTapChartWebInventory.AutoSize = True
        Me.lblTapChartAvailableValue.Name = "lblTapChartAvailableValue"
        Me.lblTapChartAvailableValue.AutoSize = True
        Me.lblTapChartAvailable.Name = "lblTapChartAvailable"
        Me.lblTapChartAvailable.Text = "Available"
        Me.lblTapChartAvailable.AutoSize = True
        Me.lblTapChartBookingValue.Name = "lblTapChartBookingValue"
        Me.lblTapChartBookingValue.AutoSize = True
        Me.lblTapChartBooking.Name = "lblTapChartBooking"
        Me.lblTapChartBooking.Text = "Booking"
        Me.lblTapChartBooking.AutoSize = True
        Me.tabFlashViewInventory.Name = "tabFlashViewInventory"
        Me.tbpUnitTypeInventory.Name = "tbpUnitTypeInventory"
        Me.tbpUnitTypeInventory.Text = "Unit Type Inventory"
        Me.pnlFlashUnitTypeInventoryLeft.Name = "pnlFlashUnitTypeInventoryLeft"
        Me.hgFlashUnitTypePlanDetail.Name = "hgFlashUnitTypePlanDetail"
        Me.hgFlashUnitTypePlanDetail.ValuesPrimary.Heading = "Flash Unit Type Plan Detail"
        Me.txtFlashPlanTypeRate.Name = "txtFlashPlanTypeRate"
        Me.pnlHGPlanSubPanel1.Name = "pnlHGPlanSubPanel1"
        Me.lblFlashUnitTypePlan.Name = "lblFlashUnitTypePlan"
        Me.lblFlashUnitTypePlan.Text = "Unit Type Plan"
        Me.lblFlashUnitTypePlan.AutoSize = True
        Me.lblFlashPlanLine1.Name = "lblFlashPlanLine1"
        Me.lblFlashPlanLine1.AutoSize = True
        Me.lblFlashUnitTypePlanValue.Name = "lblFlashUnitTypePlanValue"
        Me.lblFlashUnitTypePlanValue.AutoSize = True
        Me.lblFlashPlanRate.Name = "lblFlashPlanRate"
        Me.lblFlashPlanRate.Text = "Plan Rate"
        Me.lblFlashPlanRate.AutoSize = True
        Me.lblFlashPlanType.Name = "lblFlashPlanType"
        Me.lblFlashPlanType.Text = "Plan Type"
        Me.lblFlashPlanType.AutoSize = True
        Me.KryptonHeaderGroup2.Name = "KryptonHeaderGroup2"
        Me.lblFlashLine2.Name = "lblFlashLine2"
        Me.lblFlashLine2.AutoSize = True
        Me.lblFlashLine1.Name = "lblFlashLine1"
        Me.lblFlashLine1.AutoSize = True
        Me.lblFlashTotalAvailableUnitValue.Name = "lblFlashTotalAvailableUnitValue"
        Me.lblFlashTotalAvailableUnitValue.AutoSize = True
        Me.lblCleaned.Name = "lblCleaned"
        Me.lblCleaned.Text = "Cleaned"
        Me.lblCleaned.AutoSize = True
        Me.lblBlocked.Name = "lblBlocked"
        Me.lblBlocked.Text = "Blocked"
        Me.lblBlocked.AutoSize = True
        Me.lblDirty.Name = "lblDirty"
        Me.lblDirty.Text = "Dirty"
        Me.lblDirty.AutoSize = True
        Me.lblOccupiedDirty.Name = "lblOccupiedDirty"
        Me.lblOccupiedDirty.Text = "Occupied Dirty"
        Me.lblOccupiedDirty.AutoSize = True
        Me.lblCheckIn.Name = "lblCheckIn"
        Me.lblCheckIn.Text = "Check In"
        Me.lblCheckIn.AutoSize = True
        Me.lblTapeChartOccupiedDirtyValue.Name = "lblTapeChartOccupiedDirtyValue"
        Me.lblTapeChartOccupiedDirtyValue.AutoSize = True
        Me.lblTapeChartOccupiedDirty.Name = "lblTapeChartOccupiedDirty"
        Me.lblTapeChartOccupiedDirty.Text = "Occupied Dirty"
        Me.lblTapeChartOccupiedDirty.AutoSize = True
        Me.lblTapeChartReservedValue.Name = "lblTapeChartReservedValue"
        Me.lblTapeChartReservedValue.AutoSize = True
        Me.lblTapeChartReserved.Name = "lblTapeChartReserved"
        Me.lblTapeChartReserved.Text = "Reserved"
        Me.lblTapeChartReserved.AutoSize = True
        Me.lblTapeChartCleanedValue.Name = "lblTapeChartCleanedValue"
        Me.lblTapeChartCleanedValue.AutoSize = True
        Me.lblTapeChartCleaned.Name = "lblTapeChartCleaned"
        Me.lblTapeChartCleaned.Text = "Cleaned"
        Me.lblTapeChartCleaned.AutoSize = True
        Me.lblTapeChartBlockedValue.Name = "lblTapeChartBlockedValue"
        Me.lblTapeChartBlockedValue.AutoSize = True
        Me.lblTapeChartBlocked.Name = "lblTapeChartBlocked"
        Me.lblTapeChartBlocked.Text = "Blocked"
        Me.lblTapeChartBlocked.AutoSize = True
        Me.lblTapeChartDirtyValue.Name = "lblTapeChartDirtyValue"
        Me.lblTapeChartDirtyValue.AutoSize = True
        Me.lblTapeChartDirty.Name = "lblTapeChartDirty"
        Me.lblTapeChartDirty.Text = "Dirty"
        Me.lblTapeChartDirty.AutoSize = True
        Me.lblTapeChartCheckInValue.Name = "lblTapeChartCheckInValue"
        Me.lblTapeChartCheckInValue.AutoSize = True
        Me.lblTapeChartCheckIn.Name = "lblTapeChartCheckIn"
        Me.lblTapeChartCheckIn.Text = "Check In"
        Me.lblTapeChartCheckIn.AutoSize = True
        Me.lblTapeChartVacantValue.Name = "lblTapeChartVacantValue"
        Me.lblTapeChartVacantValue.AutoSize = True
        Me.lblTapeChartVacant.Name = "lblTapeChartVacant"
        Me.lblTapeChartVacant.Text = "Vacant"
        Me.lblTapeChartVacant.AutoSize = True
        Me.mnuMakeOccupiedClean.Text = "Make Occupied Clean"
        Me.mnuMakeOccupiedDirty.Text = "Make Occupied Dirty"
        Me.cboSortByUnitAndUnitType.Name = "cboSortByUnitAndUnitType"
        Me.lblSort.Name = "lblSort"
        Me.lblSort.Text = "Sort"
        Me.lblSort.AutoSize = True
        Me.ribbonFD.Name = "ribbonFD"
        Me.btnListView.Text = "List View"
        Me.mnuChangeYear.Text = "Change Year"
        Me.mnuSettings.Text = "Settings"
        Me.mnuNetLock.Text = "Net Lock"
        Me.rtabFrontDesk.Text = "Front Desk"
        Me.rGroupWizard.TextLine1 = "Wizard"
        Me.btnWizardWalkIn.TextLine1 = "Wizard Walk In"
        Me.btnWizardGroup.TextLine1 = "Wizard Group"
        Me.rGroupReservation.TextLine1 = "Reservation"
        Me.btnReservation.TextLine1 = "Reservation"
        Me.rGroupGroup.TextLine1 = "Group"
        Me.btnGroupOpearation.TextLine1 = "Group Opearation"
        Me.btnGroupDataBase.TextLine1 = "Group Data Base"
        Me.btnGroupTransaction.TextLine1 = "Group Transaction"
        Me.rGroupBackOffice.TextLine1 = "Back Office"
        Me.rtabCRM.Text = "CRM"
        Me.rtabTools.Text = "Tools"
        Me.rtabHelp.Text = "Help"
        Me.rgroupHelpDocumentation.TextLine1 = "Help Documentation"
        Me.btnHelpContents.TextLine1 = "Help Contents"
        Me.btnHelpIndex.TextLine1 = "Help Index"
        Me.btnHelpSearch.TextLine1 = "Help Search"
        Me.rgroupHelpWeb.TextLine1 = "Help Web"
        Me.btnZALDETIAHomePagel.TextLine1 = "ZALDETIA Home Pagel"
        Me.btnOnlineSupport.TextLine1 = "Online Support"
        Me.rgroupHelpAbout.TextLine1 = "Help About"
        Me.btnAbout.TextLine1 = "About"
        Me.rTabHouseKeeping.Text = "House Keeping"
        Me.rTabReport.Text = "Report"
        Me.btnTapeChartView.Text = "Tape Chart View"
        Me.btnFlashView.Text = "Flash View"
        Me.kcmFolio.Text = "Folio"
        Me.kcmFolioReportHeading.Text = "Folio Report Heading"
        Me.kcmFolio1ReportHeading.Text = "Folio1Report Heading"
        Me.kcmFolio2ReportHeading.Text = "Folio2Report Heading"
        Me.kcmUnitProperties.Text = "Unit Properties"
        Me.kcmExportListView.Text = "Export List View"
        Me.kcmExportTapChartView.Text = "Export Tap Chart View"
        Me.mnuGuestComplementaryReport.Text = "Guest Complementary Report"
        Me.mnuDailyUnitStatusReport.Text = "Daily Unit Status Report"
        Me.kcmEmailListView.Text = "Email List View"
        Me.kcmEmailTapChartView.Text = "Email Tap Chart View"
        Me.cboFlashViewTranStatus.Name = "cboFlashViewTranStatus"
        Me.btnUnPostingBooking.Text = "Un Posting Booking"
        Me.rGroupAccountingReport.TextLine1 = "Accounting Report"
        Me.btnLadgerSummaryReport.TextLine1 = "Ladger Summary Report"
        Me.cmsLedger.Name = "cmsLedger"
        Me.mnuGuestLedger.Text = "Guest Ledger"
        Me.mnuAccountsReceivableLedger.Text = "Accounts Receivable Ledger"
        Me.mnuAdvanceDepositLedger.Text = "Advance Deposit Ledger"
        Me.btnTechnicalSupport.TextLine1 = "Technical Support"
        Me.btnFacebook.Text = "Facebook"
        Me.btnReservationAuthorization.TextLine1 = "Reservation Authorization"
        Me.tbpMaximumNights.Name = "tbpMaximumNights"
        Me.tbpMaximumNights.Text = "Maximum Nights"
        Me.mnuBusinessSourceActivityReport.Text = "Business Source Activity Report"
        Me.btnEmailMeAvailabilitySummary.Name = "btnEmailMeAvailabilitySummary"
        Me.btnEmailMeAvailabilitySummary.Text = "Email Me Availability Summary"
        Me.btnEmailMeUnitTypeInventory.Name = "btnEmailMeUnitTypeInventory"
        Me.btnEmailMeUnitTypeInventory.Text = "Email Me Unit Type Inventory"
        Me.hgBookingControlRuleNotice.Name = "hgBookingControlRuleNotice"
        Me.hgBookingControlRuleNotice.ValuesPrimary.Heading = "Booking Control Rule Notice"
        Me.btnBookingControlRuleNotice.Text = "Booking Control Rule Notice"
        Me.txtBookingControlRuleNotice.Name = "txtBookingControlRuleNotice"
        Me.tbpExactNights.Name = "tbpExactNights"
        Me.tbpExactNights.Text = "Exact Nights"
        Me.mnuCRSLog.Text = "CRS Log"
        Me.btnBCRTootip.Text = "BCR Tootip"
        Me.tbpMinimumNightsStayThrough.Name = "tbpMinimumNightsStayThrough"
        Me.tbpMinimumNightsStayThrough.Text = "Minimum Nights Stay Through"
        Me.tbpMaximumNightsStayThrough.Name = "tbpMaximumNightsStayThrough"
        Me.tbpMaximumNightsStayThrough.Text = "Maximum Nights Stay Through"
        Me.mnuGuestVehicleReport.Text = "Guest Vehicle Report"
        Me.btnNewDay.TextLine1 = "New Day"
        Me.btnSetting.TextLine1 = "Setting"
        Me.rGroupUnitReport.TextLine1 = "Unit Report"
        Me.rGroupGuestReport.TextLine1 = "Guest Report"
        Me.rGroupDailyReport.TextLine1 = "Daily Report"
        Me.rGroupMonthlyRport.TextLine1 = "Monthly Rport"
        Me.rGroupYearlyReport.TextLine1 = "Yearly Report"
        Me.btnUnitPlanTypeReport.TextLine1 = "Unit Plan Type Report"
        Me.btnUnitChangeReport.TextLine1 = "Unit Change Report"
        Me.btnGuestDepartureReport.TextLine1 = "Guest Departure Report"
        Me.rGroupHouseKeepingReport.TextLine1 = "House Keeping Report"
        Me.btnHouseKeepingReport.TextLine1 = "House Keeping Report"
        Me.rGroupSetUp.TextLine1 = "Set Up"
        Me.btnHouseKeepingTask.TextLine1 = "House Keeping Task"
        Me.btnHouseKeepingGroup.TextLine1 = "House Keeping Group"
        Me.btnUnitTurnDownReport.TextLine1 = "Unit Turn Down Report"
        Me.btnSpecialRequestReport.TextLine1 = "Special Request Report"
        Me.btnDailyRentalReport.TextLine1 = "Daily Rental Report"
        Me.btnMonthlyReport.TextLine1 = "Monthly Report"
        Me.btnMonthlyRentalReport.TextLine1 = "Monthly Rental Report"
        Me.btnYearlyReport.TextLine1 = "Yearly Report"
        Me.btnYearlyRentalReport.TextLine1 = "Yearly Rental Report"
        Me.rGroupCRMGuest.TextLine1 = "CRM Guest"
        Me.btnGuestCategory.TextLine1 = "Guest Category"
        Me.btnAdvanceGuestSearch.TextLine1 = "Advance Guest Search"
        Me.rGroupCRMContacts.TextLine1 = "CRM Contacts"
        Me.btnContacMaster.TextLine1 = "Contac Master"
        Me.btnContactCategory.TextLine1 = "Contact Category"
        Me.rGroupCRMMisc.TextLine1 = "CRM Misc"
        Me.btnLostAndFound.TextLine1 = "Lost And Found"
        Me.btnGuestMessage.TextLine1 = "Guest Message"
        Me.rGroupTransaction.TextLine1 = "Transaction"
        Me.btnUndoTransaction.TextLine1 = "Undo Transaction"
        Me.btnRedoTransaction.TextLine1 = "Redo Transaction"
        Me.rGroupAccount.TextLine1 = "Account"
        Me.btnAccountsPayable.TextLine1 = "Accounts Payable"
        Me.rGroupGuest.TextLine1 = "Guest"
        Me.btnGuestLedger.TextLine1 = "Guest Ledger"
        Me.btnLateCheckOuts.TextLine1 = "Late Check Outs"
        Me.rGroupUnit.TextLine1 = "Unit"
        Me.btnBlockUnits.TextLine1 = "Block Units"
        Me.btnChangeUnitStatus.TextLine1 = "Change Unit Status"
        Me.btnUnitComments.TextLine1 = "Unit Comments"
        Me.btnFindUnit.TextLine1 = "Find Unit"
        Me.btnRefreshUnits.TextLine1 = "Refresh Units"
        Me.contextMenuStrip1.Name = "contextMenuStrip1"
        Me.RoomViewToolStripMenuItem.Text = "Room View"
        Me.ListViewToolStripMenuItem.Text = "List View"
        Me.TapeChartViewToolStripMenuItem.Text = "Tape Chart View"
        Me.btnUnitView.Text = "Unit View"
        Me.btnAccountReceivable.TextLine1 = "Account Receivable"
        Me.btnGuestArrivalReport.TextLine1 = "Guest Arrival Report"
        Me.btnUnitReportsOther.TextLine1 = "Unit Reports Other"
        Me.btnGuestReportsOther.TextLine1 = "Guest Reports Other"
        Me.btnDailyReportsOthers.TextLine1 = "Daily Reports Others"
        Me.btnMonthlyReportsOther.TextLine1 = "Monthly Reports Other"
        Me.btnYearlyReportOther.TextLine1 = "Yearly Report Other"
        Me.mnuViewType.Text = "View Type"
        Me.mnuUnitView.Text = "Unit View"
        Me.mnuListView.Text = "List View"
        Me.mnuTapeChartVIew.Text = "Tape Chart V Iew"
        Me.mnuFlashVIew.Text = "Flash V Iew"
        Me.btnGuestDataBase.TextLine1 = "Guest Data Base"
        Me.rGroupBusinessSource.TextLine1 = "Business Source"
        Me.btnBusinessSourcePayment.TextLine1 = "Business Source Payment"
        Me.rGroupMiscellaneous.TextLine1 = "Miscellaneous"
        Me.btnReminder.TextLine1 = "Reminder"
        Me.cmsGuestReports.Name = "cmsGuestReports"
        Me.mnuRemainingGuestCheckOutReport.Text = "Remaining Guest Check Out Report"
        Me.cmsDailyReports.Name = "cmsDailyReports"
        Me.mnuDailyShiftReport1.Text = "Daily Shift Report"
        Me.mnuDailySummaryReport1.Text = "Daily Summary Report"
        Me.mnuDailyBalanceReport1.Text = "Daily Balance Report"
        Me.mnuDailyCollectionReport1.Text = "Daily Collection Report"
        Me.mnuDailyCreditCardCollectionReport1.Text = "Daily Credit Card Collection Report"
        Me.mnuRateChangeReport1.Text = "Rate Change Report"
        Me.mnuBookingExpireReport1.Text = "Booking Expire Report"
        Me.mnuTaxDetailReport.Text = "Tax Detail Report"
        Me.mnuDailyOtherChargeSummaryReport1.Text = "Daily Other Charge Summary Report"
        Me.cmsMonthlyReports.Name = "cmsMonthlyReports"
        Me.mnuMonthlyStatasticsReport.Text = "Monthly Statastics Report"
        Me.mnuMonthlyCollectionReport.Text = "Monthly Collection Report"
        Me.mnuMonthlyOtherChargesReport.Text = "Monthly Other Charges Report"
        Me.mnuMonthlyOtherChargesColumnWiseReport1.Text = "Monthly Other Charges Column Wise Report"
        Me.mnuMonthlyCreditCardReport1.Text = "Monthly Credit Card Report"
        Me.mnuMonthlyTaxExemptReport1.Text = "Monthly Tax Exempt Report"
        Me.mnuMonthlyTaxExemptClaimReport1.Text = "Monthly Tax Exempt Claim Report"
        Me.mnuMonthltBadDebtsReport.Text = "Monthlt Bad Debts Report"
        Me.mnuMonthlyUndoReport.Text = "Monthly Undo Report"
        Me.mnuMonthlyHotelStatatisticsReport.Text = "Monthly Hotel Statatistics Report"
        Me.cmsYearlyReports.Name = "cmsYearlyReports"
        Me.mnuYearlyMTDYTDReport.Text = "Yearly MTDYTD Report"
        Me.mnuMonthlyRefundReport1.Text = "Monthly Refund Report"
        Me.gGroupZReservation.TextLine1 = "Reservation"
        Me.btnCancelledResReport.TextLine1 = "Cancelled Res Report"
        Me.cmsUnitReports.Name = "cmsUnitReports"
        Me.mnuBlockUnitReport.Text = "Block Unit Report"
        Me.rGroupMBR.TextLine1 = "MBR"
        Me.btnMBRRepoprt.TextLine1 = "MBR Repoprt"
        Me.cmsCustomizedReport.Name = "cmsCustomizedReport"
        Me.rGroupCustomizedReports.TextLine1 = "Customized Reports"
        Me.btnCustomizedReport.TextLine1 = "Customized Report"
        Me.btnHouseKeepingUnitAssignment.TextLine1 = "House Keeping Unit Assignment"
        Me.btnDailyReport.TextLine1 = "Daily Report"
        Me.btnRaltaVioUpdates.TextLine1 = "Ralta Vio Updates"
        Me.mnuChangeDeskUser.Text = "Change Desk User"
        Me.mnuCreditCardActivityReport.Text = "Credit Card Activity Report"
        Me.btnMohelRabbi.TextLine1 = "Mohel Rabbi"
        Me.btnMohelRabbiReport.TextLine1 = "Mohel Rabbi Report"
        Me.mnuGuestClassificationReport.Text = "Guest Classification Report"
        Me.mnuMonthlyTaxDetailReport.Text = "Monthly Tax Detail Report"
        Me.mnuBackUp.Text = "Back Up"
        Me.mnuRestore.Text = "Restore"
        Me.lblTechnicalSupport.Text = "Technical Support"
        Me.mnuMakeVacantDirty.Text = "Make Vacant Dirty"
        Me.mnuUnitsSoldReport.Text = "Units Sold Report"
        Me.mnuExportListView.Text = "Export List View"
        Me.mnuExportTapChartView.Text = "Export Tap Chart View"
        Me.cmsDailyRental.Name = "cmsDailyRental"
        Me.mnuDailySheet.Text = "Daily Sheet"
        Me.btnFolioNotice.TextLine1 = "Folio Notice"
        Me.btnCRS.TextLine1 = "CRS"
        Me.cmsCRS.Name = "cmsCRS"
        Me.mnuCRSInventory.Text = "CRS Inventory"
        Me.mnuCRSRates.Text = "CRS Rates"
        Me.mnuCRSDownloadReservation.Text = "CRS Download Reservation"
        Me.cmsMonthlyRental.Name = "cmsMonthlyRental"
        Me.mnuMonthlySheet.Text = "Monthly Sheet"
        Me.cmsYearlyRental.Name = "cmsYearlyRental"
        Me.mnuYearlySheet.Text = "Yearly Sheet"
        Me.mnuDailySheet_Revenue.Text = "Daily Sheet Revenue"
        Me.btnBadDebtAssignment.TextLine1 = "Bad Debt Assignment"
        Me.mnuMonthlyCommissionReport.Text = "Monthly Commission Report"
        Me.btnflashUnit.Name = "btnflashUnit"
        Me.btnflashUnit.Text = "flash Unit"
        Me.btnTapChartViewUnit.Name = "btnTapChartViewUnit"
        Me.btnTapChartViewUnit.Text = "Tap Chart View Unit"
        Me.btnBusinessSourceCategory.TextLine1 = "Business Source Category"
        Me.btnRateUnitTypeColor.Text = "Rate Unit Type Color"
        Me.btnTapChartUnitTypeColor.Text = "Tap Chart Unit Type Color"
        Me.btnRateView.Text = "Rate View"
        Me.tabRateView.Name = "tabRateView"
        Me.tbpRate.Name = "tbpRate"
        Me.tbpRate.Text = "Rate"
        Me.flxRate.Name = "flxRate"
        Me.hgRate.Name = "hgRate"
        Me.hgRate.ValuesPrimary.Heading = "Rate"
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Text = "To Date"
        Me.lblToDate.AutoSize = True
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.Text = "From Date"
        Me.lblFromDate.AutoSize = True
        Me.lblPlanType.Name = "lblPlanType"
        Me.lblPlanType.Text = "Plan Type"
        Me.lblPlanType.AutoSize = True
        Me.cboRatePlanType.Name = "cboRatePlanType"
        Me.btnRateShow.Name = "btnRateShow"
        Me.btnRateShow.Text = "Rate Show"
        Me.dtpFlashRateToDate.Name = "dtpFlashRateToDate"
        Me.dtpFlashRateFromDate.Name = "dtpFlashRateFromDate"
        Me.tbpMicroUnitRate.Name = "tbpMicroUnitRate"
        Me.tbpMicroUnitRate.Text = "Micro Unit Rate"
        Me.flxMicroRate.Name = "flxMicroRate"
        Me.hgMicrounitRate.Name = "hgMicrounitRate"
        Me.hgMicrounitRate.ValuesPrimary.Heading = "Microunit Rate"
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.AutoSize = True
        Me.KryptonLabel2.Name = "KryptonLabel2"
        Me.KryptonLabel2.AutoSize = True
        Me.lblMicroPlanType.Name = "lblMicroPlanType"
        Me.lblMicroPlanType.Text = "Micro Plan Type"
        Me.lblMicroPlanType.AutoSize = True
        Me.cboMicroPlanType.Name = "cboMicroPlanType"
        Me.btnMicroUnitRateShow.Name = "btnMicroUnitRateShow"
        Me.btnMicroUnitRateShow.Text = "Micro Unit Rate Show"
        Me.dtpMicroToDate.Name = "dtpMicroToDate"
        Me.dtpMicroFromDate.Name = "dtpMicroFromDate"
        Me.mnuRateView.Text = "Rate View"
        Me.btnUnitToolTip.Text = "Unit Tool Tip"
        Me.lblToolTip.Name = "lblToolTip"
        Me.lblToolTip.AutoSize = True
        Me.btnUnitViewToolTip.Text = "Unit View Tool Tip"
        Me.btnFlashViewTooTip.Text = "Flash View Too Tip"
        Me.zaldetiaTrackBar1.Name = "zaldetiaTrackBar1"
        Me.mnuMonthlySheet_Revenue.Text = "Monthly Sheet Revenue"
        Me.mnuGuestListReport.Text = "Guest List Report"
        Me.mnuMonthlyBusinessSourceReport.Text = "Monthly Business Source Report"
        Me.rCallLogging.TextLine1 = "r Call Logging"
        Me.btnUnPostedCalls.TextLine1 = "Un Posted Calls"
        Me.hgFlashViewChart.Name = "hgFlashViewChart"
        Me.hgFlashViewChart.ValuesPrimary.Heading = "Flash View Chart"
        Me.flxChartGrid.Name = "flxChartGrid"
        Me.mnuGuestStaySummaryReport.Text = "Guest Stay Summary Report"
        Me.mnuUnitHistoryReport.Text = "Unit History Report"
        Me.chkCurrentStatusInventory.Name = "chkCurrentStatusInventory"
        Me.chkCurrentStatusInventory.Text = "Current Status Inventory"
        Me.chkCurrentStatusInventory.AutoSize = True
        Me.pgBarAvailibilitySummary.Name = "pgBarAvailibilitySummary"
        Me.rGroupCharts.TextLine1 = "Charts"
        Me.btnADRChart.TextLine1 = "ADR Chart"
        Me.btnRevPARChart.TextLine1 = "Rev PAR Chart"
        Me.rTabCharts.Text = "Charts"
        Me.mnuAdultChildDetailReport.Text = "Adult Child Detail Report"
        Me.mnuCashiersReport.Text = "Cashiers Report"
        Me.mnuBusinessSourceAgingReport.Text = "Business Source Aging Report"
        Me.mnuMonthlyCollectionReportPaymentType.Text = "Monthly Collection Report Payment Type"
        Me.mnuDailyCollectionReportPaymentType.Text = "Daily Collection Report Payment Type"
        Me.btnWakeupCall.TextLine1 = "Wakeup Call"
        Me.btnHouseKeepingSummaryReport.TextLine1 = "House Keeping Summary Report"
        Me.btnRangeRateOperation.Text = "Range Rate Operation"
        Me.btnMicroUnitRangeRate.Text = "Micro Unit Range Rate"
        Me.btnCRSBookingReport.TextLine1 = "CRS Booking Report"
        Me.mnuMultiCurrencyReport.Text = "Multi Currency Report"
        Me.btnMultiUnitSelection.TextLine1 = "Multi Unit Selection"
        Me.mnuMonthlyBalanceDueReport.Text = "Monthly Balance Due Report"
        Me.mnuDailyDepositReport.Text = "Daily Deposit Report"
        Me.mnuPlanTypeReport.Text = "Plan Type Report"
        Me.mnuDeskUserActivityReport.Text = "Desk User Activity Report"
        Me.mnuMonthlyUnitSoldReport.Text = "Monthly Unit Sold Report"
        Me.mnuMonthlyBusinessSourceSummaryReport.Text = "Monthly Business Source Summary Report"
        Me.hgBookingControlRule.Name = "hgBookingControlRule"
        Me.hgBookingControlRule.ValuesPrimary.Heading = "Booking Control Rule"
        Me.tabBookingControlRule.Name = "tabBookingControlRule"
        Me.tbpSoldOut.Name = "tbpSoldOut"
        Me.tbpSoldOut.Text = "Sold Out"
        Me.tbpCloseToDeparture.Name = "tbpCloseToDeparture"
        Me.tbpCloseToDeparture.Text = "Close To Departure"
        Me.tbpCloseTOArrival.Name = "tbpCloseTOArrival"
        Me.tbpCloseTOArrival.Text = "Close TO Arrival"
        Me.tbpMinimumNights.Name = "tbpMinimumNights"
        Me.tbpMinimumNights.Text = "Minimum Nights"
        Me.gbBCRCriteria.Name = "gbBCRCriteria"
        Me.lblBCRToDate.Name = "lblBCRToDate"
        Me.lblBCRToDate.Text = "BCR To Date"
        Me.lblBCRToDate.AutoSize = True
        Me.btnBCRShow.Name = "btnBCRShow"
        Me.btnBCRShow.Text = "BCR Show"
        Me.lblBCRFromDate.Name = "lblBCRFromDate"
        Me.lblBCRFromDate.Text = "BCR From Date"
        Me.lblBCRFromDate.AutoSize = True
        Me.mnuBookingControlRuleView.Text = "Booking Control Rule View"
        Me.btnBookingControlRule.Text = "Booking Control Rule"
        Me.btnEditDelReservation.TextLine1 = "Edit Del Reservation"
        Me.dtpBCRToDate.Name = "dtpBCRToDate"
        Me.dtpBCRFromDate.Name = "dtpBCRFromDate"
        Me.btnBCRBulkOperation.Text = "BCR Bulk Operation"
        Me.lblBCRMessage.Name = "lblBCRMessage"
        Me.lblBCRMessage.Text = "BCR Message"
        Me.lblBCRMessage.AutoSize = True
        Me.mnuMonthlySalesReport.Text = "Monthly Sales Report"
        Me.mnuRevenueReport.Text = "Revenue Report"
        Me.kcmUnitOperation.Text = "Unit Operation"
        Me.kcmMakeOccupiedClean.Text = "Make Occupied Clean"
        Me.kcmMakeOccupiedDirty.Text = "Make Occupied Dirty"
        Me.kcmMakeClean.Text = "Make Clean"
        Me.kcmMakeVacant.Text = "Make Vacant"
        Me.kcmMakeVacantDirty.Text = "Make Vacant Dirty"
        Me.kcmMakeUnitBlock.Text = "Make Unit Block"
        Me.kcmMakeUnitUnblock.Text = "Make Unit Unblock"
        Me.kcmCancelReservation.Text = "Cancel Reservation"
        Me.kcmCheckOut.Text = "Check Out"
        Me.kcmDiscount.Text = "Discount"
        Me.kcmAmountPaid.Text = "Amount Paid"
        Me.kcmOtherCharges.Text = "Other Charges"
        Me.mnuEditUnit.Name = "mnuEditUnit"
        Me.mnuEditGrid.Text = "Edit Grid"
        Me.mnuDeleteDayAndTrans.Name = "mnuDeleteDayAndTrans"
        Me.mnuDeleteDay.Text = "Delete Day"
        Me.mnuDeleteTransaction.Text = "Delete Transaction"
        Me.mnuUnitFunction.Name = "mnuUnitFunction"
        Me.mnuUnitOperation.Text = "Unit Operation"
        Me.mnuCheckOut.Text = "Check Out"
        Me.mnuMakeClean.Text = "Make Clean"
        Me.mnuMakeVacant.Text = "Make Vacant"
        Me.mnuGuestFeedBack.Text = "Guest Feed Back"
        Me.mnuMakeUnitUnblock.Text = "Make Unit Unblock"
        Me.mnuMakeUnitBlock.Text = "Make Unit Block"
        Me.mnuFolio.Text = "Folio"
        Me.mnuPrintFolio.Text = "Print Folio"
        Me.mnuPreviewFolio.Text = "Preview Folio"
        Me.mnuUnitProperties.Text = "Unit Properties"
        Me.statusStripMain.Name = "statusStripMain"
        Me.lblDeskClerk.Text = "Desk Clerk"
        Me.lblRaltaVioDate.Text = "Ralta Vio Date"
        Me.lblSystemDate.Text = "System Date"
        Me.pnlMain.Name = "pnlMain"
        Me.toolStripBuilding.Name = "toolStripBuilding"
        Me.headerGroup2Blue.Name = "headerGroup2Blue"
        Me.trDisplayDays.Name = "trDisplayDays"
        Me.hgUnitStatus.Name = "hgUnitStatus"
        Me.hgUnitStatus.ValuesPrimary.Heading = "Unit Status"
        Me.lblAllValue.Name = "lblAllValue"
        Me.lblAllValue.AutoSize = True
        Me.lblAll.Name = "lblAll"
        Me.lblAll.Text = "All"
        Me.lblAll.AutoSize = True
        Me.pnlLeft.Name = "pnlLeft"
        Me.lnkDiscount.Name = "lnkDiscount"
        Me.lnkDiscount.Text = "Discount"
        Me.lnkDiscount.AutoSize = True
        Me.lnkOpenUnit.Name = "lnkOpenUnit"
        Me.lnkOpenUnit.Text = "Open Unit"
        Me.lnkOpenUnit.AutoSize = True
        Me.lnkOtherCharges.Name = "lnkOtherCharges"
        Me.lnkOtherCharges.Text = "Other Charges"
        Me.lnkOtherCharges.AutoSize = True
        Me.lnkAmountPaid.Name = "lnkAmountPaid"
        Me.lnkAmountPaid.Text = "Amount Paid"
        Me.lnkAmountPaid.AutoSize = True
        Me.lnkCheckOut.Name = "lnkCheckOut"
        Me.lnkCheckOut.Text = "Check Out"
        Me.lnkCheckOut.AutoSize = True
        Me.dtpStay.Name = "dtpStay"
        Me.ToolStripNevigation.Name = "ToolStripNevigation"
        Me.mnuAmountPaid.Text = "Amount Paid"
        Me.mnuOtherCharges.Text = "Other Charges"
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox1.Name = "PictureBox1"
        Me.tsbMoveFirst.Text = "Move First"
        Me.tsbMovePrevious.Text = "Move Previous"
        Me.tsbMoveNext.Text = "Move Next"
        Me.tsbMoveLast.Text = "Move Last"
        Me.btnGoMaxDate.Text = "Go Max Date"
        Me.pnlLeft_TapeChart.Name = "pnlLeft_TapeChart"
        Me.toolStripBuilding1.Name = "toolStripBuilding1"
        Me.headerGroupTapOperation.Name = "headerGroupTapOperation"
        Me.headerGroupTapOperation.ValuesPrimary.Heading = "Tap Operation"
        Me.headerGroupTapNevigation.Name = "headerGroupTapNevigation"
        Me.headerGroupTapNevigation.ValuesPrimary.Heading = "Tap Nevigation"
        Me.hgTapeGuestInfo.Name = "hgTapeGuestInfo"
        Me.hgTapeGuestInfo.ValuesPrimary.Heading = "Tape Guest Info"
        Me.lblPaymentValue.Name = "lblPaymentValue"
        Me.lblPaymentValue.AutoSize = True
        Me.lblDiscountValue.Name = "lblDiscountValue"
        Me.lblDiscountValue.AutoSize = True
        Me.lblChargesValue.Name = "lblChargesValue"
        Me.lblChargesValue.AutoSize = True
        Me.lblPayment.Name = "lblPayment"
        Me.lblPayment.Text = "Payment"
        Me.lblPayment.AutoSize = True
        Me.lblDiscount.Name = "lblDiscount"
        Me.lblDiscount.Text = "Discount"
        Me.lblDiscount.AutoSize = True
        Me.lblCharges.Name = "lblCharges"
        Me.lblCharges.Text = "Charges"
        Me.lblCharges.AutoSize = True
        Me.lblFlashBlockUnitValue.Name = "lblFlashBlockUnitValue"
        Me.lblFlashBlockUnitValue.AutoSize = True
        Me.lblFlashWebUploadedUnitValue.Name = "lblFlashWebUploadedUnitValue"
        Me.lblFlashWebUploadedUnitValue.AutoSize = True
        Me.lblFlashBookedUnitValue.Name = "lblFlashBookedUnitValue"
        Me.lblFlashBookedUnitValue.AutoSize = True
        Me.lblFlashReservedUnitValuee.Name = "lblFlashReservedUnitValuee"
        Me.lblFlashReservedUnitValuee.AutoSize = True
        Me.lblFlashCheckInUnitValue.Name = "lblFlashCheckInUnitValue"
        Me.lblFlashCheckInUnitValue.AutoSize = True
        Me.lblFlashTotalUnitValue.Name = "lblFlashTotalUnitValue"
        Me.lblFlashTotalUnitValue.AutoSize = True
        Me.lblFlashDateValue.Name = "lblFlashDateValue"
        Me.lblFlashDateValue.AutoSize = True
        Me.lblFlashUnitTypeValue.Name = "lblFlashUnitTypeValue"
        Me.lblFlashUnitTypeValue.AutoSize = True
        Me.lblFlashTotalAvailableUnit.Name = "lblFlashTotalAvailableUnit"
        Me.lblFlashTotalAvailableUnit.Text = "Total Available Unit"
        Me.lblFlashTotalAvailableUnit.AutoSize = True
        Me.lblFlashDate.Name = "lblFlashDate"
        Me.lblFlashDate.Text = "Date"
        Me.lblFlashDate.AutoSize = True
        Me.lblFlashUnitType.Name = "lblFlashUnitType"
        Me.lblFlashUnitType.Text = "Unit Type"
        Me.lblFlashUnitType.AutoSize = True
        Me.lblFlashBlockUnit.Name = "lblFlashBlockUnit"
        Me.lblFlashBlockUnit.Text = "Block Unit"
        Me.lblFlashBlockUnit.AutoSize = True
        Me.lblFlashWebUploadUnit.Name = "lblFlashWebUploadUnit"
        Me.lblFlashWebUploadUnit.Text = "Web Upload Unit"
        Me.lblFlashWebUploadUnit.AutoSize = True
        Me.lblFlashBookedUnit.Name = "lblFlashBookedUnit"
        Me.lblFlashBookedUnit.Text = "Booked Unit"
        Me.lblFlashBookedUnit.AutoSize = True
        Me.lblFlashReserveUnit.Name = "lblFlashReserveUnit"
        Me.lblFlashReserveUnit.Text = "Reserve Unit"
        Me.lblFlashReserveUnit.AutoSize = True
        Me.lblFlashCheckInUnit.Name = "lblFlashCheckInUnit"
        Me.lblFlashCheckInUnit.Text = "Check In Unit"
        Me.lblFlashCheckInUnit.AutoSize = True
        Me.lblFlashTotalUnit.Name = "lblFlashTotalUnit"
        Me.lblFlashTotalUnit.Text = "Total Unit"
        Me.lblFlashTotalUnit.AutoSize = True
        Me.hgFlashViewNavigation.Name = "hgFlashViewNavigation"
        Me.hgFlashViewNavigation.ValuesPrimary.Heading = "Flash View Navigation"
        Me.tsFlashViewNavigator.Name = "tsFlashViewNavigator"
        Me.tsbFlashViewMoveFirst.Text = "Flash View Move First"
        Me.tsbFlashViewMovePrev.Text = "Flash View Move Prev"
        Me.tsbFlashViewMaxDate.Text = "Flash View Max Date"
        Me.tsbFlashViewMoveNext.Text = "Flash View Move Next"
        Me.tsbFlashViewMoveLast.Text = "Flash View Move Last"
        Me.dtpFlashUnitTypeInvDate.Name = "dtpFlashUnitTypeInvDate"
        Me.kryptonDockableWorkspace1.Name = "kryptonDockableWorkspace1"
        Me.tabFloor.Name = "tabFloor"
        Me.tbpVirtualFloor.Name = "tbpVirtualFloor"
        Me.tbpVirtualFloor.Text = "Virtual Floor"
        Me.tbpAvailabilitySummary.Name = "tbpAvailabilitySummary"
        Me.tbpAvailabilitySummary.Text = "Availability Summary"
        Me.hgFlashIsCriteria.Name = "hgFlashIsCriteria"
        Me.hgFlashIsCriteria.ValuesPrimary.Heading = "Flash Is Criteria"
        Me.chkCurrentStatusAvailibility.Name = "chkCurrentStatusAvailibility"
        Me.chkCurrentStatusAvailibility.Text = "Current Status Availibility"
        Me.chkCurrentStatusAvailibility.AutoSize = True
        Me.btnFlashASShow.Name = "btnFlashASShow"
        Me.btnFlashASShow.Text = "Flash AS Show"
        Me.dtpFlashASToDate.Name = "dtpFlashASToDate"
        Me.cboFlashASUnitType.Name = "cboFlashASUnitType"
        Me.dtpFlashASFromDate.Name = "dtpFlashASFromDate"
        Me.lblFlashASUnitType.Name = "lblFlashASUnitType"
        Me.lblFlashASUnitType.Text = "Unit Type"
        Me.lblFlashASUnitType.AutoSize = True
        Me.lblFlashASFromDate.Name = "lblFlashASFromDate"
        Me.lblFlashASFromDate.Text = "From Date"
        Me.lblFlashASFromDate.AutoSize = True
        Me.lblFlashASToDate.Name = "lblFlashASToDate"
        Me.lblFlashASToDate.Text = "To Date"
        Me.lblFlashASToDate.AutoSize = True
        Me.pnlflashViewInventoryGrid.Name = "pnlflashViewInventoryGrid"
        Me.flxFlashView.Name = "flxFlashView"
        Me.KryptonGroup1.Name = "KryptonGroup1"
        Me.btnFlashInvExportToExcel.Name = "btnFlashInvExportToExcel"
        Me.btnFlashInvExportToExcel.Text = "Flash Inv Export To Excel"
        Me.btnFlashInvExportToXML.Name = "btnFlashInvExportToXML"
        Me.btnFlashInvExportToXML.Text = "Flash Inv Export To XML"
        Me.btnFlashInvExportToPDF.Name = "btnFlashInvExportToPDF"
        Me.btnFlashInvExportToPDF.Text = "Flash Inv Export To PDF"
        Me.btnFlashInvExportToHTML.Name = "btnFlashInvExportToHTML"
        Me.btnFlashInvExportToHTML.Text = "Flash Inv Export To HTML"
        Me.flxFlashASGrid.Name = "flxFlashASGrid"
        Me.gbExportButton.Name = "gbExportButton"
        Me.btnExportToExcel.Name = "btnExportToExcel"
        Me.btnExportToExcel.Text = "Export To Excel"
        Me.btnExportToXml.Name = "btnExportToXml"
        Me.btnExportToXml.Text = "Export To Xml"
        Me.btnExportToPDF.Name = "btnExportToPDF"
        Me.btnExportToPDF.Text = "Export To PDF"
        Me.btnExportToHtml.Name = "btnExportToHtml"
        Me.btnExportToHtml.Text = "Export To Html"
        Me.lblOccupiedDirtyValue.Name = "lblOccupiedDirtyValue"
        Me.lblOccupiedDirtyValue.AutoSize = True
        Me.lblReservedValue.Name = "lblReservedValue"
        Me.lblReservedValue.AutoSize = True
        Me.lblCleanedValue.Name = "lblCleanedValue"
        Me.lblCleanedValue.AutoSize = True
        Me.lblVacantValue.Name = "lblVacantValue"
        Me.lblVacantValue.AutoSize = True
        Me.lblBlockedValue.Name = "lblBlockedValue"
        Me.lblBlockedValue.AutoSize = True
        Me.lblCheckInValue.Name = "lblCheckInValue"
        Me.lblCheckInValue.AutoSize = True
        Me.lblDirtyValue.Name = "lblDirtyValue"
        Me.lblDirtyValue.AutoSize = True
        Me.lblVacant.Name = "lblVacant"
        Me.lblVacant.Text = "Vacant"
        Me.lblVacant.AutoSize = True
        Me.lblReserved.Name = "lblReserved"
        Me.lblReserved.Text = "Reserved"
        Me.lblReserved.AutoSize = True
        Me.btnUnitReportsOther.ButtonType = ComponentFactory.Krypton.Ribbon.GroupButtonType.DropDown
        Me.btnUnitReportsOther.ContextMenuStrip = Me.cmsUnitReports
        Me.btnGuestReportsOther.ButtonType = ComponentFactory.Krypton.Ribbon.GroupButtonType.DropDown
        Me.btnGuestReportsOther.ContextMenuStrip = Me.cmsGuestReports
        Me.btnDailyReportsOthers.ButtonType = ComponentFactory.Krypton.Ribbon.GroupButtonType.DropDown
        Me.btnDailyReportsOthers.ContextMenuStrip = Me.cmsDailyReports
        Me.btnMonthlyReportsOther.ButtonType = ComponentFactory.Krypton.Ribbon.GroupButtonType.DropDown
        Me.btnMonthlyReportsOther.ContextMenuStrip = Me.cmsMonthlyReports
        Me.btnYearlyReportOther.ButtonType = ComponentFactory.Krypton.Ribbon.GroupButtonType.DropDown
        Me.btnYearlyReportOther.ContextMenuStrip = Me.cmsYearlyReports
        Me.btnCustomizedReport.ButtonType = ComponentFactory.Krypton.Ribbon.GroupButtonType.DropDown
        Me.btnCustomizedReport.ContextMenuStrip = Me.cmsCustomizedReport
        Me.btnDailyRentalReport.ButtonType = ComponentFactory.Krypton.Ribbon.GroupButtonType.DropDown
        Me.btnDailyRentalReport.ContextMenuStrip = Me.cmsDailyRental
        Me.btnMonthlyRentalReport.ButtonType = ComponentFactory.Krypton.Ribbon.GroupButtonType.DropDown
        Me.btnMonthlyRentalReport.ContextMenuStrip = Me.cmsMonthlyRental
        Me.btnYearlyRentalReport.ButtonType = ComponentFactory.Krypton.Ribbon.GroupButtonType.DropDown
        Me.btnYearlyRentalReport.ContextMenuStrip = Me.cmsYearlyRental
        Me.btnCRS.ButtonType = ComponentFactory.Krypton.Ribbon.GroupButtonType.DropDown
        Me.btnCRS.ContextMenuStrip = Me.cmsCRS
        Me.btnLadgerSummaryReport.ButtonType = ComponentFactory.Krypton.Ribbon.GroupButtonType.DropDown
        Me.btnLadgerSummaryReport.ContextMenuStrip = Me.cmsLedger
        Me.btnflashUnit.KryptonContextMenu = Me.cmsFlashUnit
        Me.btnTapChartViewUnit.KryptonContextMenu = Me.cmsTapChartUnit
        Me.trDisplayDays.ContextMenuStrip = Me.mnuDeleteDayAndTrans
        Me.tbpCloseTOArrival.Tag = Global.ELTETIX.Libraries.Enumerations.gEnumBookingControlRule.closeToArrival
        Me.tbpCloseToDeparture.Tag = Global.ELTETIX.Libraries.Enumerations.gEnumBookingControlRule.closeToDeparture
        Me.tbpSoldOut.Tag = Global.ELTETIX.Libraries.Enumerations.gEnumBookingControlRule.soldOut
        Me.tbpMinimumNights.Tag = Global.ELTETIX.Libraries.Enumerations.gEnumBookingControlRule.minimumNights
        Me.tbpMaximumNights.Tag = Global.ELTETIX.Libraries.Enumerations.gEnumBookingControlRule.maximumNights
        Me.tbpExactNights.Tag = Global.ELTETIX.Libraries.Enumerations.gEnumBookingControlRule.exactNights
        Me.tbpMinimumNightsStayThrough.Tag = Global.ELTETIX.Libraries.Enumerations.gEnumBookingControlRule.minimumNightsStayThrough
        Me.tbpMaximumNightsStayThrough.Tag = Global.ELTETIX.Libraries.Enumerations.gEnumBookingControlRule.maximumNightsStayThrough
        Me.lblBlankArea.Spring = True
        Me.lblToolTip.Visible = False
        Me.txtTemp.Visible = False
        Me.timerNetwork.Interval = 60000
        Me.timerNewDay.Interval = 60000
        Me.timerReminder.Interval = 60000
        Me.timerHourlyReservation.Interval = 60000
        Me.timerFlicker.Interval = 500
        Me.timerFlashUnits.Interval = 1000
        Me.ribbonFD.RibbonTabs.Add(Me.rtabFrontDesk)
        Me.ribbonFD.RibbonTabs.Add(Me.rtabCRM)
        Me.ribbonFD.RibbonTabs.Add(Me.rTabHouseKeeping)
        Me.ribbonFD.RibbonTabs.Add(Me.rTabReport)
        Me.ribbonFD.RibbonTabs.Add(Me.rTabCharts)
        Me.ribbonFD.RibbonTabs.Add(Me.rtabTools)
        Me.ribbonFD.RibbonTabs.Add(Me.rtabHelp)
        Me.ribbonFD.QATButtons.Add(Me.btnUnitView)
        Me.ribbonFD.QATButtons.Add(Me.btnListView)
        Me.ribbonFD.QATButtons.Add(Me.btnTapeChartView)
        Me.ribbonFD.QATButtons.Add(Me.btnFlashView)
        Me.ribbonFD.QATButtons.Add(Me.btnRateView)
        Me.ribbonFD.QATButtons.Add(Me.btnBookingControlRule)
        Me.ribbonFD.ButtonSpecs.Add(Me.btnUnPostingBooking)
        Me.ribbonFD.ButtonSpecs.Add(Me.btnFacebook)
        Me.ribbonFD.RibbonAppButton.AppButtonSpecs.Add(Me.btnExit)
        Me.ribbonFD.RibbonAppButton.AppButtonMenuItems.Add(Me.mnuViewType)
        Me.ribbonFD.RibbonAppButton.AppButtonMenuItems.Add(Me.KryptonContextMenuSeparator1)
        Me.ribbonFD.RibbonAppButton.AppButtonMenuItems.Add(Me.mnuChangeYear)
        Me.ribbonFD.RibbonAppButton.AppButtonMenuItems.Add(Me.mnuSettings)
        Me.ribbonFD.RibbonAppButton.AppButtonMenuItems.Add(Me.mnuNetLock)
        Me.ribbonFD.RibbonAppButton.AppButtonMenuItems.Add(Me.mnuChangeDeskUser)
        Me.ribbonFD.RibbonAppButton.AppButtonMenuItems.Add(Me.KryptonContextMenuSeparator2)
        Me.ribbonFD.RibbonAppButton.AppButtonMenuItems.Add(Me.mnuBackUp)
        Me.ribbonFD.RibbonAppButton.AppButtonMenuItems.Add(Me.mnuRestore)
        Me.mnuViewType.Items.Add(Me.KryptonContextMenuItems1)
        Me.KryptonContextMenuItems1.Items.Add(Me.mnuUnitView)
        Me.KryptonContextMenuItems1.Items.Add(Me.mnuListView)
        Me.KryptonContextMenuItems1.Items.Add(Me.mnuTapeChartVIew)
        Me.KryptonContextMenuItems1.Items.Add(Me.mnuFlashVIew)
        Me.KryptonContextMenuItems1.Items.Add(Me.mnuRateView)
        Me.KryptonContextMenuItems1.Items.Add(Me.mnuBookingControlRuleView)
        Me.rtabFrontDesk.Groups.Add(Me.rGroupWizard)
        Me.rtabFrontDesk.Groups.Add(Me.rGroupReservation)
        Me.rtabFrontDesk.Groups.Add(Me.rGroupGroup)
        Me.rtabFrontDesk.Groups.Add(Me.rGroupUnit)
        Me.rtabFrontDesk.Groups.Add(Me.rGroupGuest)
        Me.rtabFrontDesk.Groups.Add(Me.rGroupTransaction)
        Me.rtabFrontDesk.Groups.Add(Me.rGroupAccount)
        Me.rtabFrontDesk.Groups.Add(Me.rGroupBusinessSource)
        Me.rtabCRM.Groups.Add(Me.rGroupCRMGuest)
        Me.rtabCRM.Groups.Add(Me.rGroupCRMContacts)
        Me.rtabCRM.Groups.Add(Me.rGroupCRMMisc)
        Me.rtabCRM.Groups.Add(Me.rGroupMiscellaneous)
        Me.rtabCRM.Groups.Add(Me.rCallLogging)
        Me.rTabHouseKeeping.Groups.Add(Me.rGroupSetUp)
        Me.rTabHouseKeeping.Groups.Add(Me.rGroupHouseKeepingReport)
        Me.rTabReport.Groups.Add(Me.rGroupUnitReport)
        Me.rTabReport.Groups.Add(Me.rGroupGuestReport)
        Me.rTabReport.Groups.Add(Me.gGroupZReservation)
        Me.rTabReport.Groups.Add(Me.rGroupDailyReport)
        Me.rTabReport.Groups.Add(Me.rGroupMonthlyRport)
        Me.rTabReport.Groups.Add(Me.rGroupYearlyReport)
        Me.rTabReport.Groups.Add(Me.rGroupAccountingReport)
        Me.rTabReport.Groups.Add(Me.rGroupMBR)
        Me.rTabReport.Groups.Add(Me.rGroupCustomizedReports)
        Me.rTabCharts.Groups.Add(Me.rGroupCharts)
        Me.rtabTools.Groups.Add(Me.rGroupBackOffice)
        Me.rtabHelp.Groups.Add(Me.rgroupHelpDocumentation)
        Me.rtabHelp.Groups.Add(Me.rgroupHelpWeb)
        Me.rtabHelp.Groups.Add(Me.rgroupHelpAbout)
        Me.rGroupWizard.Items.Add(Me.KryptonRibbonGroupTriple2)
        Me.rGroupReservation.Items.Add(Me.KryptonRibbonGroupTriple4)
        Me.rGroupGroup.Items.Add(Me.KryptonRibbonGroupTriple1)
        Me.rGroupGroup.Items.Add(Me.KryptonRibbonGroupLines1)
        Me.rGroupUnit.Items.Add(Me.KryptonRibbonGroupTriple27)
        Me.rGroupUnit.Items.Add(Me.KryptonRibbonGroupSeparator10)
        Me.rGroupUnit.Items.Add(Me.KryptonRibbonGroupLines4)
        Me.rGroupGuest.Items.Add(Me.KryptonRibbonGroupTriple14)
        Me.rGroupTransaction.Items.Add(Me.KryptonRibbonGroupTriple10)
        Me.rGroupAccount.Items.Add(Me.KryptonRibbonGroupTriple12)
        Me.rGroupAccount.Items.Add(Me.KryptonRibbonGroupSeparator7)
        Me.rGroupAccount.Items.Add(Me.KryptonRibbonGroupTriple13)
        Me.rGroupBusinessSource.Items.Add(Me.KryptonRibbonGroupTriple20)
        Me.rGroupBackOffice.Items.Add(Me.KryptonRibbonGroupTriple9)
        Me.rGroupBackOffice.Items.Add(Me.KryptonRibbonGroupSeparator1)
        Me.rGroupBackOffice.Items.Add(Me.KryptonRibbonGroupTriple15)
        Me.rGroupCRMGuest.Items.Add(Me.KryptonRibbonGroupTriple5)
        Me.rGroupCRMGuest.Items.Add(Me.KryptonRibbonGroupSeparator2)
        Me.rGroupCRMGuest.Items.Add(Me.KryptonRibbonGroupTriple6)
        Me.rGroupCRMContacts.Items.Add(Me.KryptonRibbonGroupTriple7)
        Me.rGroupCRMMisc.Items.Add(Me.KryptonRibbonGroupTriple8)
        Me.rGroupMiscellaneous.Items.Add(Me.KryptonRibbonGroupTriple23)
        Me.rGroupMiscellaneous.Items.Add(Me.rGroupMiscellaneous_Sep1)
        Me.rGroupMiscellaneous.Items.Add(Me.KryptonRibbonGroupTriple3)
        Me.rGroupMiscellaneous.Items.Add(Me.rGroupMiscellaneous_Sep2)
        Me.rGroupMiscellaneous.Items.Add(Me.KryptonRibbonGroupTriple29)
        Me.rCallLogging.Items.Add(Me.KryptonRibbonGroupTriple31)
        Me.rGroupSetUp.Items.Add(Me.KryptonRibbonGroupTriple22)
        Me.rGroupHouseKeepingReport.Items.Add(Me.KryptonRibbonGroupTriple21)
        Me.rGroupHouseKeepingReport.Items.Add(Me.KryptonRibbonGroupSeparator5)
        Me.rGroupHouseKeepingReport.Items.Add(Me.KryptonRibbonGroupLines5)
        Me.rGroupUnitReport.Items.Add(Me.KryptonRibbonGroupTriple16)
        Me.rGroupGuestReport.Items.Add(Me.KryptonRibbonGroupTriple19)
        Me.gGroupZReservation.Items.Add(Me.KryptonRibbonGroupTriple28)
        Me.rGroupDailyReport.Items.Add(Me.KryptonRibbonGroupTriple24)
        Me.rGroupMonthlyRport.Items.Add(Me.KryptonRibbonGroupTriple25)
        Me.rGroupYearlyReport.Items.Add(Me.KryptonRibbonGroupTriple26)
        Me.rGroupAccountingReport.Items.Add(Me.KryptonRibbonGroupTriple34)
        Me.rGroupMBR.Items.Add(Me.KryptonRibbonGroupTriple30)
        Me.rGroupCustomizedReports.Items.Add(Me.KryptonRibbonGroupTriple33)
        Me.rGroupCharts.Items.Add(Me.KryptonRibbonGroupTriple32)
        Me.rgroupHelpDocumentation.Items.Add(Me.KryptonRibbonGroupTriple11)
        Me.rgroupHelpWeb.Items.Add(Me.KryptonRibbonGroupTriple17)
        Me.rgroupHelpAbout.Items.Add(Me.KryptonRibbonGroupTriple18)
        Me.KryptonRibbonGroupTriple2.Items.Add(Me.btnWizardWalkIn)
        Me.KryptonRibbonGroupTriple2.Items.Add(Me.btnWizardGroup)
        Me.KryptonRibbonGroupTriple4.Items.Add(Me.btnReservation)
        Me.KryptonRibbonGroupTriple4.Items.Add(Me.btnEditDelReservation)
        Me.KryptonRibbonGroupTriple4.Items.Add(Me.btnMultiUnitSelection)
        Me.KryptonRibbonGroupTriple1.Items.Add(Me.btnGroupOpearation)
        Me.KryptonRibbonGroupLines1.Items.Add(Me.btnGroupDataBase)
        Me.KryptonRibbonGroupLines1.Items.Add(Me.btnGroupTransaction)
        Me.KryptonRibbonGroupTriple27.Items.Add(Me.btnBlockUnits)
        Me.KryptonRibbonGroupTriple27.Items.Add(Me.btnChangeUnitStatus)
        Me.KryptonRibbonGroupLines4.Items.Add(Me.btnUnitComments)
        Me.KryptonRibbonGroupLines4.Items.Add(Me.btnFindUnit)
        Me.KryptonRibbonGroupLines4.Items.Add(Me.btnRefreshUnits)
        Me.KryptonRibbonGroupTriple14.Items.Add(Me.btnGuestLedger)
        Me.KryptonRibbonGroupTriple14.Items.Add(Me.btnLateCheckOuts)
        Me.KryptonRibbonGroupTriple10.Items.Add(Me.btnUndoTransaction)
        Me.KryptonRibbonGroupTriple10.Items.Add(Me.btnRedoTransaction)
        Me.KryptonRibbonGroupTriple10.Items.Add(Me.btnReservationAuthorization)
        Me.KryptonRibbonGroupTriple12.Items.Add(Me.btnAccountReceivable)
        Me.KryptonRibbonGroupTriple13.Items.Add(Me.btnAccountsPayable)
        Me.KryptonRibbonGroupTriple13.Items.Add(Me.btnBadDebtAssignment)
        Me.KryptonRibbonGroupTriple20.Items.Add(Me.btnBusinessSourceCategory)
        Me.KryptonRibbonGroupTriple20.Items.Add(Me.btnBusinessSourcePayment)
        Me.KryptonRibbonGroupTriple9.Items.Add(Me.btnNewDay)
        Me.KryptonRibbonGroupTriple15.Items.Add(Me.btnSetting)
        Me.KryptonRibbonGroupTriple5.Items.Add(Me.btnGuestCategory)
        Me.KryptonRibbonGroupTriple5.Items.Add(Me.btnGuestDataBase)
        Me.KryptonRibbonGroupTriple6.Items.Add(Me.btnAdvanceGuestSearch)
        Me.KryptonRibbonGroupTriple7.Items.Add(Me.btnContacMaster)
        Me.KryptonRibbonGroupTriple7.Items.Add(Me.btnContactCategory)
        Me.KryptonRibbonGroupTriple8.Items.Add(Me.btnLostAndFound)
        Me.KryptonRibbonGroupTriple8.Items.Add(Me.btnGuestMessage)
        Me.KryptonRibbonGroupTriple23.Items.Add(Me.btnReminder)
        Me.KryptonRibbonGroupTriple3.Items.Add(Me.btnWakeupCall)
        Me.KryptonRibbonGroupTriple3.Items.Add(Me.btnMohelRabbi)
        Me.KryptonRibbonGroupTriple29.Items.Add(Me.btnFolioNotice)
        Me.KryptonRibbonGroupTriple29.Items.Add(Me.btnCRS)
        Me.KryptonRibbonGroupTriple31.Items.Add(Me.btnUnPostedCalls)
        Me.KryptonRibbonGroupTriple22.Items.Add(Me.btnHouseKeepingTask)
        Me.KryptonRibbonGroupTriple22.Items.Add(Me.btnHouseKeepingGroup)
        Me.KryptonRibbonGroupTriple22.Items.Add(Me.btnHouseKeepingUnitAssignment)
        Me.KryptonRibbonGroupTriple21.Items.Add(Me.btnHouseKeepingReport)
        Me.KryptonRibbonGroupTriple21.Items.Add(Me.btnHouseKeepingSummaryReport)
        Me.KryptonRibbonGroupTriple16.Items.Add(Me.btnUnitPlanTypeReport)
        Me.KryptonRibbonGroupTriple16.Items.Add(Me.btnUnitChangeReport)
        Me.KryptonRibbonGroupTriple16.Items.Add(Me.btnUnitReportsOther)
        Me.KryptonRibbonGroupTriple19.Items.Add(Me.btnGuestArrivalReport)
        Me.KryptonRibbonGroupTriple19.Items.Add(Me.btnGuestDepartureReport)
        Me.KryptonRibbonGroupTriple19.Items.Add(Me.btnGuestReportsOther)
        Me.KryptonRibbonGroupLines5.Items.Add(Me.btnUnitTurnDownReport)
        Me.KryptonRibbonGroupLines5.Items.Add(Me.btnSpecialRequestReport)
        Me.KryptonRibbonGroupTriple28.Items.Add(Me.btnCancelledResReport)
        Me.KryptonRibbonGroupTriple28.Items.Add(Me.btnCRSBookingReport)
        Me.KryptonRibbonGroupTriple24.Items.Add(Me.btnDailyReport)
        Me.KryptonRibbonGroupTriple24.Items.Add(Me.btnDailyRentalReport)
        Me.KryptonRibbonGroupTriple24.Items.Add(Me.btnDailyReportsOthers)
        Me.KryptonRibbonGroupTriple25.Items.Add(Me.btnMonthlyReport)
        Me.KryptonRibbonGroupTriple25.Items.Add(Me.btnMonthlyRentalReport)
        Me.KryptonRibbonGroupTriple25.Items.Add(Me.btnMonthlyReportsOther)
        Me.KryptonRibbonGroupTriple26.Items.Add(Me.btnYearlyReport)
        Me.KryptonRibbonGroupTriple26.Items.Add(Me.btnYearlyRentalReport)
        Me.KryptonRibbonGroupTriple26.Items.Add(Me.btnYearlyReportOther)
        Me.KryptonRibbonGroupTriple34.Items.Add(Me.btnLadgerSummaryReport)
        Me.KryptonRibbonGroupTriple30.Items.Add(Me.btnMBRRepoprt)
        Me.KryptonRibbonGroupTriple30.Items.Add(Me.btnMohelRabbiReport)
        Me.KryptonRibbonGroupTriple33.Items.Add(Me.btnCustomizedReport)
        Me.KryptonRibbonGroupTriple32.Items.Add(Me.btnADRChart)
        Me.KryptonRibbonGroupTriple32.Items.Add(Me.btnRevPARChart)
        Me.KryptonRibbonGroupTriple11.Items.Add(Me.btnHelpContents)
        Me.KryptonRibbonGroupTriple11.Items.Add(Me.btnHelpIndex)
        Me.KryptonRibbonGroupTriple11.Items.Add(Me.btnHelpSearch)
        Me.KryptonRibbonGroupTriple17.Items.Add(Me.btnZALDETIAHomePagel)
        Me.KryptonRibbonGroupTriple17.Items.Add(Me.btnOnlineSupport)
        Me.KryptonRibbonGroupTriple17.Items.Add(Me.btnTechnicalSupport)
        Me.KryptonRibbonGroupTriple18.Items.Add(Me.btnAbout)
        Me.KryptonRibbonGroupTriple18.Items.Add(Me.btnRaltaVioUpdates)
        Me.kcmUnitFunction.Items.Add(Me.KryptonContextMenuItems2)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmUnitOperation)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmMakeOccupiedClean)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmMakeOccupiedDirty)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmMakeClean)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmMakeVacant)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmMakeVacantDirty)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmMakeUnitBlock)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmMakeUnitUnblock)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmCancelReservation)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmSeparator1)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmCheckOut)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmDiscount)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmAmountPaid)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmOtherCharges)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmSeparator3)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmFolio)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmUnitProperties)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmSeperator3)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmExportListView)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmExportTapChartView)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmEmailListView)
        Me.KryptonContextMenuItems2.Items.Add(Me.kcmEmailTapChartView)
        Me.kcmFolio.Items.Add(Me.kcmFolioReportHeading)
        Me.kcmFolio.Items.Add(Me.kcmFolioReport)
        Me.kcmFolio.Items.Add(Me.kcmFolio1ReportHeading)
        Me.kcmFolio.Items.Add(Me.kcmFolio1Report)
        Me.kcmFolio.Items.Add(Me.kcmFolio2ReportHeading)
        Me.kcmFolio.Items.Add(Me.kcmFolio2Report)
        Me.cmsGuestReports.Items.Add(Me.mnuRemainingGuestCheckOutReport)
        Me.cmsGuestReports.Items.Add(Me.ToolStripSeparator2)
        Me.cmsGuestReports.Items.Add(Me.mnuGuestComplementaryReport)
        Me.cmsGuestReports.Items.Add(Me.ToolStripSeparator4)
        Me.cmsGuestReports.Items.Add(Me.mnuGuestVehicleReport)
        Me.cmsGuestReports.Items.Add(Me.mnuGuestClassificationReport)
        Me.cmsGuestReports.Items.Add(Me.mnuGuestListReport)
        Me.cmsGuestReports.Items.Add(Me.ToolStripSeparator13)
        Me.cmsGuestReports.Items.Add(Me.mnuGuestStaySummaryReport)
        Me.cmsGuestReports.Items.Add(Me.mnuAdultChildDetailReport)
        Me.cmsDailyReports.Items.Add(Me.mnuDailyShiftReport1)
        Me.cmsDailyReports.Items.Add(Me.mnuDailySummaryReport1)
        Me.cmsDailyReports.Items.Add(Me.mnuDailyBalanceReport1)
        Me.cmsDailyReports.Items.Add(Me.mnusepDailyReports_Others1)
        Me.cmsDailyReports.Items.Add(Me.mnuDailyCollectionReport1)
        Me.cmsDailyReports.Items.Add(Me.mnuDailyCollectionReportPaymentType)
        Me.cmsDailyReports.Items.Add(Me.mnuDailyCreditCardCollectionReport1)
        Me.cmsDailyReports.Items.Add(Me.mnuCreditCardActivityReport)
        Me.cmsDailyReports.Items.Add(Me.mnuDailyDepositReport)
        Me.cmsDailyReports.Items.Add(Me.mnusepDailyReports_Others2)
        Me.cmsDailyReports.Items.Add(Me.mnuRateChangeReport1)
        Me.cmsDailyReports.Items.Add(Me.mnuBookingExpireReport1)
        Me.cmsDailyReports.Items.Add(Me.mnuTaxDetailReport)
        Me.cmsDailyReports.Items.Add(Me.mnuDailyOtherChargeSummaryReport1)
        Me.cmsDailyReports.Items.Add(Me.mnusepDailyReports_Others3)
        Me.cmsDailyReports.Items.Add(Me.mnuDailyUnitStatusReport)
        Me.cmsDailyReports.Items.Add(Me.mnuCashiersReport)
        Me.cmsDailyReports.Items.Add(Me.mnuDeskUserActivityReport)
        Me.cmsDailyReports.Items.Add(Me.mnusepDailyReports_Others4)
        Me.cmsDailyReports.Items.Add(Me.mnuMultiCurrencyReport)
        Me.cmsMonthlyReports.Items.Add(Me.mnuMonthlyStatasticsReport)
        Me.cmsMonthlyReports.Items.Add(Me.mnuMonthlyHotelStatatisticsReport)
        Me.cmsMonthlyReports.Items.Add(Me.mnuMonthlyCollectionReport)
        Me.cmsMonthlyReports.Items.Add(Me.mnuMonthlyCollectionReportPaymentType)
        Me.cmsMonthlyReports.Items.Add(Me.tsMonthlyReportSep1)
        Me.cmsMonthlyReports.Items.Add(Me.mnuMonthlyOtherChargesReport)
        Me.cmsMonthlyReports.Items.Add(Me.mnuMonthlyOtherChargesColumnWiseReport1)
        Me.cmsMonthlyReports.Items.Add(Me.mnuMonthlyCreditCardReport1)
        Me.cmsMonthlyReports.Items.Add(Me.mnuMonthlyTaxDetailReport)
        Me.cmsMonthlyReports.Items.Add(Me.mnuMonthlyTaxExemptReport1)
        Me.cmsMonthlyReports.Items.Add(Me.mnuMonthlyTaxExemptClaimReport1)
        Me.cmsMonthlyReports.Items.Add(Me.tsMonthlyReportSep2)
        Me.cmsMonthlyReports.Items.Add(Me.mnuMonthltBadDebtsReport)
        Me.cmsMonthlyReports.Items.Add(Me.mnuMonthlyBalanceDueReport)
        Me.cmsMonthlyReports.Items.Add(Me.mnuMonthlyUndoReport)
        Me.cmsMonthlyReports.Items.Add(Me.tsMonthlyReportSep3)
        Me.cmsMonthlyReports.Items.Add(Me.mnuMonthlyCommissionReport)
        Me.cmsMonthlyReports.Items.Add(Me.mnuMonthlyBusinessSourceReport)
        Me.cmsMonthlyReports.Items.Add(Me.mnuMonthlyBusinessSourceSummaryReport)
        Me.cmsMonthlyReports.Items.Add(Me.mnuBusinessSourceAgingReport)
        Me.cmsMonthlyReports.Items.Add(Me.ToolStripSeparator3)
        Me.cmsMonthlyReports.Items.Add(Me.mnuBusinessSourceActivityReport)
        Me.cmsMonthlyReports.Items.Add(Me.tsMonthlyReportSep4)
        Me.cmsMonthlyReports.Items.Add(Me.mnuMonthlyUnitSoldReport)
        Me.cmsMonthlyReports.Items.Add(Me.mnuMonthlySalesReport)
        Me.cmsMonthlyReports.Items.Add(Me.mnuRevenueReport)
        Me.cmsMonthlyReports.Items.Add(Me.tsMonthlyReportSep5)
        Me.cmsMonthlyReports.Items.Add(Me.ToolStripSeparator1)
        Me.cmsMonthlyReports.Items.Add(Me.mnuPlanTypeReport)
        Me.cmsYearlyReports.Items.Add(Me.mnuYearlyMTDYTDReport)
        Me.cmsYearlyReports.Items.Add(Me.mnuMonthlyRefundReport1)
        Me.cmsUnitReports.Items.Add(Me.mnuBlockUnitReport)
        Me.cmsUnitReports.Items.Add(Me.mnuUnitsSoldReport)
        Me.cmsUnitReports.Items.Add(Me.ToolStripSeparator14)
        Me.cmsUnitReports.Items.Add(Me.mnuUnitHistoryReport)
        Me.cmsDailyRental.Items.Add(Me.mnuDailySheet)
        Me.cmsDailyRental.Items.Add(Me.mnuDailySheet_Revenue)
        Me.cmsMonthlyRental.Items.Add(Me.mnuMonthlySheet)
        Me.cmsMonthlyRental.Items.Add(Me.mnuMonthlySheet_Revenue)
        Me.cmsYearlyRental.Items.Add(Me.mnuYearlySheet)
        Me.cmsCRS.Items.Add(Me.mnuCRSInventory)
        Me.cmsCRS.Items.Add(Me.mnuCRSRates)
        Me.cmsCRS.Items.Add(Me.mnuCRSSeprator1)
        Me.cmsCRS.Items.Add(Me.mnuCRSDownloadReservation)
        Me.cmsCRS.Items.Add(Me.mnuCRSSaperator2)
        Me.cmsCRS.Items.Add(Me.mnuCRSLog)
        Me.cmsLedger.Items.Add(Me.mnuGuestLedger)
        Me.cmsLedger.Items.Add(Me.mnuAccountsReceivableLedger)
        Me.cmsLedger.Items.Add(Me.mnuAdvanceDepositLedger)
        Me.contextMenuStrip1.Items.Add(Me.RoomViewToolStripMenuItem)
        Me.contextMenuStrip1.Items.Add(Me.ListViewToolStripMenuItem)
        Me.contextMenuStrip1.Items.Add(Me.TapeChartViewToolStripMenuItem)
        Me.mnuEditUnit.Items.Add(Me.mnuEditGrid)
        Me.mnuEditUnit.Items.Add(Me.mnuFileSep2)
        Me.mnuDeleteDayAndTrans.Items.Add(Me.mnuLockDay)
        Me.mnuDeleteDayAndTrans.Items.Add(Me.mnuUnlockDay)
        Me.mnuDeleteDayAndTrans.Items.Add(Me.mnuDeleteDay)
        Me.mnuDeleteDayAndTrans.Items.Add(Me.mnuDeleteTransaction)
        Me.mnuUnitFunction.Items.Add(Me.mnuUnitOperation)
        Me.mnuUnitFunction.Items.Add(Me.mnuMakeOccupiedClean)
        Me.mnuUnitFunction.Items.Add(Me.mnuMakeOccupiedDirty)
        Me.mnuUnitFunction.Items.Add(Me.mnuMakeClean)
        Me.mnuUnitFunction.Items.Add(Me.mnuMakeVacant)
        Me.mnuUnitFunction.Items.Add(Me.mnuMakeVacantDirty)
        Me.mnuUnitFunction.Items.Add(Me.mnuGuestFeedBack)
        Me.mnuUnitFunction.Items.Add(Me.mnuSeparator1)
        Me.mnuUnitFunction.Items.Add(Me.mnuMakeUnitUnblock)
        Me.mnuUnitFunction.Items.Add(Me.mnuMakeUnitBlock)
        Me.mnuUnitFunction.Items.Add(Me.mnuCancelReservation)
        Me.mnuUnitFunction.Items.Add(Me.mnuSeparator3)
        Me.mnuUnitFunction.Items.Add(Me.mnuCheckOut)
        Me.mnuUnitFunction.Items.Add(Me.mnuDiscount)
        Me.mnuUnitFunction.Items.Add(Me.mnuAmountPaid)
        Me.mnuUnitFunction.Items.Add(Me.mnuOtherCharges)
        Me.mnuUnitFunction.Items.Add(Me.mnuFolio)
        Me.mnuUnitFunction.Items.Add(Me.mnuSeparator2)
        Me.mnuUnitFunction.Items.Add(Me.mnuUnitProperties)
        Me.mnuUnitFunction.Items.Add(Me.mnuSeperator3)
        Me.mnuUnitFunction.Items.Add(Me.mnuExportListView)
        Me.mnuUnitFunction.Items.Add(Me.mnuExportTapChartView)
        Me.mnuUnitFunction.Items.Add(Me.ToolStripSeparator11)
        Me.mnuFolio.DropDownItems.Add(Me.mnuPrintFolio)
        Me.mnuFolio.DropDownItems.Add(Me.mnuPreviewFolio)
        Me.mnuFolio.DropDownItems.Add(Me.mnuPreviewFolio1)
        Me.mnuFolio.DropDownItems.Add(Me.mnuPreviewFolio2)
        Me.statusStripMain.Items.Add(Me.lblDeskClerk)
        Me.statusStripMain.Items.Add(Me.lblDeskClerkValue)
        Me.statusStripMain.Items.Add(Me.lblRaltaVioDate)
        Me.statusStripMain.Items.Add(Me.lblRaltaVioDateValue)
        Me.statusStripMain.Items.Add(Me.lblSystemDate)
        Me.statusStripMain.Items.Add(Me.lblSystemDateValue)
        Me.statusStripMain.Items.Add(Me.lblShiftBalance)
        Me.statusStripMain.Items.Add(Me.lblShiftBalanceAmt)
        Me.statusStripMain.Items.Add(Me.lblCompanyName)
        Me.statusStripMain.Items.Add(Me.lblBlankArea)
        Me.statusStripMain.Items.Add(Me.zaldetiaTrackBar1)
        Me.statusStripMain.Items.Add(Me.lblTrackBarValue)
        Me.statusStripMain.Items.Add(Me.lblLiveChatSupport)
        Me.statusStripMain.Items.Add(Me.lblTechnicalSupport)
        Me.toolStripBuilding.Items.Add(Me.tsBuilding)
        Me.toolStripBuilding1.Items.Add(Me.tsBuilding_TapeChart)
        Me.ToolStripNevigation.Items.Add(Me.tsbMoveFirst)
        Me.ToolStripNevigation.Items.Add(Me.tsbMovePrevious)
        Me.ToolStripNevigation.Items.Add(Me.btnGoMaxDate)
        Me.ToolStripNevigation.Items.Add(Me.tsbMoveNext)
        Me.ToolStripNevigation.Items.Add(Me.tsbMoveLast)
        Me.tsFlashViewNavigator.Items.Add(Me.tsbFlashViewMoveFirst)
        Me.tsFlashViewNavigator.Items.Add(Me.tsbFlashViewMovePrev)
        Me.tsFlashViewNavigator.Items.Add(Me.tsbFlashViewMaxDate)
        Me.tsFlashViewNavigator.Items.Add(Me.tsbFlashViewMoveNext)
        Me.tsFlashViewNavigator.Items.Add(Me.tsbFlashViewMoveLast)
        Me.tabFloor.Pages.Add(Me.tbpVirtualFloor)
        Me.tabFlashViewInventory.Pages.Add(Me.tbpUnitTypeInventory)
        Me.tabFlashViewInventory.Pages.Add(Me.tbpAvailabilitySummary)
        Me.tabRateView.Pages.Add(Me.tbpRate)
        Me.tabRateView.Pages.Add(Me.tbpMicroUnitRate)
        Me.tabBookingControlRule.Pages.Add(Me.tbpSoldOut)
        Me.tabBookingControlRule.Pages.Add(Me.tbpCloseToDeparture)
        Me.tabBookingControlRule.Pages.Add(Me.tbpCloseTOArrival)
        Me.tabBookingControlRule.Pages.Add(Me.tbpMinimumNights)
        Me.tabBookingControlRule.Pages.Add(Me.tbpMaximumNights)
        Me.tabBookingControlRule.Pages.Add(Me.tbpExactNights)
        Me.tabBookingControlRule.Pages.Add(Me.tbpMinimumNightsStayThrough)
        Me.tabBookingControlRule.Pages.Add(Me.tbpMaximumNightsStayThrough)
        Me.tabFloor.Button.ButtonSpecs.Add(Me.btnTapChartUnitTypeColor)
        Me.tabRateView.Button.ButtonSpecs.Add(Me.btnRateUnitTypeColor)
        Me.tabBookingControlRule.Button.ButtonSpecs.Add(Me.btnBCRTootip)
        Me.hgUnitStatus.ButtonSpecs.Add(Me.btnEntirePropery)
        Me.hgUnitStatus.ButtonSpecs.Add(Me.btnCurentBuilding)
        Me.hgUnitStatus.ButtonSpecs.Add(Me.btnCurrentFloor)
        Me.hgUnitStatus.ButtonSpecs.Add(Me.btnUnitViewToolTip)
        Me.hgTapeChartStatus.ButtonSpecs.Add(Me.btnTapeChartEntirePropery)
        Me.hgTapeChartStatus.ButtonSpecs.Add(Me.btnTapeChartCurentBuilding)
        Me.hgTapeChartStatus.ButtonSpecs.Add(Me.btnTapeChartCurrentFloor)
        Me.hgTapeChartStatus.ButtonSpecs.Add(Me.btnUnitToolTip)
        Me.headerGroupTapNevigation.ButtonSpecs.Add(Me.btnLock)
        Me.KryptonHeaderGroup2.ButtonSpecs.Add(Me.btnFlashViewTooTip)
        Me.hgRate.ButtonSpecs.Add(Me.btnRangeRateOperation)
        Me.hgMicrounitRate.ButtonSpecs.Add(Me.btnMicroUnitRangeRate)
        Me.hgBookingControlRule.ButtonSpecs.Add(Me.btnBCRBulkOperation)
        Me.hgBookingControlRuleNotice.ButtonSpecs.Add(Me.btnBookingControlRuleNotice)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Controls.Add(Me.pnlMain)
        Me.statusStripMain.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Controls.Add(Me.statusStripMain)
        Me.ribbonFD.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.ribbonFD)
        Me.tabFloor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Controls.Add(Me.tabFloor)
        Me.tabFlashViewInventory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Controls.Add(Me.tabFlashViewInventory)
        Me.tabRateView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Controls.Add(Me.tabRateView)
        Me.hgBookingControlRule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Controls.Add(Me.hgBookingControlRule)
        Me.lblToolTip.Location = New System.Drawing.Point(4, 4)
        Me.pnlMain.Controls.Add(Me.lblToolTip)
        Me.txtTemp.Location = New System.Drawing.Point(124, 4)
        Me.pnlMain.Controls.Add(Me.txtTemp)
        Me.pnlLeft_TapeChart.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeft_TapeChart.Width = 230
        Me.pnlMain.Controls.Add(Me.pnlLeft_TapeChart)
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeft.Width = 230
        Me.pnlMain.Controls.Add(Me.pnlLeft)
        Me.hgUnitStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLeft.Controls.Add(Me.hgUnitStatus)
        Me.headerGroup2Blue.Dock = System.Windows.Forms.DockStyle.Top
        Me.headerGroup2Blue.Height = 180
        Me.pnlLeft.Controls.Add(Me.headerGroup2Blue)
        Me.btnflashUnit.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLeft.Controls.Add(Me.btnflashUnit)
        Me.toolStripBuilding.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLeft.Controls.Add(Me.toolStripBuilding)
        Me.trDisplayDays.Dock = System.Windows.Forms.DockStyle.Fill
        Me.headerGroup2Blue.Panel.Controls.Add(Me.trDisplayDays)
        Me.lblAll.Location = New System.Drawing.Point(4, 4)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblAll)
        Me.lblAllValue.Location = New System.Drawing.Point(124, 4)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblAllValue)
        Me.lblVacant.Location = New System.Drawing.Point(4, 28)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblVacant)
        Me.lblVacantValue.Location = New System.Drawing.Point(124, 28)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblVacantValue)
        Me.lblReserved.Location = New System.Drawing.Point(4, 52)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblReserved)
        Me.lblReservedValue.Location = New System.Drawing.Point(124, 52)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblReservedValue)
        Me.lblCheckIn.Location = New System.Drawing.Point(4, 76)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblCheckIn)
        Me.lblCheckInValue.Location = New System.Drawing.Point(124, 76)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblCheckInValue)
        Me.lblDirty.Location = New System.Drawing.Point(4, 100)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblDirty)
        Me.lblDirtyValue.Location = New System.Drawing.Point(124, 100)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblDirtyValue)
        Me.lblCleaned.Location = New System.Drawing.Point(4, 124)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblCleaned)
        Me.lblCleanedValue.Location = New System.Drawing.Point(124, 124)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblCleanedValue)
        Me.lblBlocked.Location = New System.Drawing.Point(4, 148)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblBlocked)
        Me.lblBlockedValue.Location = New System.Drawing.Point(124, 148)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblBlockedValue)
        Me.lblOccupiedDirty.Location = New System.Drawing.Point(4, 172)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblOccupiedDirty)
        Me.lblOccupiedDirtyValue.Location = New System.Drawing.Point(124, 172)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblOccupiedDirtyValue)
        Me.lblAvailable.Location = New System.Drawing.Point(4, 196)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblAvailable)
        Me.lblAvailableValue.Location = New System.Drawing.Point(124, 196)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblAvailableValue)
        Me.lblWebInventory.Location = New System.Drawing.Point(4, 220)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblWebInventory)
        Me.lblWebInventoryValue.Location = New System.Drawing.Point(124, 220)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblWebInventoryValue)
        Me.lblBooking.Location = New System.Drawing.Point(4, 244)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblBooking)
        Me.lblBookingValue.Location = New System.Drawing.Point(124, 244)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblBookingValue)
        Me.lblSort.Location = New System.Drawing.Point(4, 268)
        Me.hgUnitStatus.Panel.Controls.Add(Me.lblSort)
        Me.cboSortByUnitAndUnitType.Location = New System.Drawing.Point(124, 268)
        Me.hgUnitStatus.Panel.Controls.Add(Me.cboSortByUnitAndUnitType)
        Me.line1.Location = New System.Drawing.Point(4, 292)
        Me.hgUnitStatus.Panel.Controls.Add(Me.line1)
        Me.hgTapeChartStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLeft_TapeChart.Controls.Add(Me.hgTapeChartStatus)
        Me.hgTapeGuestInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.hgTapeGuestInfo.Height = 170
        Me.pnlLeft_TapeChart.Controls.Add(Me.hgTapeGuestInfo)
        Me.headerGroupTapOperation.Dock = System.Windows.Forms.DockStyle.Top
        Me.headerGroupTapOperation.Height = 150
        Me.pnlLeft_TapeChart.Controls.Add(Me.headerGroupTapOperation)
        Me.headerGroupTapNevigation.Dock = System.Windows.Forms.DockStyle.Top
        Me.headerGroupTapNevigation.Height = 110
        Me.pnlLeft_TapeChart.Controls.Add(Me.headerGroupTapNevigation)
        Me.btnTapChartViewUnit.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLeft_TapeChart.Controls.Add(Me.btnTapChartViewUnit)
        Me.toolStripBuilding1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLeft_TapeChart.Controls.Add(Me.toolStripBuilding1)
        Me.ToolStripNevigation.Dock = System.Windows.Forms.DockStyle.Top
        Me.headerGroupTapNevigation.Panel.Controls.Add(Me.ToolStripNevigation)
        Me.dtpStay.Location = New System.Drawing.Point(4, 30)
        Me.headerGroupTapNevigation.Panel.Controls.Add(Me.dtpStay)
        Me.chkShowRate.Location = New System.Drawing.Point(124, 30)
        Me.headerGroupTapNevigation.Panel.Controls.Add(Me.chkShowRate)
        Me.lnkOpenUnit.Location = New System.Drawing.Point(4, 4)
        Me.headerGroupTapOperation.Panel.Controls.Add(Me.lnkOpenUnit)
        Me.lnkOpenUnitData.Location = New System.Drawing.Point(4, 28)
        Me.headerGroupTapOperation.Panel.Controls.Add(Me.lnkOpenUnitData)
        Me.lnkCheckOut.Location = New System.Drawing.Point(4, 52)
        Me.headerGroupTapOperation.Panel.Controls.Add(Me.lnkCheckOut)
        Me.lnkAmountPaid.Location = New System.Drawing.Point(4, 76)
        Me.headerGroupTapOperation.Panel.Controls.Add(Me.lnkAmountPaid)
        Me.lnkOtherCharges.Location = New System.Drawing.Point(4, 100)
        Me.headerGroupTapOperation.Panel.Controls.Add(Me.lnkOtherCharges)
        Me.lnkDiscount.Location = New System.Drawing.Point(4, 124)
        Me.headerGroupTapOperation.Panel.Controls.Add(Me.lnkDiscount)
        Me.lblStayPeriod.Location = New System.Drawing.Point(4, 4)
        Me.hgTapeGuestInfo.Panel.Controls.Add(Me.lblStayPeriod)
        Me.PictureBox1.Location = New System.Drawing.Point(124, 4)
        Me.hgTapeGuestInfo.Panel.Controls.Add(Me.PictureBox1)
        Me.lblCharges.Location = New System.Drawing.Point(4, 28)
        Me.hgTapeGuestInfo.Panel.Controls.Add(Me.lblCharges)
        Me.lblChargesValue.Location = New System.Drawing.Point(124, 28)
        Me.hgTapeGuestInfo.Panel.Controls.Add(Me.lblChargesValue)
        Me.lblDiscount.Location = New System.Drawing.Point(4, 52)
        Me.hgTapeGuestInfo.Panel.Controls.Add(Me.lblDiscount)
        Me.lblDiscountValue.Location = New System.Drawing.Point(124, 52)
        Me.hgTapeGuestInfo.Panel.Controls.Add(Me.lblDiscountValue)
        Me.lblPayment.Location = New System.Drawing.Point(4, 76)
        Me.hgTapeGuestInfo.Panel.Controls.Add(Me.lblPayment)
        Me.lblPaymentValue.Location = New System.Drawing.Point(124, 76)
        Me.hgTapeGuestInfo.Panel.Controls.Add(Me.lblPaymentValue)
        Me.PictureBox2.Location = New System.Drawing.Point(4, 100)
        Me.hgTapeGuestInfo.Panel.Controls.Add(Me.PictureBox2)
        Me.PictureBox3.Location = New System.Drawing.Point(124, 100)
        Me.hgTapeGuestInfo.Panel.Controls.Add(Me.PictureBox3)
        Me.PictureBox4.Location = New System.Drawing.Point(4, 124)
        Me.hgTapeGuestInfo.Panel.Controls.Add(Me.PictureBox4)
        Me.PictureBox5.Location = New System.Drawing.Point(124, 124)
        Me.hgTapeGuestInfo.Panel.Controls.Add(Me.PictureBox5)
        Me.lblTapeChartAll.Location = New System.Drawing.Point(4, 4)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapeChartAll)
        Me.lblTapeChartAllValue.Location = New System.Drawing.Point(124, 4)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapeChartAllValue)
        Me.lblTapeChartVacant.Location = New System.Drawing.Point(4, 28)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapeChartVacant)
        Me.lblTapeChartVacantValue.Location = New System.Drawing.Point(124, 28)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapeChartVacantValue)
        Me.lblTapeChartReserved.Location = New System.Drawing.Point(4, 52)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapeChartReserved)
        Me.lblTapeChartReservedValue.Location = New System.Drawing.Point(124, 52)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapeChartReservedValue)
        Me.lblTapeChartCheckIn.Location = New System.Drawing.Point(4, 76)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapeChartCheckIn)
        Me.lblTapeChartCheckInValue.Location = New System.Drawing.Point(124, 76)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapeChartCheckInValue)
        Me.lblTapeChartDirty.Location = New System.Drawing.Point(4, 100)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapeChartDirty)
        Me.lblTapeChartDirtyValue.Location = New System.Drawing.Point(124, 100)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapeChartDirtyValue)
        Me.lblTapeChartCleaned.Location = New System.Drawing.Point(4, 124)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapeChartCleaned)
        Me.lblTapeChartCleanedValue.Location = New System.Drawing.Point(124, 124)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapeChartCleanedValue)
        Me.lblTapeChartBlocked.Location = New System.Drawing.Point(4, 148)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapeChartBlocked)
        Me.lblTapeChartBlockedValue.Location = New System.Drawing.Point(124, 148)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapeChartBlockedValue)
        Me.lblTapeChartOccupiedDirty.Location = New System.Drawing.Point(4, 172)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapeChartOccupiedDirty)
        Me.lblTapeChartOccupiedDirtyValue.Location = New System.Drawing.Point(124, 172)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapeChartOccupiedDirtyValue)
        Me.lblTapChartAvailable.Location = New System.Drawing.Point(4, 196)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapChartAvailable)
        Me.lblTapChartAvailableValue.Location = New System.Drawing.Point(124, 196)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapChartAvailableValue)
        Me.lblTapChartWebInventory.Location = New System.Drawing.Point(4, 220)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapChartWebInventory)
        Me.lblTapcChartWebInventoryValue.Location = New System.Drawing.Point(124, 220)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapcChartWebInventoryValue)
        Me.lblTapChartBooking.Location = New System.Drawing.Point(4, 244)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapChartBooking)
        Me.lblTapChartBookingValue.Location = New System.Drawing.Point(124, 244)
        Me.hgTapeChartStatus.Panel.Controls.Add(Me.lblTapChartBookingValue)
        Me.kryptonDockableWorkspace1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbpUnitTypeInventory.Controls.Add(Me.kryptonDockableWorkspace1)
        Me.pnlflashViewInventoryGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbpUnitTypeInventory.Controls.Add(Me.pnlflashViewInventoryGrid)
        Me.hgFlashViewChart.Dock = System.Windows.Forms.DockStyle.Right
        Me.hgFlashViewChart.Width = 300
        Me.tbpUnitTypeInventory.Controls.Add(Me.hgFlashViewChart)
        Me.pnlFlashUnitTypeInventoryLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFlashUnitTypeInventoryLeft.Height = 230
        Me.tbpUnitTypeInventory.Controls.Add(Me.pnlFlashUnitTypeInventoryLeft)
        Me.flxFlashView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlflashViewInventoryGrid.Controls.Add(Me.flxFlashView)
        Me.KryptonGroup1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.KryptonGroup1.Height = 40
        Me.pnlflashViewInventoryGrid.Controls.Add(Me.KryptonGroup1)
        Me.btnFlashInvExportToExcel.Location = New System.Drawing.Point(4, 4)
        Me.KryptonGroup1.Panel.Controls.Add(Me.btnFlashInvExportToExcel)
        Me.btnFlashInvExportToXML.Location = New System.Drawing.Point(114, 4)
        Me.KryptonGroup1.Panel.Controls.Add(Me.btnFlashInvExportToXML)
        Me.btnFlashInvExportToPDF.Location = New System.Drawing.Point(224, 4)
        Me.KryptonGroup1.Panel.Controls.Add(Me.btnFlashInvExportToPDF)
        Me.btnFlashInvExportToHTML.Location = New System.Drawing.Point(334, 4)
        Me.KryptonGroup1.Panel.Controls.Add(Me.btnFlashInvExportToHTML)
        Me.flxChartGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.hgFlashViewChart.Panel.Controls.Add(Me.flxChartGrid)
        Me.KryptonHeaderGroup2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFlashUnitTypeInventoryLeft.Controls.Add(Me.KryptonHeaderGroup2)
        Me.hgFlashUnitTypePlanDetail.Dock = System.Windows.Forms.DockStyle.Left
        Me.hgFlashUnitTypePlanDetail.Width = 260
        Me.pnlFlashUnitTypeInventoryLeft.Controls.Add(Me.hgFlashUnitTypePlanDetail)
        Me.hgFlashViewNavigation.Dock = System.Windows.Forms.DockStyle.Left
        Me.hgFlashViewNavigation.Width = 240
        Me.pnlFlashUnitTypeInventoryLeft.Controls.Add(Me.hgFlashViewNavigation)
        Me.tsFlashViewNavigator.Dock = System.Windows.Forms.DockStyle.Top
        Me.hgFlashViewNavigation.Panel.Controls.Add(Me.tsFlashViewNavigator)
        Me.dtpFlashUnitTypeInvDate.Location = New System.Drawing.Point(4, 30)
        Me.hgFlashViewNavigation.Panel.Controls.Add(Me.dtpFlashUnitTypeInvDate)
        Me.cboFlashViewTranStatus.Location = New System.Drawing.Point(4, 54)
        Me.hgFlashViewNavigation.Panel.Controls.Add(Me.cboFlashViewTranStatus)
        Me.chkCurrentStatusInventory.Location = New System.Drawing.Point(4, 78)
        Me.hgFlashViewNavigation.Panel.Controls.Add(Me.chkCurrentStatusInventory)
        Me.btnEmailMeUnitTypeInventory.Location = New System.Drawing.Point(4, 102)
        Me.hgFlashViewNavigation.Panel.Controls.Add(Me.btnEmailMeUnitTypeInventory)
        Me.txtFlashPlanTypeRate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.hgFlashUnitTypePlanDetail.Panel.Controls.Add(Me.txtFlashPlanTypeRate)
        Me.pnlHGPlanSubPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHGPlanSubPanel1.Height = 90
        Me.hgFlashUnitTypePlanDetail.Panel.Controls.Add(Me.pnlHGPlanSubPanel1)
        Me.lblFlashUnitTypePlan.Location = New System.Drawing.Point(4, 4)
        Me.pnlHGPlanSubPanel1.Controls.Add(Me.lblFlashUnitTypePlan)
        Me.lblFlashUnitTypePlanValue.Location = New System.Drawing.Point(124, 4)
        Me.pnlHGPlanSubPanel1.Controls.Add(Me.lblFlashUnitTypePlanValue)
        Me.lblFlashPlanType.Location = New System.Drawing.Point(4, 28)
        Me.pnlHGPlanSubPanel1.Controls.Add(Me.lblFlashPlanType)
        Me.lblFlashPlanRate.Location = New System.Drawing.Point(124, 28)
        Me.pnlHGPlanSubPanel1.Controls.Add(Me.lblFlashPlanRate)
        Me.lblFlashPlanLine1.Location = New System.Drawing.Point(4, 52)
        Me.pnlHGPlanSubPanel1.Controls.Add(Me.lblFlashPlanLine1)
        Me.lblFlashDate.Location = New System.Drawing.Point(4, 4)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashDate)
        Me.lblFlashDateValue.Location = New System.Drawing.Point(124, 4)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashDateValue)
        Me.lblFlashUnitType.Location = New System.Drawing.Point(4, 28)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashUnitType)
        Me.lblFlashUnitTypeValue.Location = New System.Drawing.Point(124, 28)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashUnitTypeValue)
        Me.lblFlashTotalUnit.Location = New System.Drawing.Point(4, 52)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashTotalUnit)
        Me.lblFlashTotalUnitValue.Location = New System.Drawing.Point(124, 52)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashTotalUnitValue)
        Me.lblFlashCheckInUnit.Location = New System.Drawing.Point(4, 76)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashCheckInUnit)
        Me.lblFlashCheckInUnitValue.Location = New System.Drawing.Point(124, 76)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashCheckInUnitValue)
        Me.lblFlashReserveUnit.Location = New System.Drawing.Point(4, 100)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashReserveUnit)
        Me.lblFlashReservedUnitValuee.Location = New System.Drawing.Point(124, 100)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashReservedUnitValuee)
        Me.lblFlashBookedUnit.Location = New System.Drawing.Point(4, 124)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashBookedUnit)
        Me.lblFlashBookedUnitValue.Location = New System.Drawing.Point(124, 124)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashBookedUnitValue)
        Me.lblFlashWebUploadUnit.Location = New System.Drawing.Point(4, 148)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashWebUploadUnit)
        Me.lblFlashWebUploadedUnitValue.Location = New System.Drawing.Point(124, 148)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashWebUploadedUnitValue)
        Me.lblFlashBlockUnit.Location = New System.Drawing.Point(4, 172)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashBlockUnit)
        Me.lblFlashBlockUnitValue.Location = New System.Drawing.Point(124, 172)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashBlockUnitValue)
        Me.lblFlashTotalAvailableUnit.Location = New System.Drawing.Point(4, 196)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashTotalAvailableUnit)
        Me.lblFlashTotalAvailableUnitValue.Location = New System.Drawing.Point(124, 196)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashTotalAvailableUnitValue)
        Me.lblFlashLine1.Location = New System.Drawing.Point(4, 220)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashLine1)
        Me.lblFlashLine2.Location = New System.Drawing.Point(124, 220)
        Me.KryptonHeaderGroup2.Panel.Controls.Add(Me.lblFlashLine2)
        Me.flxFlashASGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbpAvailabilitySummary.Controls.Add(Me.flxFlashASGrid)
        Me.gbExportButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.gbExportButton.Height = 40
        Me.tbpAvailabilitySummary.Controls.Add(Me.gbExportButton)
        Me.hgFlashIsCriteria.Dock = System.Windows.Forms.DockStyle.Top
        Me.hgFlashIsCriteria.Height = 90
        Me.tbpAvailabilitySummary.Controls.Add(Me.hgFlashIsCriteria)
        Me.lblFlashASFromDate.Location = New System.Drawing.Point(4, 4)
        Me.hgFlashIsCriteria.Panel.Controls.Add(Me.lblFlashASFromDate)
        Me.dtpFlashASFromDate.Location = New System.Drawing.Point(114, 4)
        Me.hgFlashIsCriteria.Panel.Controls.Add(Me.dtpFlashASFromDate)
        Me.lblFlashASToDate.Location = New System.Drawing.Point(224, 4)
        Me.hgFlashIsCriteria.Panel.Controls.Add(Me.lblFlashASToDate)
        Me.dtpFlashASToDate.Location = New System.Drawing.Point(334, 4)
        Me.hgFlashIsCriteria.Panel.Controls.Add(Me.dtpFlashASToDate)
        Me.lblFlashASUnitType.Location = New System.Drawing.Point(444, 4)
        Me.hgFlashIsCriteria.Panel.Controls.Add(Me.lblFlashASUnitType)
        Me.cboFlashASUnitType.Location = New System.Drawing.Point(554, 4)
        Me.hgFlashIsCriteria.Panel.Controls.Add(Me.cboFlashASUnitType)
        Me.chkCurrentStatusAvailibility.Location = New System.Drawing.Point(4, 28)
        Me.hgFlashIsCriteria.Panel.Controls.Add(Me.chkCurrentStatusAvailibility)
        Me.btnFlashASShow.Location = New System.Drawing.Point(114, 28)
        Me.hgFlashIsCriteria.Panel.Controls.Add(Me.btnFlashASShow)
        Me.btnEmailMeAvailabilitySummary.Location = New System.Drawing.Point(224, 28)
        Me.hgFlashIsCriteria.Panel.Controls.Add(Me.btnEmailMeAvailabilitySummary)
        Me.pgBarAvailibilitySummary.Location = New System.Drawing.Point(334, 28)
        Me.hgFlashIsCriteria.Panel.Controls.Add(Me.pgBarAvailibilitySummary)
        Me.btnExportToExcel.Location = New System.Drawing.Point(4, 4)
        Me.gbExportButton.Panel.Controls.Add(Me.btnExportToExcel)
        Me.btnExportToXml.Location = New System.Drawing.Point(114, 4)
        Me.gbExportButton.Panel.Controls.Add(Me.btnExportToXml)
        Me.btnExportToPDF.Location = New System.Drawing.Point(224, 4)
        Me.gbExportButton.Panel.Controls.Add(Me.btnExportToPDF)
        Me.btnExportToHtml.Location = New System.Drawing.Point(334, 4)
        Me.gbExportButton.Panel.Controls.Add(Me.btnExportToHtml)
        Me.flxRate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbpRate.Controls.Add(Me.flxRate)
        Me.hgRate.Dock = System.Windows.Forms.DockStyle.Top
        Me.hgRate.Height = 80
        Me.tbpRate.Controls.Add(Me.hgRate)
        Me.lblFromDate.Location = New System.Drawing.Point(4, 4)
        Me.hgRate.Panel.Controls.Add(Me.lblFromDate)
        Me.dtpFlashRateFromDate.Location = New System.Drawing.Point(114, 4)
        Me.hgRate.Panel.Controls.Add(Me.dtpFlashRateFromDate)
        Me.lblToDate.Location = New System.Drawing.Point(224, 4)
        Me.hgRate.Panel.Controls.Add(Me.lblToDate)
        Me.dtpFlashRateToDate.Location = New System.Drawing.Point(334, 4)
        Me.hgRate.Panel.Controls.Add(Me.dtpFlashRateToDate)
        Me.lblPlanType.Location = New System.Drawing.Point(444, 4)
        Me.hgRate.Panel.Controls.Add(Me.lblPlanType)
        Me.cboRatePlanType.Location = New System.Drawing.Point(554, 4)
        Me.hgRate.Panel.Controls.Add(Me.cboRatePlanType)
        Me.btnRateShow.Location = New System.Drawing.Point(4, 28)
        Me.hgRate.Panel.Controls.Add(Me.btnRateShow)
        Me.flxMicroRate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbpMicroUnitRate.Controls.Add(Me.flxMicroRate)
        Me.hgMicrounitRate.Dock = System.Windows.Forms.DockStyle.Top
        Me.hgMicrounitRate.Height = 80
        Me.tbpMicroUnitRate.Controls.Add(Me.hgMicrounitRate)
        Me.KryptonLabel1.Location = New System.Drawing.Point(4, 4)
        Me.hgMicrounitRate.Panel.Controls.Add(Me.KryptonLabel1)
        Me.dtpMicroFromDate.Location = New System.Drawing.Point(114, 4)
        Me.hgMicrounitRate.Panel.Controls.Add(Me.dtpMicroFromDate)
        Me.KryptonLabel2.Location = New System.Drawing.Point(224, 4)
        Me.hgMicrounitRate.Panel.Controls.Add(Me.KryptonLabel2)
        Me.dtpMicroToDate.Location = New System.Drawing.Point(334, 4)
        Me.hgMicrounitRate.Panel.Controls.Add(Me.dtpMicroToDate)
        Me.lblMicroPlanType.Location = New System.Drawing.Point(444, 4)
        Me.hgMicrounitRate.Panel.Controls.Add(Me.lblMicroPlanType)
        Me.cboMicroPlanType.Location = New System.Drawing.Point(554, 4)
        Me.hgMicrounitRate.Panel.Controls.Add(Me.cboMicroPlanType)
        Me.btnMicroUnitRateShow.Location = New System.Drawing.Point(4, 28)
        Me.hgMicrounitRate.Panel.Controls.Add(Me.btnMicroUnitRateShow)
        Me.tabBookingControlRule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.hgBookingControlRule.Panel.Controls.Add(Me.tabBookingControlRule)
        Me.hgBookingControlRuleNotice.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.hgBookingControlRuleNotice.Height = 120
        Me.hgBookingControlRule.Panel.Controls.Add(Me.hgBookingControlRuleNotice)
        Me.gbBCRCriteria.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbBCRCriteria.Height = 50
        Me.hgBookingControlRule.Panel.Controls.Add(Me.gbBCRCriteria)
        Me.lblBCRFromDate.Location = New System.Drawing.Point(4, 4)
        Me.gbBCRCriteria.Panel.Controls.Add(Me.lblBCRFromDate)
        Me.dtpBCRFromDate.Location = New System.Drawing.Point(114, 4)
        Me.gbBCRCriteria.Panel.Controls.Add(Me.dtpBCRFromDate)
        Me.lblBCRToDate.Location = New System.Drawing.Point(224, 4)
        Me.gbBCRCriteria.Panel.Controls.Add(Me.lblBCRToDate)
        Me.dtpBCRToDate.Location = New System.Drawing.Point(334, 4)
        Me.gbBCRCriteria.Panel.Controls.Add(Me.dtpBCRToDate)
        Me.btnBCRShow.Location = New System.Drawing.Point(444, 4)
        Me.gbBCRCriteria.Panel.Controls.Add(Me.btnBCRShow)
        Me.lblBCRMessage.Location = New System.Drawing.Point(554, 4)
        Me.gbBCRCriteria.Panel.Controls.Add(Me.lblBCRMessage)
        Me.txtBookingControlRuleNotice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.hgBookingControlRuleNotice.Panel.Controls.Add(Me.txtBookingControlRuleNotice)
        Me.ClientSize = New System.Drawing.Size(1280, 800)
        Me.Name = "TapeChartForm"
        Me.Text = "Front Desk"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
