Partial Class CheckOutFolioForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._componentContainer = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CheckOutFolioForm))
        Me.cmsPrint = New System.Windows.Forms.ContextMenuStrip(Me._componentContainer)
        Me.tsFolio = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPrintFolio = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewFolio = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewFolio1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewFolio2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsDirectBillingFolio = New System.Windows.Forms.ToolStripMenuItem
        Me.tssplitFolio = New System.Windows.Forms.ToolStripMenuItem
        Me.tsRegistrationForm = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPrintRegistrationForm = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewRegistrationForm = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsAmuntPaidReport = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPrintamountPaid = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewAmountPaid = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewAmountPaidReceipt = New System.Windows.Forms.ToolStripMenuItem
        Me.tsOtherChargesReport = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPrintOtherCharges = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewOtherCharges = New System.Windows.Forms.ToolStripMenuItem
        Me.tsRentalChargesReport = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPrintRentalCharges = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewRentalCharges = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsGuestInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPrintGuestInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewGuestInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lblNotification = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.kcmPrint = New ComponentFactory.Krypton.Toolkit.KryptonContextMenu()
        Me.KryptonContextMenuItems1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems()
        Me.kcmFolioParent = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmFolioHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading()
        Me.kcmFolio = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect()
        Me.kcmFolio1Heading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading()
        Me.kcmFolio1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect()
        Me.kcmFolio2Heading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading()
        Me.kcmFolio2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect()
        Me.kcmSeparator1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.kcmSplitFolioParent = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems()
        Me.kcmSplitFolio = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmFolioRegistrationFormParent = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmFolioRegistrationFormHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading()
        Me.kcmFolioRegistrationForm = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect()
        Me.kcmSeparator2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.kcmPaymentReportParent = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmPaymentReportHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading()
        Me.kcmPaymentReport = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect()
        Me.kcmPaymentReceiptReportParent = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems()
        Me.kcmPaymentReceiptReport = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmOtherChargesReportParent = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmOtherChargesReportHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading()
        Me.kcmOtherChargesReport = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect()
        Me.kcmRentalChargesReportParent = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmRentalChargesReportHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading()
        Me.kcmRentalChargesReport = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect()
        Me.btnCheckOut = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.CachedrptChangeUnitReport1 = New CachedFiveSectionReportE()
        Me.hgTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.dtpOutTime = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.dtpOutDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.dtpInTime = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.dtpInDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.nduNoOfHours = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.lblNoofDays = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblDateOutTime = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblDateInTime = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.gbMiddle = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.hgSummery = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.dgSummaryGrid = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.pnlMiddle = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.tbMain = New ComponentFactory.Krypton.Navigator.KryptonNavigator()
        Me.tpgPayType = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.dgMain = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.tbpRent = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.dgRentalGrid = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.tpgOtherCharges = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.dgOtherCharge = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.tpgUnit = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.dgAmountPaid = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.KryptonContextMenuItem1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.kcmBusinessSourceFolio = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect()
        Me.kcmBusinessSourceFolioHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading()
        Me.KryptonContextMenuImageSelect2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect()
        Me.kcmBusinessSourceFolio1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect()
        Me.kcmBusinessSourceFolio1Heading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading()
        Me.kcmBusinessSourceFolio2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect()
        Me.kcmBusinessSourceFolio2Heading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading()
        Me.cmsPrint.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.hgTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgTop.Panel.SuspendLayout()
        Me.hgTop.SuspendLayout()
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMiddle.Panel.SuspendLayout()
        Me.gbMiddle.SuspendLayout()
        CType(Me.hgSummery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgSummery.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgSummery.Panel.SuspendLayout()
        Me.hgSummery.SuspendLayout()
        CType(Me.dgSummaryGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMiddle.SuspendLayout()
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbMain.SuspendLayout()
        CType(Me.tpgPayType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgPayType.SuspendLayout()
        CType(Me.dgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbpRent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpRent.SuspendLayout()
        CType(Me.dgRentalGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tpgOtherCharges, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgOtherCharges.SuspendLayout()
        CType(Me.dgOtherCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tpgUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgUnit.SuspendLayout()
        CType(Me.dgAmountPaid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmsPrint
        '
        resources.ApplyResources(Me.cmsPrint, Resources2.StringTable.GetString2(126592))
        Me.cmsPrint.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsFolio, Me.tsRegistrationForm, Me.ToolStripSeparator3, Me.tsAmuntPaidReport, Me.tsOtherChargesReport, Me.tsRentalChargesReport, Me.ToolStripSeparator2, Me.tsGuestInfo})
        Me.cmsPrint.Name = Resources2.StringTable.GetString2(126596)
        '
        'tsFolio
        '
        Me.tsFolio.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPrintFolio, Me.tsPreviewFolio, Me.tsPreviewFolio1, Me.tsPreviewFolio2, Me.ToolStripSeparator1, Me.tsDirectBillingFolio, Me.tssplitFolio})
        Me.tsFolio.Name = Resources2.StringTable.GetString2(126600)
        resources.ApplyResources(Me.tsFolio, Resources2.StringTable.GetString2(126604))
        '
        'tsPrintFolio
        '
        Me.tsPrintFolio.Name = Resources2.StringTable.GetString2(126608)
        resources.ApplyResources(Me.tsPrintFolio, Resources2.StringTable.GetString2(126612))
        '
        'tsPreviewFolio
        '
        Me.tsPreviewFolio.Name = Resources2.StringTable.GetString2(126616)
        resources.ApplyResources(Me.tsPreviewFolio, Resources2.StringTable.GetString2(126620))
        '
        'tsPreviewFolio1
        '
        Me.tsPreviewFolio1.Name = Resources2.StringTable.GetString2(126624)
        resources.ApplyResources(Me.tsPreviewFolio1, Resources2.StringTable.GetString2(126628))
        '
        'tsPreviewFolio2
        '
        Me.tsPreviewFolio2.Name = Resources2.StringTable.GetString2(126632)
        resources.ApplyResources(Me.tsPreviewFolio2, Resources2.StringTable.GetString2(126636))
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = Resources2.StringTable.GetString2(126640)
        resources.ApplyResources(Me.ToolStripSeparator1, Resources2.StringTable.GetString2(126644))
        '
        'tsDirectBillingFolio
        '
        resources.ApplyResources(Me.tsDirectBillingFolio, Resources2.StringTable.GetString2(126648))
        Me.tsDirectBillingFolio.Name = Resources2.StringTable.GetString2(126652)
        '
        'tssplitFolio
        '
        Me.tssplitFolio.Name = Resources2.StringTable.GetString2(126656)
        resources.ApplyResources(Me.tssplitFolio, Resources2.StringTable.GetString2(126660))
        '
        'tsRegistrationForm
        '
        Me.tsRegistrationForm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPrintRegistrationForm, Me.tsPreviewRegistrationForm})
        Me.tsRegistrationForm.Name = Resources2.StringTable.GetString2(126664)
        resources.ApplyResources(Me.tsRegistrationForm, Resources2.StringTable.GetString2(126668))
        '
        'tsPrintRegistrationForm
        '
        Me.tsPrintRegistrationForm.Name = Resources2.StringTable.GetString2(126672)
        resources.ApplyResources(Me.tsPrintRegistrationForm, Resources2.StringTable.GetString2(126676))
        '
        'tsPreviewRegistrationForm
        '
        Me.tsPreviewRegistrationForm.Name = Resources2.StringTable.GetString2(126680)
        resources.ApplyResources(Me.tsPreviewRegistrationForm, Resources2.StringTable.GetString2(126684))
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = Resources2.StringTable.GetString2(126688)
        resources.ApplyResources(Me.ToolStripSeparator3, Resources2.StringTable.GetString2(126692))
        '
        'tsAmuntPaidReport
        '
        Me.tsAmuntPaidReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPrintamountPaid, Me.tsPreviewAmountPaid, Me.tsPreviewAmountPaidReceipt})
        Me.tsAmuntPaidReport.Name = Resources2.StringTable.GetString2(126696)
        resources.ApplyResources(Me.tsAmuntPaidReport, Resources2.StringTable.GetString2(126700))
        '
        'tsPrintamountPaid
        '
        Me.tsPrintamountPaid.Name = Resources2.StringTable.GetString2(126704)
        resources.ApplyResources(Me.tsPrintamountPaid, Resources2.StringTable.GetString2(126708))
        '
        'tsPreviewAmountPaid
        '
        Me.tsPreviewAmountPaid.Name = Resources2.StringTable.GetString2(126712)
        resources.ApplyResources(Me.tsPreviewAmountPaid, Resources2.StringTable.GetString2(126716))
        '
        'tsPreviewAmountPaidReceipt
        '
        Me.tsPreviewAmountPaidReceipt.Name = Resources2.StringTable.GetString2(126720)
        resources.ApplyResources(Me.tsPreviewAmountPaidReceipt, Resources2.StringTable.GetString2(126724))
        '
        'tsOtherChargesReport
        '
        Me.tsOtherChargesReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPrintOtherCharges, Me.tsPreviewOtherCharges})
        Me.tsOtherChargesReport.Name = Resources2.StringTable.GetString2(126728)
        resources.ApplyResources(Me.tsOtherChargesReport, Resources2.StringTable.GetString2(126732))
        '
        'tsPrintOtherCharges
        '
        Me.tsPrintOtherCharges.Name = Resources2.StringTable.GetString2(126736)
        resources.ApplyResources(Me.tsPrintOtherCharges, Resources2.StringTable.GetString2(126740))
        '
        'tsPreviewOtherCharges
        '
        Me.tsPreviewOtherCharges.Name = Resources2.StringTable.GetString2(126744)
        resources.ApplyResources(Me.tsPreviewOtherCharges, Resources2.StringTable.GetString2(126748))
        '
        'tsRentalChargesReport
        '
        Me.tsRentalChargesReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPrintRentalCharges, Me.tsPreviewRentalCharges})
        Me.tsRentalChargesReport.Name = Resources2.StringTable.GetString2(126752)
        resources.ApplyResources(Me.tsRentalChargesReport, Resources2.StringTable.GetString2(126756))
        '
        'tsPrintRentalCharges
        '
        Me.tsPrintRentalCharges.Name = Resources2.StringTable.GetString2(126760)
        resources.ApplyResources(Me.tsPrintRentalCharges, Resources2.StringTable.GetString2(126764))
        '
        'tsPreviewRentalCharges
        '
        Me.tsPreviewRentalCharges.Name = Resources2.StringTable.GetString2(126768)
        resources.ApplyResources(Me.tsPreviewRentalCharges, Resources2.StringTable.GetString2(126772))
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = Resources2.StringTable.GetString2(126776)
        resources.ApplyResources(Me.ToolStripSeparator2, Resources2.StringTable.GetString2(126780))
        '
        'tsGuestInfo
        '
        Me.tsGuestInfo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPrintGuestInfo, Me.tsPreviewGuestInfo})
        resources.ApplyResources(Me.tsGuestInfo, Resources2.StringTable.GetString2(126784))
        Me.tsGuestInfo.Name = Resources2.StringTable.GetString2(126788)
        '
        'tsPrintGuestInfo
        '
        resources.ApplyResources(Me.tsPrintGuestInfo, Resources2.StringTable.GetString2(126792))
        Me.tsPrintGuestInfo.Name = Resources2.StringTable.GetString2(126796)
        '
        'tsPreviewGuestInfo
        '
        resources.ApplyResources(Me.tsPreviewGuestInfo, Resources2.StringTable.GetString2(126800))
        Me.tsPreviewGuestInfo.Name = Resources2.StringTable.GetString2(126804)
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, Resources2.StringTable.GetString2(126808))
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.ControlAlternate
        Me.gbButtons.Name = Resources2.StringTable.GetString2(126812)
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.lblNotification)
        Me.gbButtons.Panel.Controls.Add(Me.btnPrint)
        Me.gbButtons.Panel.Controls.Add(Me.btnCheckOut)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'lblNotification
        '
        resources.ApplyResources(Me.lblNotification, Resources2.StringTable.GetString2(126816))
        Me.lblNotification.Name = Resources2.StringTable.GetString2(126820)
        Me.lblNotification.StateCommon.ShortText.Color1 = System.Drawing.Color.Red
        Me.lblNotification.Values.Text = resources.GetString(Resources2.StringTable.GetString2(126824))
        '
        'btnPrint
        '
        Me.btnPrint.KryptonContextMenu = Me.kcmPrint
        resources.ApplyResources(Me.btnPrint, Resources2.StringTable.GetString2(126828))
        Me.btnPrint.Name = Resources2.StringTable.GetString2(126832)
        Me.btnPrint.Values.Text = resources.GetString(Resources2.StringTable.GetString2(126836))
        '
        'kcmPrint
        '
        Me.kcmPrint.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItems1})
        '
        'KryptonContextMenuItems1
        '
        Me.KryptonContextMenuItems1.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmFolioParent, Me.KryptonContextMenuItem1, Me.kcmFolioRegistrationFormParent, Me.kcmSeparator2, Me.kcmPaymentReportParent, Me.kcmOtherChargesReportParent, Me.kcmRentalChargesReportParent})
        '
        'kcmFolioParent
        '
        Me.kcmFolioParent.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmFolioHeading, Me.kcmFolio, Me.kcmFolio1Heading, Me.kcmFolio1, Me.kcmFolio2Heading, Me.kcmFolio2, Me.kcmSeparator1, Me.kcmSplitFolioParent})
        resources.ApplyResources(Me.kcmFolioParent, Resources2.StringTable.GetString2(126840))
        '
        'kcmFolioHeading
        '
        resources.ApplyResources(Me.kcmFolioHeading, Resources2.StringTable.GetString2(126844))
        '
        'kcmFolio1Heading
        '
        resources.ApplyResources(Me.kcmFolio1Heading, Resources2.StringTable.GetString2(126848))
        '
        'kcmFolio2Heading
        '
        resources.ApplyResources(Me.kcmFolio2Heading, Resources2.StringTable.GetString2(126852))
        '
        'kcmSplitFolioParent
        '
        Me.kcmSplitFolioParent.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmSplitFolio})
        Me.kcmSplitFolioParent.Visible = False
        '
        'kcmSplitFolio
        '
        resources.ApplyResources(Me.kcmSplitFolio, Resources2.StringTable.GetString2(126856))
        Me.kcmSplitFolio.Visible = False
        '
        'kcmFolioRegistrationFormParent
        '
        Me.kcmFolioRegistrationFormParent.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmFolioRegistrationFormHeading, Me.kcmFolioRegistrationForm})
        resources.ApplyResources(Me.kcmFolioRegistrationFormParent, Resources2.StringTable.GetString2(126860))
        '
        'kcmFolioRegistrationFormHeading
        '
        resources.ApplyResources(Me.kcmFolioRegistrationFormHeading, Resources2.StringTable.GetString2(126864))
        '
        'kcmPaymentReportParent
        '
        Me.kcmPaymentReportParent.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmPaymentReportHeading, Me.kcmPaymentReport, Me.kcmPaymentReceiptReportParent})
        resources.ApplyResources(Me.kcmPaymentReportParent, Resources2.StringTable.GetString2(126868))
        '
        'kcmPaymentReportHeading
        '
        resources.ApplyResources(Me.kcmPaymentReportHeading, Resources2.StringTable.GetString2(126872))
        '
        'kcmPaymentReceiptReportParent
        '
        Me.kcmPaymentReceiptReportParent.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmPaymentReceiptReport})
        Me.kcmPaymentReceiptReportParent.Visible = False
        '
        'kcmPaymentReceiptReport
        '
        resources.ApplyResources(Me.kcmPaymentReceiptReport, Resources2.StringTable.GetString2(126876))
        Me.kcmPaymentReceiptReport.Visible = False
        '
        'kcmOtherChargesReportParent
        '
        Me.kcmOtherChargesReportParent.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmOtherChargesReportHeading, Me.kcmOtherChargesReport})
        resources.ApplyResources(Me.kcmOtherChargesReportParent, Resources2.StringTable.GetString2(126880))
        '
        'kcmOtherChargesReportHeading
        '
        resources.ApplyResources(Me.kcmOtherChargesReportHeading, Resources2.StringTable.GetString2(126884))
        '
        'kcmRentalChargesReportParent
        '
        Me.kcmRentalChargesReportParent.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmRentalChargesReportHeading, Me.kcmRentalChargesReport})
        resources.ApplyResources(Me.kcmRentalChargesReportParent, Resources2.StringTable.GetString2(126888))
        '
        'kcmRentalChargesReportHeading
        '
        resources.ApplyResources(Me.kcmRentalChargesReportHeading, Resources2.StringTable.GetString2(126892))
        '
        'btnCheckOut
        '
        resources.ApplyResources(Me.btnCheckOut, Resources2.StringTable.GetString2(126896))
        Me.btnCheckOut.Name = Resources2.StringTable.GetString2(126900)
        Me.btnCheckOut.Values.Text = resources.GetString(Resources2.StringTable.GetString2(126904))
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, Resources2.StringTable.GetString2(126908))
        Me.btnClose.Name = Resources2.StringTable.GetString2(126912)
        Me.btnClose.Values.Text = resources.GetString(Resources2.StringTable.GetString2(126916))
        '
        'hgTop
        '
        resources.ApplyResources(Me.hgTop, Resources2.StringTable.GetString2(126920))
        Me.hgTop.HeaderVisibleSecondary = False
        Me.hgTop.Name = Resources2.StringTable.GetString2(126924)
        '
        'hgTop.Panel
        '
        Me.hgTop.Panel.Controls.Add(Me.dtpOutTime)
        Me.hgTop.Panel.Controls.Add(Me.dtpOutDate)
        Me.hgTop.Panel.Controls.Add(Me.dtpInTime)
        Me.hgTop.Panel.Controls.Add(Me.dtpInDate)
        Me.hgTop.Panel.Controls.Add(Me.nduNoOfHours)
        Me.hgTop.Panel.Controls.Add(Me.lblNoofDays)
        Me.hgTop.Panel.Controls.Add(Me.lblDateOutTime)
        Me.hgTop.Panel.Controls.Add(Me.lblDateInTime)
        Me.hgTop.StateCommon.HeaderPrimary.Content.LongText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.hgTop.ValuesPrimary.Description = resources.GetString(Resources2.StringTable.GetString2(126928))
        Me.hgTop.ValuesPrimary.Heading = resources.GetString(Resources2.StringTable.GetString2(126932))
        Me.hgTop.ValuesPrimary.Image = Nothing
        Me.hgTop.ValuesSecondary.Description = resources.GetString(Resources2.StringTable.GetString2(126936))
        '
        'dtpOutTime
        '
        resources.ApplyResources(Me.dtpOutTime, Resources2.StringTable.GetString2(126940))
        Me.dtpOutTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpOutTime.Name = Resources2.StringTable.GetString2(126944)
        Me.dtpOutTime.ShowUpDown = True
        '
        'dtpOutDate
        '
        Me.dtpOutDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpOutDate, Resources2.StringTable.GetString2(126948))
        Me.dtpOutDate.Name = Resources2.StringTable.GetString2(126952)
        '
        'dtpInTime
        '
        resources.ApplyResources(Me.dtpInTime, Resources2.StringTable.GetString2(126956))
        Me.dtpInTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpInTime.Name = Resources2.StringTable.GetString2(126960)
        Me.dtpInTime.ShowUpDown = True
        '
        'dtpInDate
        '
        resources.ApplyResources(Me.dtpInDate, Resources2.StringTable.GetString2(126964))
        Me.dtpInDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpInDate.Name = Resources2.StringTable.GetString2(126968)
        '
        'nduNoOfHours
        '
        Me.nduNoOfHours.AlwaysActive = False
        Me.nduNoOfHours.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduNoOfHours, Resources2.StringTable.GetString2(126972))
        Me.nduNoOfHours.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nduNoOfHours.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nduNoOfHours.Name = Resources2.StringTable.GetString2(126976)
        Me.nduNoOfHours.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblNoofDays
        '
        resources.ApplyResources(Me.lblNoofDays, Resources2.StringTable.GetString2(126980))
        Me.lblNoofDays.Name = Resources2.StringTable.GetString2(126984)
        Me.lblNoofDays.Values.Text = resources.GetString(Resources2.StringTable.GetString2(126988))
        '
        'lblDateOutTime
        '
        resources.ApplyResources(Me.lblDateOutTime, Resources2.StringTable.GetString2(126992))
        Me.lblDateOutTime.Name = Resources2.StringTable.GetString2(126996)
        Me.lblDateOutTime.Values.Text = resources.GetString(Resources2.StringTable.GetString2(127000))
        '
        'lblDateInTime
        '
        resources.ApplyResources(Me.lblDateInTime, Resources2.StringTable.GetString2(127004))
        Me.lblDateInTime.Name = Resources2.StringTable.GetString2(127008)
        Me.lblDateInTime.Values.Text = resources.GetString(Resources2.StringTable.GetString2(127012))
        '
        'gbMiddle
        '
        resources.ApplyResources(Me.gbMiddle, Resources2.StringTable.GetString2(127016))
        Me.gbMiddle.Name = Resources2.StringTable.GetString2(127020)
        '
        'gbMiddle.Panel
        '
        Me.gbMiddle.Panel.Controls.Add(Me.hgSummery)
        Me.gbMiddle.Panel.Controls.Add(Me.pnlMiddle)
        '
        'hgSummery
        '
        resources.ApplyResources(Me.hgSummery, Resources2.StringTable.GetString2(127024))
        Me.hgSummery.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgSummery.HeaderVisibleSecondary = False
        Me.hgSummery.Name = Resources2.StringTable.GetString2(127028)
        '
        'hgSummery.Panel
        '
        Me.hgSummery.Panel.Controls.Add(Me.dgSummaryGrid)
        Me.hgSummery.StateCommon.HeaderPrimary.Content.Image.Effect = ComponentFactory.Krypton.Toolkit.PaletteImageEffect.Disabled
        Me.hgSummery.StateCommon.HeaderSecondary.Content.Image.Effect = ComponentFactory.Krypton.Toolkit.PaletteImageEffect.Normal
        Me.hgSummery.ValuesPrimary.Heading = resources.GetString(Resources2.StringTable.GetString2(127032))
        Me.hgSummery.ValuesPrimary.Image = Nothing
        '
        'dgSummaryGrid
        '
        Me.dgSummaryGrid.AllowUserToAddRows = False
        Me.dgSummaryGrid.AllowUserToDeleteRows = False
        Me.dgSummaryGrid.AllowUserToResizeColumns = False
        Me.dgSummaryGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgSummaryGrid, Resources2.StringTable.GetString2(127036))
        Me.dgSummaryGrid.Name = Resources2.StringTable.GetString2(127040)
        Me.dgSummaryGrid.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgSummaryGrid.StateCommon.Background.Color2 = System.Drawing.Color.White
        Me.dgSummaryGrid.StateCommon.BackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridDataCellList
        '
        'pnlMiddle
        '
        Me.pnlMiddle.Controls.Add(Me.tbMain)
        resources.ApplyResources(Me.pnlMiddle, Resources2.StringTable.GetString2(127044))
        Me.pnlMiddle.Name = Resources2.StringTable.GetString2(127048)
        Me.pnlMiddle.PanelBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelClient
        '
        'tbMain
        '
        Me.tbMain.AllowTabFocus = False
        Me.tbMain.Bar.ItemMinimumSize = New System.Drawing.Size(80, 20)
        Me.tbMain.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.OneNote
        Me.tbMain.Button.ButtonDisplayLogic = ComponentFactory.Krypton.Navigator.ButtonDisplayLogic.None
        Me.tbMain.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tbMain.Button.CloseButtonShortcut = CType(resources.GetObject(Resources2.StringTable.GetString2(127052)), System.Windows.Forms.Keys)
        resources.ApplyResources(Me.tbMain, Resources2.StringTable.GetString2(127056))
        Me.tbMain.Name = Resources2.StringTable.GetString2(127060)
        Me.tbMain.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tpgPayType, Me.tbpRent, Me.tpgOtherCharges, Me.tpgUnit})
        Me.tbMain.SelectedIndex = 0
        Me.tbMain.StateCommon.Panel.Color1 = System.Drawing.Color.White
        Me.tbMain.StateSelected.Tab.Content.ShortText.Font = New System.Drawing.Font(Resources2.StringTable.GetString2(127064), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'tpgPayType
        '
        Me.tpgPayType.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tpgPayType.Controls.Add(Me.dgMain)
        Me.tpgPayType.Flags = 65535
        Me.tpgPayType.LastVisibleSet = True
        Me.tpgPayType.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tpgPayType.Name = Resources2.StringTable.GetString2(127068)
        resources.ApplyResources(Me.tpgPayType, Resources2.StringTable.GetString2(127072))
        Me.tpgPayType.UniqueName = Resources2.StringTable.GetString2(127076)
        '
        'dgMain
        '
        Me.dgMain.AllowUserToAddRows = False
        Me.dgMain.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgMain, Resources2.StringTable.GetString2(127080))
        Me.dgMain.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgMain.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgMain.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgMain.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgMain.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgMain.Name = Resources2.StringTable.GetString2(127084)
        Me.dgMain.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgMain.StandardTab = True
        Me.dgMain.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'tbpRent
        '
        Me.tbpRent.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpRent.Controls.Add(Me.dgRentalGrid)
        Me.tbpRent.Flags = 65534
        Me.tbpRent.LastVisibleSet = True
        Me.tbpRent.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpRent.Name = Resources2.StringTable.GetString2(127088)
        resources.ApplyResources(Me.tbpRent, Resources2.StringTable.GetString2(127092))
        Me.tbpRent.UniqueName = Resources2.StringTable.GetString2(127096)
        '
        'dgRentalGrid
        '
        Me.dgRentalGrid.AllowUserToAddRows = False
        Me.dgRentalGrid.AllowUserToDeleteRows = False
        Me.dgRentalGrid.AllowUserToOrderColumns = True
        Me.dgRentalGrid.AllowUserToResizeRows = False
        Me.dgRentalGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgRentalGrid, Resources2.StringTable.GetString2(127100))
        Me.dgRentalGrid.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgRentalGrid.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgRentalGrid.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgRentalGrid.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgRentalGrid.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgRentalGrid.MultiSelect = False
        Me.dgRentalGrid.Name = Resources2.StringTable.GetString2(127104)
        Me.dgRentalGrid.RowHeadersVisible = False
        Me.dgRentalGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgRentalGrid.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgRentalGrid.StateCommon.BackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        '
        'tpgOtherCharges
        '
        Me.tpgOtherCharges.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tpgOtherCharges.Controls.Add(Me.dgOtherCharge)
        Me.tpgOtherCharges.Flags = 65535
        Me.tpgOtherCharges.LastVisibleSet = True
        Me.tpgOtherCharges.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tpgOtherCharges.Name = Resources2.StringTable.GetString2(127108)
        resources.ApplyResources(Me.tpgOtherCharges, Resources2.StringTable.GetString2(127112))
        Me.tpgOtherCharges.UniqueName = Resources2.StringTable.GetString2(127116)
        '
        'dgOtherCharge
        '
        Me.dgOtherCharge.AllowUserToAddRows = False
        Me.dgOtherCharge.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgOtherCharge, Resources2.StringTable.GetString2(127120))
        Me.dgOtherCharge.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgOtherCharge.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgOtherCharge.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOtherCharge.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOtherCharge.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOtherCharge.Name = Resources2.StringTable.GetString2(127124)
        Me.dgOtherCharge.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgOtherCharge.StandardTab = True
        Me.dgOtherCharge.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'tpgUnit
        '
        Me.tpgUnit.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tpgUnit.Controls.Add(Me.dgAmountPaid)
        Me.tpgUnit.Flags = 65535
        Me.tpgUnit.LastVisibleSet = True
        Me.tpgUnit.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tpgUnit.Name = Resources2.StringTable.GetString2(127128)
        resources.ApplyResources(Me.tpgUnit, Resources2.StringTable.GetString2(127132))
        Me.tpgUnit.UniqueName = Resources2.StringTable.GetString2(127136)
        '
        'dgAmountPaid
        '
        Me.dgAmountPaid.AllowUserToAddRows = False
        Me.dgAmountPaid.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgAmountPaid, Resources2.StringTable.GetString2(127140))
        Me.dgAmountPaid.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgAmountPaid.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgAmountPaid.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgAmountPaid.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgAmountPaid.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgAmountPaid.Name = Resources2.StringTable.GetString2(127144)
        Me.dgAmountPaid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgAmountPaid.StandardTab = True
        Me.dgAmountPaid.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'KryptonContextMenuItem1
        '
        Me.KryptonContextMenuItem1.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmBusinessSourceFolioHeading, Me.kcmBusinessSourceFolio, Me.kcmBusinessSourceFolio1Heading, Me.kcmBusinessSourceFolio1, Me.kcmBusinessSourceFolio2Heading, Me.kcmBusinessSourceFolio2})
        resources.ApplyResources(Me.KryptonContextMenuItem1, Resources2.StringTable.GetString2(127148))
        '
        'kcmBusinessSourceFolio
        '
        Me.kcmBusinessSourceFolio.Tag = Resources2.StringTable.GetString2(127152)
        '
        'kcmBusinessSourceFolioHeading
        '
        resources.ApplyResources(Me.kcmBusinessSourceFolioHeading, Resources2.StringTable.GetString2(127156))
        Me.kcmBusinessSourceFolioHeading.Tag = Resources2.StringTable.GetString2(127160)
        '
        'kcmBusinessSourceFolio1
        '
        Me.kcmBusinessSourceFolio1.Tag = Resources2.StringTable.GetString2(127164)
        '
        'kcmBusinessSourceFolio1Heading
        '
        resources.ApplyResources(Me.kcmBusinessSourceFolio1Heading, Resources2.StringTable.GetString2(127168))
        Me.kcmBusinessSourceFolio1Heading.Tag = Resources2.StringTable.GetString2(127172)
        '
        'kcmBusinessSourceFolio2
        '
        Me.kcmBusinessSourceFolio2.Tag = Resources2.StringTable.GetString2(127176)
        '
        'kcmBusinessSourceFolio2Heading
        '
        resources.ApplyResources(Me.kcmBusinessSourceFolio2Heading, Resources2.StringTable.GetString2(127180))
        Me.kcmBusinessSourceFolio2Heading.Tag = Resources2.StringTable.GetString2(127184)
        '
        'CheckOutFolioForm
        '
        Me.AcceptButton = Me.btnCheckOut
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, Resources2.StringTable.GetString2(127188))
        Me.Controls.Add(Me.gbMiddle)
        Me.Controls.Add(Me.hgTop)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = Resources2.StringTable.GetString2(127192)
        Me.ShowInTaskbar = False
        Me.cmsPrint.ResumeLayout(False)
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.hgTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgTop.Panel.ResumeLayout(False)
        Me.hgTop.Panel.PerformLayout()
        CType(Me.hgTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgTop.ResumeLayout(False)
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.Panel.ResumeLayout(False)
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.ResumeLayout(False)
        CType(Me.hgSummery.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSummery.Panel.ResumeLayout(False)
        CType(Me.hgSummery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSummery.ResumeLayout(False)
        CType(Me.dgSummaryGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMiddle.ResumeLayout(False)
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbMain.ResumeLayout(False)
        CType(Me.tpgPayType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgPayType.ResumeLayout(False)
        CType(Me.dgMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbpRent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpRent.ResumeLayout(False)
        CType(Me.dgRentalGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tpgOtherCharges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgOtherCharges.ResumeLayout(False)
        CType(Me.dgOtherCharge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tpgUnit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgUnit.ResumeLayout(False)
        CType(Me.dgAmountPaid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
