Imports ComponentFactory.Krypton.Toolkit

Partial Public Class FloorPlanForm
    Inherits KryptonForm

#Region "Windows Form Designer generated code"

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FloorPlanForm))
        Me.mnuBuilding = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFloor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPropertySep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTaxDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStatusColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPropertySep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuListViewSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPropertySep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me._components)
        Me.statusStripMain = New System.Windows.Forms.StatusStrip()
        Me.lblCompanyName = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblDeskClerk = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblDeskClerkValue = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblRaltaVioDate = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblRaltaVioDateValue = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblSystemDate = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblSystemDateValue = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblLiveChatSupport = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblTechnicalSupport = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblBlankArea = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mnuEditUnit = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.mnuEditGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnitFunction = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMakeCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBringtoFront = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSendtoBack = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAligntoGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSavePosition = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.timerNetwork = New System.Windows.Forms.Timer(Me._components)
        Me.mnuGridFunction = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.mnuShowGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlignToGridOptionMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGridSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.IconStatus = New System.Windows.Forms.ImageList(Me._components)
        Me.IconSmoking = New System.Windows.Forms.ImageList(Me._components)
        Me.KryptonManager = New ComponentFactory.Krypton.Toolkit.KryptonManager(Me._components)
        Me.KryptonContextMenuItem1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem3 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem4 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuSeparator3 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.KryptonContextMenuItem5 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem6 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem7 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuSeparator4 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.KryptonContextMenuItem8 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.ribbonFDC = New ComponentFactory.Krypton.Ribbon.KryptonRibbon()
        Me.btnUnitView = New ComponentFactory.Krypton.Ribbon.KryptonRibbonQATButton()
        Me.btnListView = New ComponentFactory.Krypton.Ribbon.KryptonRibbonQATButton()
        Me.MnuPropertyInfo = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuSeparator5 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.MnuSetting = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.mnuViewType = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.mnuView = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems()
        Me.mnuUnitView = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.mnuListView = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.btnExit = New ComponentFactory.Krypton.Ribbon.ButtonSpecAppMenu()
        Me.rtabProperty = New ComponentFactory.Krypton.Ribbon.KryptonRibbonTab()
        Me.rgroupPropertyBusiness = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple2 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnPropertyInformation = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnTaxSetting = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rgroupFloorPlan = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple4 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnBuilding = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnFloor = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rgroupPropertyUnit = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple1 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnUnitType = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnUnit = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupSeparator3 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator()
        Me.KryptonRibbonGroupLines5 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines()
        Me.btnUnitStatus = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnUnitProperties = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupSeparator4 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator()
        Me.KryptonRibbonGroupLines7 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines()
        Me.btnUnitOrdering = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnAutoArrange = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rgroupPropertyMicroUnit = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple3 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnMicroUnitType = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnMicroUnit = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rgroupPropertyRate = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple15 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnPlanType = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rgroupPropertyRate_Sep1 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator()
        Me.KryptonRibbonGroupTriple16 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnUnitRate = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnMicroUnitRate = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnOccupancyRate = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupSeparator6 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator()
        Me.KryptonRibbonGroupTriple24 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnRangeRateOperation = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rtabConfiguration = New ComponentFactory.Krypton.Ribbon.KryptonRibbonTab()
        Me.rgroupOtherCharge = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple5 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnOtherCharge = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnDeposit = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupLines2 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines()
        Me.btnOtherChargeCategory = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnOtherChargeUnit = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupPackage = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple22 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnRentalPackage = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnOtherChargesPackage = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rgroupUser = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple6 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnUser = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupLines3 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines()
        Me.btnUserCategory = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnUserRoles = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupTriple19 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnUnblockUser = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rgroupPaymentTypeAndDocument = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple7 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnPaymentType = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupLines4 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines()
        Me.btnDenominations = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnExchangeRate = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupSeparator2 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupSeparator()
        Me.KryptonRibbonGroupTriple8 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnGuestDocument = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rgroupBusinessSource = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple12 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnBusinessSourceCategory = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnBusinessSource = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rTabSetting = New ComponentFactory.Krypton.Ribbon.KryptonRibbonTab()
        Me.rGroupSettingSet = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple20 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnSetting = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnListViewSetting = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnFolioNotice = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroupTriple21 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnGuestDataCollection = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnLanguage = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rGroupFeaturesSet = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupLines12 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines()
        Me.chkGroup = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupCheckBox()
        Me.chkBookingAvailable = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupCheckBox()
        Me.KryptonRibbonGroupLines8 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines()
        Me.chkDetailedTax = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupCheckBox()
        Me.chkTaxInclusive = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupCheckBox()
        Me.KryptonRibbonGroupLines9 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines()
        Me.chkShift = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupCheckBox()
        Me.chkBusinessSource = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupCheckBox()
        Me.KryptonRibbonGroupLines10 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines()
        Me.chkReservation = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupCheckBox()
        Me.chkUnitTransfer = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupCheckBox()
        Me.KryptonRibbonGroupLines11 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupLines()
        Me.chkMultipleCurrency = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupCheckBox()
        Me.rGroupCRS = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple23 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnCRSCutoffDateSetting = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnCRSUnitTypeAssignment = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnPromotion = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rTabMiscellaneous = New ComponentFactory.Krypton.Ribbon.KryptonRibbonTab()
        Me.KryptonRibbonGroup2 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple13 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnAccountsReceivable = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnAccountsPayable = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rgroupUnit = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple26 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnNonRentalUnit = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnUnitAmenities = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rgroupUnitOwner = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple14 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnUnitOwner = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnOwnerAssignment = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rgroupPropertyPhoneExtension = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple9 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnExtension = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnExtensionAssignment = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.KryptonRibbonGroup1 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple25 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnDNRReason = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.btnNewspaper = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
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
        Me.btnZALDETIAFrontDeskUpdates = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.rgroupHelpAbout = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup()
        Me.KryptonRibbonGroupTriple18 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple()
        Me.btnAbout = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.mnuPropertyInformation = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuSeparator2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.ButtonSpecAppMenu1 = New ComponentFactory.Krypton.Ribbon.ButtonSpecAppMenu()
        Me.KryptonPanel1 = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.pnlMain = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.tabFloor = New ZALDETIA.Libraries.TabControl(Me._components)
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CenterRightLabel = New System.Windows.Forms.Label()
        Me.LabelTopRight = New System.Windows.Forms.Label()
        Me.BottomRightHandle = New System.Windows.Forms.Label()
        Me.BottomMiddleHandle = New System.Windows.Forms.Label()
        Me.LabelTopLeft = New System.Windows.Forms.Label()
        Me.LabelTopMiddle = New System.Windows.Forms.Label()
        Me.CenterLeftLabel = New System.Windows.Forms.Label()
        Me.BottomLeftHandle = New System.Windows.Forms.Label()
        Me.pnlLeft = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.picZALDETIAInfo = New System.Windows.Forms.PictureBox()
        Me.toolStripBuilding = New System.Windows.Forms.ToolStrip()
        Me.tsBuilding = New System.Windows.Forms.ToolStripDropDownButton()
        Me.KryptonRibbonGroupButton45 = New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton()
        Me.mnuGuestDataCollection = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuSeparator1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.mnuFolioNotice = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.statusStripMain.SuspendLayout()
        Me.mnuEditUnit.SuspendLayout()
        Me.mnuUnitFunction.SuspendLayout()
        Me.mnuGridFunction.SuspendLayout()
        CType(Me.ribbonFDC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPanel1.SuspendLayout()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.SuspendLayout()
        Me.tabFloor.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.pnlLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLeft.SuspendLayout()
        CType(Me.picZALDETIAInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.toolStripBuilding.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuBuilding
        '
        Me.mnuBuilding.Name = "mnuBuilding"
        resources.ApplyResources(Me.mnuBuilding, "mnuBuilding")
        '
        'mnuFloor
        '
        Me.mnuFloor.Name = "mnuFloor"
        resources.ApplyResources(Me.mnuFloor, "mnuFloor")
        '
        'mnuPropertySep1
        '
        Me.mnuPropertySep1.Name = "mnuPropertySep1"
        resources.ApplyResources(Me.mnuPropertySep1, "mnuPropertySep1")
        '
        'mnuTaxDetail
        '
        Me.mnuTaxDetail.Name = "mnuTaxDetail"
        resources.ApplyResources(Me.mnuTaxDetail, "mnuTaxDetail")
        '
        'mnuStatusColor
        '
        Me.mnuStatusColor.Name = "mnuStatusColor"
        resources.ApplyResources(Me.mnuStatusColor, "mnuStatusColor")
        '
        'mnuPropertySep2
        '
        Me.mnuPropertySep2.Name = "mnuPropertySep2"
        resources.ApplyResources(Me.mnuPropertySep2, "mnuPropertySep2")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'mnuListViewSettings
        '
        Me.mnuListViewSettings.Name = "mnuListViewSettings"
        resources.ApplyResources(Me.mnuListViewSettings, "mnuListViewSettings")
        '
        'mnuPropertySep3
        '
        Me.mnuPropertySep3.Name = "mnuPropertySep3"
        resources.ApplyResources(Me.mnuPropertySep3, "mnuPropertySep3")
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        resources.ApplyResources(Me.mnuExit, "mnuExit")
        '
        'statusStripMain
        '
        resources.ApplyResources(Me.statusStripMain, "statusStripMain")
        Me.statusStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblCompanyName, Me.lblDeskClerk, Me.lblDeskClerkValue, Me.lblRaltaVioDate, Me.lblRaltaVioDateValue, Me.lblSystemDate, Me.lblSystemDateValue, Me.lblLiveChatSupport, Me.lblTechnicalSupport, Me.lblBlankArea})
        Me.statusStripMain.Name = "statusStripMain"
        Me.statusStripMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        '
        'lblCompanyName
        '
        Me.lblCompanyName.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.lblCompanyName.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.lblCompanyName.Name = "lblCompanyName"
        resources.ApplyResources(Me.lblCompanyName, "lblCompanyName")
        '
        'lblDeskClerk
        '
        resources.ApplyResources(Me.lblDeskClerk, "lblDeskClerk")
        Me.lblDeskClerk.Name = "lblDeskClerk"
        '
        'lblDeskClerkValue
        '
        Me.lblDeskClerkValue.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.lblDeskClerkValue.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.lblDeskClerkValue.Name = "lblDeskClerkValue"
        resources.ApplyResources(Me.lblDeskClerkValue, "lblDeskClerkValue")
        '
        'lblRaltaVioDate
        '
        resources.ApplyResources(Me.lblRaltaVioDate, "lblRaltaVioDate")
        Me.lblRaltaVioDate.Name = "lblRaltaVioDate"
        '
        'lblRaltaVioDateValue
        '
        Me.lblRaltaVioDateValue.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.lblRaltaVioDateValue.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.lblRaltaVioDateValue.Name = "lblRaltaVioDateValue"
        resources.ApplyResources(Me.lblRaltaVioDateValue, "lblRaltaVioDateValue")
        '
        'lblSystemDate
        '
        resources.ApplyResources(Me.lblSystemDate, "lblSystemDate")
        Me.lblSystemDate.Name = "lblSystemDate"
        '
        'lblSystemDateValue
        '
        Me.lblSystemDateValue.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.lblSystemDateValue.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.lblSystemDateValue.Name = "lblSystemDateValue"
        resources.ApplyResources(Me.lblSystemDateValue, "lblSystemDateValue")
        '
        'lblLiveChatSupport
        '
        Me.lblLiveChatSupport.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.lblLiveChatSupport.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.lblLiveChatSupport.IsLink = True
        Me.lblLiveChatSupport.Name = "lblLiveChatSupport"
        resources.ApplyResources(Me.lblLiveChatSupport, "lblLiveChatSupport")
        '
        'lblTechnicalSupport
        '
        Me.lblTechnicalSupport.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.lblTechnicalSupport.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.lblTechnicalSupport.IsLink = True
        Me.lblTechnicalSupport.Name = "lblTechnicalSupport"
        resources.ApplyResources(Me.lblTechnicalSupport, "lblTechnicalSupport")
        '
        'lblBlankArea
        '
        Me.lblBlankArea.Name = "lblBlankArea"
        resources.ApplyResources(Me.lblBlankArea, "lblBlankArea")
        Me.lblBlankArea.Spring = True
        '
        'mnuEditUnit
        '
        resources.ApplyResources(Me.mnuEditUnit, "mnuEditUnit")
        Me.mnuEditUnit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditGrid})
        Me.mnuEditUnit.Name = "mnuEditUnit"
        '
        'mnuEditGrid
        '
        Me.mnuEditGrid.Name = "mnuEditGrid"
        resources.ApplyResources(Me.mnuEditGrid, "mnuEditGrid")
        '
        'mnuUnitFunction
        '
        resources.ApplyResources(Me.mnuUnitFunction, "mnuUnitFunction")
        Me.mnuUnitFunction.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEdit, Me.mnuMakeCopy, Me.mnuDelete, Me.mnuSeparator1, Me.mnuBringtoFront, Me.mnuSendtoBack, Me.mnuAligntoGrid, Me.mnuSeparator2, Me.mnuSavePosition, Me.mnuSeparator3, Me.mnuProperties})
        Me.mnuUnitFunction.Name = "mnuUnitFunction"
        '
        'mnuEdit
        '
        Me.mnuEdit.Name = "mnuEdit"
        resources.ApplyResources(Me.mnuEdit, "mnuEdit")
        '
        'mnuMakeCopy
        '
        Me.mnuMakeCopy.Name = "mnuMakeCopy"
        resources.ApplyResources(Me.mnuMakeCopy, "mnuMakeCopy")
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        resources.ApplyResources(Me.mnuDelete, "mnuDelete")
        '
        'mnuSeparator1
        '
        Me.mnuSeparator1.Name = "mnuSeparator1"
        resources.ApplyResources(Me.mnuSeparator1, "mnuSeparator1")
        '
        'mnuBringtoFront
        '
        Me.mnuBringtoFront.Name = "mnuBringtoFront"
        resources.ApplyResources(Me.mnuBringtoFront, "mnuBringtoFront")
        '
        'mnuSendtoBack
        '
        Me.mnuSendtoBack.Name = "mnuSendtoBack"
        resources.ApplyResources(Me.mnuSendtoBack, "mnuSendtoBack")
        '
        'mnuAligntoGrid
        '
        Me.mnuAligntoGrid.Name = "mnuAligntoGrid"
        resources.ApplyResources(Me.mnuAligntoGrid, "mnuAligntoGrid")
        '
        'mnuSeparator2
        '
        Me.mnuSeparator2.Name = "mnuSeparator2"
        resources.ApplyResources(Me.mnuSeparator2, "mnuSeparator2")
        '
        'mnuSavePosition
        '
        Me.mnuSavePosition.Name = "mnuSavePosition"
        resources.ApplyResources(Me.mnuSavePosition, "mnuSavePosition")
        '
        'mnuSeparator3
        '
        Me.mnuSeparator3.Name = "mnuSeparator3"
        resources.ApplyResources(Me.mnuSeparator3, "mnuSeparator3")
        '
        'mnuProperties
        '
        Me.mnuProperties.Name = "mnuProperties"
        resources.ApplyResources(Me.mnuProperties, "mnuProperties")
        '
        'mnuGridFunction
        '
        resources.ApplyResources(Me.mnuGridFunction, "mnuGridFunction")
        Me.mnuGridFunction.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowGrid, Me.AlignToGridOptionMenuItem, Me.mnuGridSize})
        Me.mnuGridFunction.Name = "mnuGridFunction"
        '
        'mnuShowGrid
        '
        Me.mnuShowGrid.CheckOnClick = True
        Me.mnuShowGrid.Name = "mnuShowGrid"
        resources.ApplyResources(Me.mnuShowGrid, "mnuShowGrid")
        '
        'AlignToGridOptionMenuItem
        '
        Me.AlignToGridOptionMenuItem.Checked = True
        Me.AlignToGridOptionMenuItem.CheckOnClick = True
        Me.AlignToGridOptionMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AlignToGridOptionMenuItem.Name = "mnuAligntoGrid_1"
        resources.ApplyResources(Me.AlignToGridOptionMenuItem, "mnuAligntoGrid_1")
        '
        'mnuGridSize
        '
        Me.mnuGridSize.Name = "mnuGridSize"
        resources.ApplyResources(Me.mnuGridSize, "mnuGridSize")
        '
        'IconStatus
        '
        Me.IconStatus.ImageStream = CType(resources.GetObject("IconStatus.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IconStatus.TransparentColor = System.Drawing.Color.Transparent
        Me.IconStatus.Images.SetKeyName(0, "Checkin")
        Me.IconStatus.Images.SetKeyName(1, "Checkout")
        Me.IconStatus.Images.SetKeyName(2, "Reserv")
        '
        'IconSmoking
        '
        Me.IconSmoking.ImageStream = CType(resources.GetObject("IconSmoking.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IconSmoking.TransparentColor = System.Drawing.Color.Transparent
        Me.IconSmoking.Images.SetKeyName(0, "NonSmoke")
        Me.IconSmoking.Images.SetKeyName(1, "Smoke")
        '
        'KryptonContextMenuItem1
        '
        resources.ApplyResources(Me.KryptonContextMenuItem1, "KryptonContextMenuItem1")
        '
        'KryptonContextMenuItem3
        '
        resources.ApplyResources(Me.KryptonContextMenuItem3, "KryptonContextMenuItem3")
        '
        'KryptonContextMenuItem4
        '
        resources.ApplyResources(Me.KryptonContextMenuItem4, "KryptonContextMenuItem4")
        '
        'KryptonContextMenuItem5
        '
        resources.ApplyResources(Me.KryptonContextMenuItem5, "KryptonContextMenuItem5")
        '
        'KryptonContextMenuItem6
        '
        resources.ApplyResources(Me.KryptonContextMenuItem6, "KryptonContextMenuItem6")
        '
        'KryptonContextMenuItem7
        '
        resources.ApplyResources(Me.KryptonContextMenuItem7, "KryptonContextMenuItem7")
        '
        'KryptonContextMenuItem8
        '
        resources.ApplyResources(Me.KryptonContextMenuItem8, "KryptonContextMenuItem8")
        '
        'ribbonFDC
        '
        Me.ribbonFDC.InDesignHelperMode = False
        Me.ribbonFDC.Name = "ribbonFDC"
        Me.ribbonFDC.QATButtons.AddRange(New System.ComponentModel.Component() {Me.btnUnitView, Me.btnListView})
        Me.ribbonFDC.RibbonAppButton.AppButtonImage = CType(resources.GetObject("ribbonFDC.RibbonAppButton.AppButtonImage"), System.Drawing.Image)
        Me.ribbonFDC.RibbonAppButton.AppButtonMenuItems.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.MnuPropertyInfo, Me.KryptonContextMenuSeparator5, Me.MnuSetting, Me.mnuViewType})
        Me.ribbonFDC.RibbonAppButton.AppButtonShowRecentDocs = False
        Me.ribbonFDC.RibbonAppButton.AppButtonSpecs.AddRange(New ComponentFactory.Krypton.Ribbon.ButtonSpecAppMenu() {Me.btnExit})
        Me.ribbonFDC.RibbonStrings.CustomizeQuickAccessToolbar = resources.GetString("ribbonFDC.RibbonStrings.CustomizeQuickAccessToolbar")
        Me.ribbonFDC.RibbonTabs.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonTab() {Me.rtabProperty, Me.rtabConfiguration, Me.rTabSetting, Me.rTabMiscellaneous, Me.rtabHelp})
        Me.ribbonFDC.SelectedTab = Me.rTabSetting
        Me.ribbonFDC.ShowMinimizeButton = False
        resources.ApplyResources(Me.ribbonFDC, "ribbonFDC")
        '
        'btnUnitView
        '
        resources.ApplyResources(Me.btnUnitView, "btnUnitView")
        '
        'btnListView
        '
        resources.ApplyResources(Me.btnListView, "btnListView")
        '
        'MnuPropertyInfo
        '
        Me.MnuPropertyInfo.SplitSubMenu = True
        resources.ApplyResources(Me.MnuPropertyInfo, "MnuPropertyInfo")
        '
        'MnuSetting
        '
        resources.ApplyResources(Me.MnuSetting, "MnuSetting")
        '
        'mnuViewType
        '
        Me.mnuViewType.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.mnuView})
        resources.ApplyResources(Me.mnuViewType, "mnuViewType")
        '
        'mnuView
        '
        Me.mnuView.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.mnuUnitView, Me.mnuListView})
        '
        'mnuUnitView
        '
        resources.ApplyResources(Me.mnuUnitView, "mnuUnitView")
        '
        'mnuListView
        '
        resources.ApplyResources(Me.mnuListView, "mnuListView")
        '
        'btnExit
        '
        resources.ApplyResources(Me.btnExit, "btnExit")
        Me.btnExit.UniqueName = "18C7A81A31BD492A968D3B17F3B7D24C"
        '
        'rtabProperty
        '
        Me.rtabProperty.Groups.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup() {Me.rgroupPropertyBusiness, Me.rgroupFloorPlan, Me.rgroupPropertyUnit, Me.rgroupPropertyMicroUnit, Me.rgroupPropertyRate})
        resources.ApplyResources(Me.rtabProperty, "rtabProperty")
        '
        'rgroupPropertyBusiness
        '
        Me.rgroupPropertyBusiness.DialogBoxLauncher = False
        Me.rgroupPropertyBusiness.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple2})
        resources.ApplyResources(Me.rgroupPropertyBusiness, "rgroupPropertyBusiness")
        '
        'KryptonRibbonGroupTriple2
        '
        Me.KryptonRibbonGroupTriple2.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnPropertyInformation, Me.btnTaxSetting})
        '
        'btnPropertyInformation
        '
        resources.ApplyResources(Me.btnPropertyInformation, "btnPropertyInformation")
        '
        'btnTaxSetting
        '
        resources.ApplyResources(Me.btnTaxSetting, "btnTaxSetting")
        '
        'rgroupFloorPlan
        '
        Me.rgroupFloorPlan.DialogBoxLauncher = False
        Me.rgroupFloorPlan.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple4})
        resources.ApplyResources(Me.rgroupFloorPlan, "rgroupFloorPlan")
        '
        'KryptonRibbonGroupTriple4
        '
        Me.KryptonRibbonGroupTriple4.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnBuilding, Me.btnFloor})
        '
        'btnBuilding
        '
        resources.ApplyResources(Me.btnBuilding, "btnBuilding")
        '
        'btnFloor
        '
        resources.ApplyResources(Me.btnFloor, "btnFloor")
        '
        'rgroupPropertyUnit
        '
        Me.rgroupPropertyUnit.DialogBoxLauncher = False
        Me.rgroupPropertyUnit.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple1, Me.KryptonRibbonGroupSeparator3, Me.KryptonRibbonGroupLines5, Me.KryptonRibbonGroupSeparator4, Me.KryptonRibbonGroupLines7})
        resources.ApplyResources(Me.rgroupPropertyUnit, "rgroupPropertyUnit")
        '
        'KryptonRibbonGroupTriple1
        '
        Me.KryptonRibbonGroupTriple1.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnUnitType, Me.btnUnit})
        '
        'btnUnitType
        '
        resources.ApplyResources(Me.btnUnitType, "btnUnitType")
        '
        'btnUnit
        '
        resources.ApplyResources(Me.btnUnit, "btnUnit")
        '
        'KryptonRibbonGroupLines5
        '
        Me.KryptonRibbonGroupLines5.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnUnitStatus, Me.btnUnitProperties})
        '
        'btnUnitStatus
        '
        resources.ApplyResources(Me.btnUnitStatus, "btnUnitStatus")
        '
        'btnUnitProperties
        '
        resources.ApplyResources(Me.btnUnitProperties, "btnUnitProperties")
        '
        'KryptonRibbonGroupLines7
        '
        Me.KryptonRibbonGroupLines7.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnUnitOrdering, Me.btnAutoArrange})
        '
        'btnUnitOrdering
        '
        resources.ApplyResources(Me.btnUnitOrdering, "btnUnitOrdering")
        '
        'btnAutoArrange
        '
        resources.ApplyResources(Me.btnAutoArrange, "btnAutoArrange")
        '
        'rgroupPropertyMicroUnit
        '
        Me.rgroupPropertyMicroUnit.DialogBoxLauncher = False
        Me.rgroupPropertyMicroUnit.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple3})
        resources.ApplyResources(Me.rgroupPropertyMicroUnit, "rgroupPropertyMicroUnit")
        '
        'KryptonRibbonGroupTriple3
        '
        Me.KryptonRibbonGroupTriple3.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnMicroUnitType, Me.btnMicroUnit})
        '
        'btnMicroUnitType
        '
        resources.ApplyResources(Me.btnMicroUnitType, "btnMicroUnitType")
        '
        'btnMicroUnit
        '
        resources.ApplyResources(Me.btnMicroUnit, "btnMicroUnit")
        '
        'rgroupPropertyRate
        '
        Me.rgroupPropertyRate.DialogBoxLauncher = False
        Me.rgroupPropertyRate.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple15, Me.rgroupPropertyRate_Sep1, Me.KryptonRibbonGroupTriple16, Me.KryptonRibbonGroupSeparator6, Me.KryptonRibbonGroupTriple24})
        resources.ApplyResources(Me.rgroupPropertyRate, "rgroupPropertyRate")
        '
        'KryptonRibbonGroupTriple15
        '
        Me.KryptonRibbonGroupTriple15.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnPlanType})
        '
        'btnPlanType
        '
        resources.ApplyResources(Me.btnPlanType, "btnPlanType")
        '
        'KryptonRibbonGroupTriple16
        '
        Me.KryptonRibbonGroupTriple16.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnUnitRate, Me.btnMicroUnitRate, Me.btnOccupancyRate})
        '
        'btnUnitRate
        '
        resources.ApplyResources(Me.btnUnitRate, "btnUnitRate")
        Me.btnUnitRate.Visible = False
        '
        'btnMicroUnitRate
        '
        resources.ApplyResources(Me.btnMicroUnitRate, "btnMicroUnitRate")
        Me.btnMicroUnitRate.Visible = False
        '
        'btnOccupancyRate
        '
        resources.ApplyResources(Me.btnOccupancyRate, "btnOccupancyRate")
        Me.btnOccupancyRate.Visible = False
        '
        'KryptonRibbonGroupSeparator6
        '
        Me.KryptonRibbonGroupSeparator6.Visible = False
        '
        'KryptonRibbonGroupTriple24
        '
        Me.KryptonRibbonGroupTriple24.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnRangeRateOperation})
        '
        'btnRangeRateOperation
        '
        resources.ApplyResources(Me.btnRangeRateOperation, "btnRangeRateOperation")
        '
        'rtabConfiguration
        '
        Me.rtabConfiguration.Groups.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup() {Me.rgroupOtherCharge, Me.rGroupPackage, Me.rgroupUser, Me.rgroupPaymentTypeAndDocument, Me.rgroupBusinessSource})
        resources.ApplyResources(Me.rtabConfiguration, "rtabConfiguration")
        '
        'rgroupOtherCharge
        '
        Me.rgroupOtherCharge.DialogBoxLauncher = False
        Me.rgroupOtherCharge.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple5, Me.KryptonRibbonGroupLines2})
        resources.ApplyResources(Me.rgroupOtherCharge, "rgroupOtherCharge")
        '
        'KryptonRibbonGroupTriple5
        '
        Me.KryptonRibbonGroupTriple5.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnOtherCharge, Me.btnDeposit})
        '
        'btnOtherCharge
        '
        resources.ApplyResources(Me.btnOtherCharge, "btnOtherCharge")
        '
        'btnDeposit
        '
        resources.ApplyResources(Me.btnDeposit, "btnDeposit")
        '
        'KryptonRibbonGroupLines2
        '
        Me.KryptonRibbonGroupLines2.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnOtherChargeCategory, Me.btnOtherChargeUnit})
        '
        'btnOtherChargeCategory
        '
        resources.ApplyResources(Me.btnOtherChargeCategory, "btnOtherChargeCategory")
        '
        'btnOtherChargeUnit
        '
        resources.ApplyResources(Me.btnOtherChargeUnit, "btnOtherChargeUnit")
        '
        'rGroupPackage
        '
        Me.rGroupPackage.DialogBoxLauncher = False
        Me.rGroupPackage.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple22})
        resources.ApplyResources(Me.rGroupPackage, "rGroupPackage")
        '
        'KryptonRibbonGroupTriple22
        '
        Me.KryptonRibbonGroupTriple22.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnRentalPackage, Me.btnOtherChargesPackage})
        '
        'btnRentalPackage
        '
        resources.ApplyResources(Me.btnRentalPackage, "btnRentalPackage")
        '
        'btnOtherChargesPackage
        '
        resources.ApplyResources(Me.btnOtherChargesPackage, "btnOtherChargesPackage")
        '
        'rgroupUser
        '
        Me.rgroupUser.DialogBoxLauncher = False
        Me.rgroupUser.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple6, Me.KryptonRibbonGroupLines3, Me.KryptonRibbonGroupTriple19})
        resources.ApplyResources(Me.rgroupUser, "rgroupUser")
        '
        'KryptonRibbonGroupTriple6
        '
        Me.KryptonRibbonGroupTriple6.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnUser})
        '
        'btnUser
        '
        resources.ApplyResources(Me.btnUser, "btnUser")
        '
        'KryptonRibbonGroupLines3
        '
        Me.KryptonRibbonGroupLines3.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnUserCategory, Me.btnUserRoles})
        '
        'btnUserCategory
        '
        resources.ApplyResources(Me.btnUserCategory, "btnUserCategory")
        '
        'btnUserRoles
        '
        resources.ApplyResources(Me.btnUserRoles, "btnUserRoles")
        '
        'KryptonRibbonGroupTriple19
        '
        Me.KryptonRibbonGroupTriple19.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnUnblockUser})
        '
        'btnUnblockUser
        '
        resources.ApplyResources(Me.btnUnblockUser, "btnUnblockUser")
        '
        'rgroupPaymentTypeAndDocument
        '
        Me.rgroupPaymentTypeAndDocument.DialogBoxLauncher = False
        Me.rgroupPaymentTypeAndDocument.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple7, Me.KryptonRibbonGroupLines4, Me.KryptonRibbonGroupSeparator2, Me.KryptonRibbonGroupTriple8})
        resources.ApplyResources(Me.rgroupPaymentTypeAndDocument, "rgroupPaymentTypeAndDocument")
        '
        'KryptonRibbonGroupTriple7
        '
        Me.KryptonRibbonGroupTriple7.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnPaymentType})
        '
        'btnPaymentType
        '
        resources.ApplyResources(Me.btnPaymentType, "btnPaymentType")
        '
        'KryptonRibbonGroupLines4
        '
        Me.KryptonRibbonGroupLines4.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnDenominations, Me.btnExchangeRate})
        '
        'btnDenominations
        '
        resources.ApplyResources(Me.btnDenominations, "btnDenominations")
        '
        'btnExchangeRate
        '
        resources.ApplyResources(Me.btnExchangeRate, "btnExchangeRate")
        '
        'KryptonRibbonGroupTriple8
        '
        Me.KryptonRibbonGroupTriple8.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnGuestDocument})
        '
        'btnGuestDocument
        '
        resources.ApplyResources(Me.btnGuestDocument, "btnGuestDocument")
        '
        'rgroupBusinessSource
        '
        Me.rgroupBusinessSource.DialogBoxLauncher = False
        Me.rgroupBusinessSource.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple12})
        resources.ApplyResources(Me.rgroupBusinessSource, "rgroupBusinessSource")
        Me.rgroupBusinessSource.Visible = False
        '
        'KryptonRibbonGroupTriple12
        '
        Me.KryptonRibbonGroupTriple12.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnBusinessSourceCategory, Me.btnBusinessSource})
        '
        'btnBusinessSourceCategory
        '
        resources.ApplyResources(Me.btnBusinessSourceCategory, "btnBusinessSourceCategory")
        '
        'btnBusinessSource
        '
        resources.ApplyResources(Me.btnBusinessSource, "btnBusinessSource")
        '
        'rTabSetting
        '
        Me.rTabSetting.Groups.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup() {Me.rGroupSettingSet, Me.rGroupFeaturesSet, Me.rGroupCRS})
        resources.ApplyResources(Me.rTabSetting, "rTabSetting")
        '
        'rGroupSettingSet
        '
        Me.rGroupSettingSet.DialogBoxLauncher = False
        Me.rGroupSettingSet.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple20, Me.KryptonRibbonGroupTriple21})
        resources.ApplyResources(Me.rGroupSettingSet, "rGroupSettingSet")
        '
        'KryptonRibbonGroupTriple20
        '
        Me.KryptonRibbonGroupTriple20.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnSetting, Me.btnListViewSetting, Me.btnFolioNotice})
        '
        'btnSetting
        '
        resources.ApplyResources(Me.btnSetting, "btnSetting")
        '
        'btnListViewSetting
        '
        resources.ApplyResources(Me.btnListViewSetting, "btnListViewSetting")
        '
        'btnFolioNotice
        '
        resources.ApplyResources(Me.btnFolioNotice, "btnFolioNotice")
        '
        'KryptonRibbonGroupTriple21
        '
        Me.KryptonRibbonGroupTriple21.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnGuestDataCollection, Me.btnLanguage})
        '
        'btnGuestDataCollection
        '
        resources.ApplyResources(Me.btnGuestDataCollection, "btnGuestDataCollection")
        '
        'btnLanguage
        '
        resources.ApplyResources(Me.btnLanguage, "btnLanguage")
        '
        'rGroupFeaturesSet
        '
        Me.rGroupFeaturesSet.DialogBoxLauncher = False
        resources.ApplyResources(Me.rGroupFeaturesSet, "rGroupFeaturesSet")
        Me.rGroupFeaturesSet.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupLines12, Me.KryptonRibbonGroupLines8, Me.KryptonRibbonGroupLines9, Me.KryptonRibbonGroupLines10, Me.KryptonRibbonGroupLines11})
        '
        'KryptonRibbonGroupLines12
        '
        Me.KryptonRibbonGroupLines12.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.chkGroup, Me.chkBookingAvailable})
        '
        'chkGroup
        '
        resources.ApplyResources(Me.chkGroup, "chkGroup")
        '
        'chkBookingAvailable
        '
        resources.ApplyResources(Me.chkBookingAvailable, "chkBookingAvailable")
        '
        'KryptonRibbonGroupLines8
        '
        Me.KryptonRibbonGroupLines8.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.chkDetailedTax, Me.chkTaxInclusive})
        '
        'chkDetailedTax
        '
        resources.ApplyResources(Me.chkDetailedTax, "chkDetailedTax")
        '
        'chkTaxInclusive
        '
        resources.ApplyResources(Me.chkTaxInclusive, "chkTaxInclusive")
        '
        'KryptonRibbonGroupLines9
        '
        Me.KryptonRibbonGroupLines9.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.chkShift, Me.chkBusinessSource})
        '
        'chkShift
        '
        resources.ApplyResources(Me.chkShift, "chkShift")
        '
        'chkBusinessSource
        '
        resources.ApplyResources(Me.chkBusinessSource, "chkBusinessSource")
        '
        'KryptonRibbonGroupLines10
        '
        Me.KryptonRibbonGroupLines10.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.chkReservation, Me.chkUnitTransfer})
        '
        'chkReservation
        '
        resources.ApplyResources(Me.chkReservation, "chkReservation")
        '
        'chkUnitTransfer
        '
        resources.ApplyResources(Me.chkUnitTransfer, "chkUnitTransfer")
        '
        'KryptonRibbonGroupLines11
        '
        Me.KryptonRibbonGroupLines11.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.chkMultipleCurrency})
        '
        'chkMultipleCurrency
        '
        resources.ApplyResources(Me.chkMultipleCurrency, "chkMultipleCurrency")
        '
        'rGroupCRS
        '
        Me.rGroupCRS.DialogBoxLauncher = False
        Me.rGroupCRS.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple23})
        resources.ApplyResources(Me.rGroupCRS, "rGroupCRS")
        '
        'KryptonRibbonGroupTriple23
        '
        Me.KryptonRibbonGroupTriple23.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnCRSCutoffDateSetting, Me.btnCRSUnitTypeAssignment, Me.btnPromotion})
        '
        'btnCRSCutoffDateSetting
        '
        resources.ApplyResources(Me.btnCRSCutoffDateSetting, "btnCRSCutoffDateSetting")
        '
        'btnCRSUnitTypeAssignment
        '
        resources.ApplyResources(Me.btnCRSUnitTypeAssignment, "btnCRSUnitTypeAssignment")
        '
        'btnPromotion
        '
        resources.ApplyResources(Me.btnPromotion, "btnPromotion")
        '
        'rTabMiscellaneous
        '
        Me.rTabMiscellaneous.Groups.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup() {Me.KryptonRibbonGroup2, Me.rgroupUnit, Me.rgroupUnitOwner, Me.rgroupPropertyPhoneExtension, Me.KryptonRibbonGroup1})
        resources.ApplyResources(Me.rTabMiscellaneous, "rTabMiscellaneous")
        '
        'KryptonRibbonGroup2
        '
        Me.KryptonRibbonGroup2.DialogBoxLauncher = False
        Me.KryptonRibbonGroup2.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple13})
        resources.ApplyResources(Me.KryptonRibbonGroup2, "KryptonRibbonGroup2")
        '
        'KryptonRibbonGroupTriple13
        '
        Me.KryptonRibbonGroupTriple13.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnAccountsReceivable, Me.btnAccountsPayable})
        '
        'btnAccountsReceivable
        '
        resources.ApplyResources(Me.btnAccountsReceivable, "btnAccountsReceivable")
        '
        'btnAccountsPayable
        '
        resources.ApplyResources(Me.btnAccountsPayable, "btnAccountsPayable")
        '
        'rgroupUnit
        '
        Me.rgroupUnit.DialogBoxLauncher = False
        Me.rgroupUnit.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple26})
        resources.ApplyResources(Me.rgroupUnit, "rgroupUnit")
        '
        'KryptonRibbonGroupTriple26
        '
        Me.KryptonRibbonGroupTriple26.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnNonRentalUnit, Me.btnUnitAmenities})
        '
        'btnNonRentalUnit
        '
        resources.ApplyResources(Me.btnNonRentalUnit, "btnNonRentalUnit")
        '
        'btnUnitAmenities
        '
        resources.ApplyResources(Me.btnUnitAmenities, "btnUnitAmenities")
        '
        'rgroupUnitOwner
        '
        Me.rgroupUnitOwner.DialogBoxLauncher = False
        Me.rgroupUnitOwner.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple14})
        resources.ApplyResources(Me.rgroupUnitOwner, "rgroupUnitOwner")
        '
        'KryptonRibbonGroupTriple14
        '
        Me.KryptonRibbonGroupTriple14.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnUnitOwner, Me.btnOwnerAssignment})
        '
        'btnUnitOwner
        '
        resources.ApplyResources(Me.btnUnitOwner, "btnUnitOwner")
        '
        'btnOwnerAssignment
        '
        resources.ApplyResources(Me.btnOwnerAssignment, "btnOwnerAssignment")
        '
        'rgroupPropertyPhoneExtension
        '
        Me.rgroupPropertyPhoneExtension.DialogBoxLauncher = False
        Me.rgroupPropertyPhoneExtension.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple9})
        resources.ApplyResources(Me.rgroupPropertyPhoneExtension, "rgroupPropertyPhoneExtension")
        '
        'KryptonRibbonGroupTriple9
        '
        Me.KryptonRibbonGroupTriple9.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnExtension, Me.btnExtensionAssignment})
        '
        'btnExtension
        '
        resources.ApplyResources(Me.btnExtension, "btnExtension")
        '
        'btnExtensionAssignment
        '
        resources.ApplyResources(Me.btnExtensionAssignment, "btnExtensionAssignment")
        '
        'KryptonRibbonGroup1
        '
        Me.KryptonRibbonGroup1.DialogBoxLauncher = False
        Me.KryptonRibbonGroup1.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple25})
        resources.ApplyResources(Me.KryptonRibbonGroup1, "KryptonRibbonGroup1")
        '
        'KryptonRibbonGroupTriple25
        '
        Me.KryptonRibbonGroupTriple25.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnDNRReason, Me.btnNewspaper})
        '
        'btnDNRReason
        '
        resources.ApplyResources(Me.btnDNRReason, "btnDNRReason")
        '
        'btnNewspaper
        '
        resources.ApplyResources(Me.btnNewspaper, "btnNewspaper")
        '
        'rtabHelp
        '
        Me.rtabHelp.Groups.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup() {Me.rgroupHelpDocumentation, Me.rgroupHelpWeb, Me.rgroupHelpAbout})
        resources.ApplyResources(Me.rtabHelp, "rtabHelp")
        '
        'rgroupHelpDocumentation
        '
        Me.rgroupHelpDocumentation.DialogBoxLauncher = False
        Me.rgroupHelpDocumentation.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple11})
        resources.ApplyResources(Me.rgroupHelpDocumentation, "rgroupHelpDocumentation")
        '
        'KryptonRibbonGroupTriple11
        '
        Me.KryptonRibbonGroupTriple11.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnHelpContents, Me.btnHelpIndex, Me.btnHelpSearch})
        '
        'btnHelpContents
        '
        resources.ApplyResources(Me.btnHelpContents, "btnHelpContents")
        '
        'btnHelpIndex
        '
        resources.ApplyResources(Me.btnHelpIndex, "btnHelpIndex")
        '
        'btnHelpSearch
        '
        resources.ApplyResources(Me.btnHelpSearch, "btnHelpSearch")
        '
        'rgroupHelpWeb
        '
        Me.rgroupHelpWeb.DialogBoxLauncher = False
        Me.rgroupHelpWeb.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple17})
        resources.ApplyResources(Me.rgroupHelpWeb, "rgroupHelpWeb")
        '
        'KryptonRibbonGroupTriple17
        '
        Me.KryptonRibbonGroupTriple17.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnZALDETIAHomePagel, Me.btnOnlineSupport, Me.btnZALDETIAFrontDeskUpdates})
        '
        'btnZALDETIAHomePagel
        '
        resources.ApplyResources(Me.btnZALDETIAHomePagel, "btnZALDETIAHomePagel")
        '
        'btnOnlineSupport
        '
        resources.ApplyResources(Me.btnOnlineSupport, "btnOnlineSupport")
        '
        'btnZALDETIAFrontDeskUpdates
        '
        resources.ApplyResources(Me.btnZALDETIAFrontDeskUpdates, "btnRaltaVioUpdates")
        '
        'rgroupHelpAbout
        '
        Me.rgroupHelpAbout.DialogBoxLauncher = False
        Me.rgroupHelpAbout.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupContainer() {Me.KryptonRibbonGroupTriple18})
        resources.ApplyResources(Me.rgroupHelpAbout, "rgroupHelpAbout")
        '
        'KryptonRibbonGroupTriple18
        '
        Me.KryptonRibbonGroupTriple18.Items.AddRange(New ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupItem() {Me.btnAbout})
        '
        'btnAbout
        '
        resources.ApplyResources(Me.btnAbout, "btnAbout")
        '
        'mnuPropertyInformation
        '
        resources.ApplyResources(Me.mnuPropertyInformation, "mnuPropertyInformation")
        '
        'ButtonSpecAppMenu1
        '
        resources.ApplyResources(Me.ButtonSpecAppMenu1, "ButtonSpecAppMenu1")
        Me.ButtonSpecAppMenu1.UniqueName = "18C7A81A31BD492A968D3B17F3B7D24C"
        '
        'KryptonPanel1
        '
        Me.KryptonPanel1.Controls.Add(Me.pnlMain)
        Me.KryptonPanel1.Controls.Add(Me.pnlLeft)
        resources.ApplyResources(Me.KryptonPanel1, "KryptonPanel1")
        Me.KryptonPanel1.Name = "KryptonPanel1"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.tabFloor)
        resources.ApplyResources(Me.pnlMain, "pnlMain")
        Me.pnlMain.Name = "pnlMain"
        '
        'tabFloor
        '
        Me.tabFloor.Controls.Add(Me.TabPage1)
        resources.ApplyResources(Me.tabFloor, "tabFloor")
        Me.tabFloor.Name = "tabFloor"
        Me.tabFloor.SelectedIndex = 0
        Me.tabFloor.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.Controls.Add(Me.CenterRightLabel)
        Me.TabPage1.Controls.Add(Me.LabelTopRight)
        Me.TabPage1.Controls.Add(Me.BottomRightHandle)
        Me.TabPage1.Controls.Add(Me.BottomMiddleHandle)
        Me.TabPage1.Controls.Add(Me.LabelTopLeft)
        Me.TabPage1.Controls.Add(Me.LabelTopMiddle)
        Me.TabPage1.Controls.Add(Me.CenterLeftLabel)
        Me.TabPage1.Controls.Add(Me.BottomLeftHandle)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CenterRightLabel
        '
        Me.CenterRightLabel.BackColor = System.Drawing.Color.Black
        Me.CenterRightLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CenterRightLabel.Cursor = System.Windows.Forms.Cursors.SizeWE
        resources.ApplyResources(Me.CenterRightLabel, "lblCR")
        Me.CenterRightLabel.Name = "lblCR"
        '
        'LabelTopRight
        '
        Me.LabelTopRight.BackColor = System.Drawing.Color.Black
        Me.LabelTopRight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTopRight.Cursor = System.Windows.Forms.Cursors.SizeNESW
        resources.ApplyResources(Me.LabelTopRight, "lblTR")
        Me.LabelTopRight.Name = "lblTR"
        '
        'BottomRightHandle
        '
        Me.BottomRightHandle.BackColor = System.Drawing.Color.Black
        Me.BottomRightHandle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BottomRightHandle.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        resources.ApplyResources(Me.BottomRightHandle, "lblBR")
        Me.BottomRightHandle.Name = "lblBR"
        '
        'BottomMiddleHandle
        '
        Me.BottomMiddleHandle.BackColor = System.Drawing.Color.Black
        Me.BottomMiddleHandle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BottomMiddleHandle.Cursor = System.Windows.Forms.Cursors.SizeNS
        resources.ApplyResources(Me.BottomMiddleHandle, "lblBM")
        Me.BottomMiddleHandle.Name = "lblBM"
        '
        'LabelTopLeft
        '
        Me.LabelTopLeft.BackColor = System.Drawing.Color.Black
        Me.LabelTopLeft.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTopLeft.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        resources.ApplyResources(Me.LabelTopLeft, "lblTL")
        Me.LabelTopLeft.Name = "lblTL"
        '
        'LabelTopMiddle
        '
        Me.LabelTopMiddle.BackColor = System.Drawing.Color.Black
        Me.LabelTopMiddle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTopMiddle.Cursor = System.Windows.Forms.Cursors.SizeNS
        resources.ApplyResources(Me.LabelTopMiddle, "lblTM")
        Me.LabelTopMiddle.Name = "lblTM"
        '
        'CenterLeftLabel
        '
        Me.CenterLeftLabel.BackColor = System.Drawing.Color.Black
        Me.CenterLeftLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CenterLeftLabel.Cursor = System.Windows.Forms.Cursors.SizeWE
        resources.ApplyResources(Me.CenterLeftLabel, "lblCL")
        Me.CenterLeftLabel.Name = "lblCL"
        '
        'BottomLeftHandle
        '
        Me.BottomLeftHandle.BackColor = System.Drawing.Color.Black
        Me.BottomLeftHandle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BottomLeftHandle.Cursor = System.Windows.Forms.Cursors.SizeNESW
        resources.ApplyResources(Me.BottomLeftHandle, "lblBL")
        Me.BottomLeftHandle.Name = "lblBL"
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.Add(Me.picZALDETIAInfo)
        Me.pnlLeft.Controls.Add(Me.toolStripBuilding)
        resources.ApplyResources(Me.pnlLeft, "pnlLeft")
        Me.pnlLeft.Name = "pnlLeft"
        '
        'picZALDETIAInfo
        '
        resources.ApplyResources(Me.picZALDETIAInfo, "picZALDETIAInfo")
        Me.picZALDETIAInfo.Name = "picZALDETIAInfo"
        Me.picZALDETIAInfo.TabStop = False
        '
        'toolStripBuilding
        '
        resources.ApplyResources(Me.toolStripBuilding, "toolStripBuilding")
        Me.toolStripBuilding.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolStripBuilding.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBuilding})
        Me.toolStripBuilding.Name = "toolStripBuilding"
        '
        'tsBuilding
        '
        resources.ApplyResources(Me.tsBuilding, "tsBuilding")
        Me.tsBuilding.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsBuilding.Name = "tsBuilding"
        '
        'KryptonRibbonGroupButton45
        '
        resources.ApplyResources(Me.KryptonRibbonGroupButton45, "KryptonRibbonGroupButton45")
        '
        'mnuGuestDataCollection
        '
        resources.ApplyResources(Me.mnuGuestDataCollection, "mnuGuestDataCollection")
        '
        'mnuFolioNotice
        '
        resources.ApplyResources(Me.mnuFolioNotice, "mnuFolioNotice")
        '
        'FloorPlanForm
        '
        Me.AllowStatusStripMerge = False
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.KryptonPanel1)
        Me.Controls.Add(Me.statusStripMain)
        Me.Controls.Add(Me.ribbonFDC)
        Me.CustomCaptionArea = New System.Drawing.Rectangle(453, 0, 641, 26)
        Me.IsMdiContainer = True
        Me.Name = "frmFloor"
        Me.statusStripMain.ResumeLayout(False)
        Me.statusStripMain.PerformLayout()
        Me.mnuEditUnit.ResumeLayout(False)
        Me.mnuUnitFunction.ResumeLayout(False)
        Me.mnuGridFunction.ResumeLayout(False)
        CType(Me.ribbonFDC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KryptonPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPanel1.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.tabFloor.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.pnlLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLeft.ResumeLayout(False)
        Me.pnlLeft.PerformLayout()
        CType(Me.picZALDETIAInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.toolStripBuilding.ResumeLayout(False)
        Me.toolStripBuilding.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
