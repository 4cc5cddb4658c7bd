Imports App.Localization

Partial Class ConfigWizardForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTE: the following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfigWizardForm))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnBack = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnNext = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbLeft = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.picLeft = New System.Windows.Forms.PictureBox
        Me.gbFirstPanel = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.lblStartupMsg = New ComponentFactory.Krypton.Toolkit.KryptonRichTextBox
        Me.gbLocalizationDetails = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtGuestTitle = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtPlanTypeTitle = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtUnitTitle = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtLocalizationSalesTax = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtLocalizationOccupancyTax = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtZipPostalCode = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtStateProvince = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtCurrency = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtCountryAlias = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboCountry = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboTypeofBusiness = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblGuestTitle = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblPlanTypeTitle = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblUnitTitle = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblSalesTax = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblOccupancyTax = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblZipPostalCode = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblStateProvince = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCurrency = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCountryAlias = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCountry = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lbltypeofbusiness = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.gbPropertyInformation = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtURL = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtFax = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtPropCountry = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtEmail = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtPhone = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.ZipTextBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtAddress = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtPropertyName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblURL = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lnkRemove = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.picboxImage = New System.Windows.Forms.PictureBox
        Me.lblEmail = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblPhoneFax = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblZipCountry = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCityState = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblAddress = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.gbUnitInformation = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnColor = New ComponentFactory.Krypton.Toolkit.KryptonColorButton
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblUnitType_Name = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtUnitTypeName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtUnitTypeAlias = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblUnitType_Alias = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.pnlUnitType = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgUnitOperation = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.gbPlanTypeSettings = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboPlanReoccurance = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtPlanName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtPlanAlias = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtBindWithRack = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.ButtonSpecAny2 = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.btnPlanAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnPlanDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.txtPlanReoccurance = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblPlanType_Name = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDays = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblPlanType_Alias = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.pnlPlanType = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.chkAllPlan = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgPlanType = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.gbBuildingSettings = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtBuidingDescription = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnBuildingAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnBuildingDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblBuilding_Description = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblBuilding_Name = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.pnlBuilding = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.chkAllBuilding = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgBuildingSettings = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.gbFloorSettings = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtFloorDescription = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtFloorName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnFloorAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnFloorDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblFloor_Description = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblFloor_Name = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.pnlFloor = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.chkAllFloor = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgFloorSettings = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.gbTaxSettings = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.hgSalesTax = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtSalesTax = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.ButtonSpecAny1 = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.lblSalesTaxInTaxPanel = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblSalesFlatTaxPerStay = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtSalesFlatTaxPerDay = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblSalesPerStaySign = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.txtSalesFlatTaxPerStay = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblSalesPerDaySign = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.lblSalesFlatTaxPerDay = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hgOccupancyTax = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtOccupancyTax2 = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.ButtonSpecAny3 = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.txtOccupancyTax = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblDiscountPercentage = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.txtOccupancyFlatTaxPerDay = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblOccupancyPerDaySign = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.txtOccupancyFlatTaxPerStay = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblOccupancyPerStaySign = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.lblOccTaxInTaxPanel2 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblOccTaxInTaxPanel = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblOccupancyFlatTaxPerStay = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblOccupancyFlatTaxPerDay = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.gbLastPanel = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.lblCongratulationsMsg = New ComponentFactory.Krypton.Toolkit.KryptonRichTextBox
        Me.tbConfigWizard = New ComponentFactory.Krypton.Navigator.KryptonNavigator
        Me.tabPageFirst = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.tabPageLocalization = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.tabPageFeatures = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.gbFeatures = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtMicroUnitText = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkTaxInclusive = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkDisplayPetImage = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkDisplayHandicappedImage = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkMultipleCurrency = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkAutomaticRent = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkMicroUnit = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.lblOthers = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.KryptonBorderEdge3 = New ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
        Me.kryptonBorderEdge1 = New ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
        Me.lblImages = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.chkShift = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkDispalyNoSmokingImage = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkDispalySmokingImage = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkReservation = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkUnitTransfer = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkBusinessSource = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkDetailedTax = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkBookingAvailable = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkGroup = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.KryptonBorderEdge2 = New ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
        Me.lblGeneral = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.tabPagePropertyInfo = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.tabPageUnitType = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.tabPageMicroUnitType = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.gbMicroUnitInformation = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtMicroUnitTypeName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtMicroUnitTypeAlias = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnAddMicroUnit = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnDeleteMicroUnit = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblMicroUnitName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblMicroUnitShortName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.pnlMicroUnit = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.chkAllMicroUnit = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgMicroUnitOperation = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.tabPagePlanType = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.tabPageUnitTypeRate = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.hgUnitTypeRate = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.flxgdRate = New FlexCell.Grid
        Me.tabPageMicroUnitTypeRate = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.hgMicroUnitTypeRate = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.flxgdMicroUnitTypeRate = New FlexCell.Grid
        Me.tabPageBuilding = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.tabPageFloor = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.tabPageTax = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.tabPageLast = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.ttpMessage = New System.Windows.Forms.ToolTip(Me._components)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbLeft.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbLeft.Panel.SuspendLayout()
        Me.gbLeft.SuspendLayout()
        CType(Me.picLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbFirstPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbFirstPanel.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFirstPanel.Panel.SuspendLayout()
        Me.gbFirstPanel.SuspendLayout()
        CType(Me.gbLocalizationDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbLocalizationDetails.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbLocalizationDetails.Panel.SuspendLayout()
        Me.gbLocalizationDetails.SuspendLayout()
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTypeofBusiness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbPropertyInformation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbPropertyInformation.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPropertyInformation.Panel.SuspendLayout()
        Me.gbPropertyInformation.SuspendLayout()
        CType(Me.picboxImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbUnitInformation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbUnitInformation.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbUnitInformation.Panel.SuspendLayout()
        Me.gbUnitInformation.SuspendLayout()
        CType(Me.pnlUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlUnitType.SuspendLayout()
        CType(Me.dgUnitOperation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbPlanTypeSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbPlanTypeSettings.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPlanTypeSettings.Panel.SuspendLayout()
        Me.gbPlanTypeSettings.SuspendLayout()
        CType(Me.cboPlanReoccurance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlPlanType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPlanType.SuspendLayout()
        CType(Me.dgPlanType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbBuildingSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbBuildingSettings.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBuildingSettings.Panel.SuspendLayout()
        Me.gbBuildingSettings.SuspendLayout()
        CType(Me.pnlBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBuilding.SuspendLayout()
        CType(Me.dgBuildingSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbFloorSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbFloorSettings.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFloorSettings.Panel.SuspendLayout()
        Me.gbFloorSettings.SuspendLayout()
        CType(Me.pnlFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFloor.SuspendLayout()
        CType(Me.dgFloorSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTaxSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTaxSettings.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTaxSettings.Panel.SuspendLayout()
        Me.gbTaxSettings.SuspendLayout()
        CType(Me.hgSalesTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgSalesTax.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgSalesTax.Panel.SuspendLayout()
        Me.hgSalesTax.SuspendLayout()
        CType(Me.hgOccupancyTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgOccupancyTax.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgOccupancyTax.Panel.SuspendLayout()
        Me.hgOccupancyTax.SuspendLayout()
        CType(Me.gbLastPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbLastPanel.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbLastPanel.Panel.SuspendLayout()
        Me.gbLastPanel.SuspendLayout()
        CType(Me.tbConfigWizard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbConfigWizard.SuspendLayout()
        CType(Me.tabPageFirst, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPageFirst.SuspendLayout()
        CType(Me.tabPageLocalization, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPageLocalization.SuspendLayout()
        CType(Me.tabPageFeatures, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPageFeatures.SuspendLayout()
        CType(Me.gbFeatures, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbFeatures.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFeatures.Panel.SuspendLayout()
        Me.gbFeatures.SuspendLayout()
        CType(Me.tabPagePropertyInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPagePropertyInfo.SuspendLayout()
        CType(Me.tabPageUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPageUnitType.SuspendLayout()
        CType(Me.tabPageMicroUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPageMicroUnitType.SuspendLayout()
        CType(Me.gbMicroUnitInformation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMicroUnitInformation.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMicroUnitInformation.Panel.SuspendLayout()
        Me.gbMicroUnitInformation.SuspendLayout()
        CType(Me.pnlMicroUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMicroUnit.SuspendLayout()
        CType(Me.dgMicroUnitOperation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabPagePlanType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPagePlanType.SuspendLayout()
        CType(Me.tabPageUnitTypeRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPageUnitTypeRate.SuspendLayout()
        CType(Me.hgUnitTypeRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgUnitTypeRate.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgUnitTypeRate.Panel.SuspendLayout()
        Me.hgUnitTypeRate.SuspendLayout()
        CType(Me.tabPageMicroUnitTypeRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPageMicroUnitTypeRate.SuspendLayout()
        CType(Me.hgMicroUnitTypeRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMicroUnitTypeRate.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMicroUnitTypeRate.Panel.SuspendLayout()
        Me.hgMicroUnitTypeRate.SuspendLayout()
        CType(Me.tabPageBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPageBuilding.SuspendLayout()
        CType(Me.tabPageFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPageFloor.SuspendLayout()
        CType(Me.tabPageTax, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPageTax.SuspendLayout()
        CType(Me.tabPageLast, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPageLast.SuspendLayout()
        Me.SuspendLayout()
        'OpenFileDialog1
        Me.OpenFileDialog1.FileName = ProcessMemoryHelper.ResolveName(22896)
        'gbButtons
        Me.gbButtons.Controls.Add(Me.btnCancel)
        Me.gbButtons.Controls.Add(Me.btnBack)
        Me.gbButtons.Controls.Add(Me.btnNext)
        resources.ApplyResources(Me.gbButtons, ProcessMemoryHelper.ResolveName(22900))
        Me.gbButtons.Name = ProcessMemoryHelper.ResolveName(22904)
        Me.gbButtons.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2007Silver
        'btnCancel
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, ProcessMemoryHelper.ResolveName(22908))
        Me.btnCancel.Name = ProcessMemoryHelper.ResolveName(22912)
        Me.btnCancel.TabStop = False
        Me.btnCancel.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(22916))
        'btnBack
        resources.ApplyResources(Me.btnBack, ProcessMemoryHelper.ResolveName(22920))
        Me.btnBack.Name = ProcessMemoryHelper.ResolveName(22924)
        Me.btnBack.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(22928))
        'btnNext
        resources.ApplyResources(Me.btnNext, ProcessMemoryHelper.ResolveName(22932))
        Me.btnNext.Name = ProcessMemoryHelper.ResolveName(22936)
        Me.btnNext.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(22940))
        'gbLeft
        resources.ApplyResources(Me.gbLeft, ProcessMemoryHelper.ResolveName(22944))
        Me.gbLeft.Name = ProcessMemoryHelper.ResolveName(22948)
        'gbLeft.Panel
        Me.gbLeft.Panel.Controls.Add(Me.picLeft)
        'picLeft
        Me.picLeft.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.picLeft, ProcessMemoryHelper.ResolveName(22952))
        Me.picLeft.ErrorImage = Nothing
        Me.picLeft.InitialImage = Nothing
        Me.picLeft.Name = ProcessMemoryHelper.ResolveName(22956)
        Me.picLeft.TabStop = False
        'gbFirstPanel
        resources.ApplyResources(Me.gbFirstPanel, ProcessMemoryHelper.ResolveName(22960))
        Me.gbFirstPanel.HeaderVisibleSecondary = False
        Me.gbFirstPanel.Name = ProcessMemoryHelper.ResolveName(22964)
        'gbFirstPanel.Panel
        Me.gbFirstPanel.Panel.Controls.Add(Me.lblStartupMsg)
        Me.gbFirstPanel.ValuesPrimary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(22968))
        Me.gbFirstPanel.ValuesPrimary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(22972))
        Me.gbFirstPanel.ValuesPrimary.Image = Nothing
        'lblStartupMsg
        Me.lblStartupMsg.Cursor = System.Windows.Forms.Cursors.Arrow
        resources.ApplyResources(Me.lblStartupMsg, ProcessMemoryHelper.ResolveName(22976))
        Me.lblStartupMsg.Name = ProcessMemoryHelper.ResolveName(22980)
        Me.lblStartupMsg.ReadOnly = True
        'gbLocalizationDetails
        resources.ApplyResources(Me.gbLocalizationDetails, ProcessMemoryHelper.ResolveName(22984))
        Me.gbLocalizationDetails.HeaderVisibleSecondary = False
        Me.gbLocalizationDetails.Name = ProcessMemoryHelper.ResolveName(22988)
        'gbLocalizationDetails.Panel
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.txtGuestTitle)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.txtPlanTypeTitle)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.txtUnitTitle)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.txtLocalizationSalesTax)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.txtLocalizationOccupancyTax)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.txtZipPostalCode)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.txtStateProvince)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.txtCurrency)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.txtCountryAlias)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.cboCountry)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.cboTypeofBusiness)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.lblGuestTitle)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.lblPlanTypeTitle)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.lblUnitTitle)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.lblSalesTax)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.lblOccupancyTax)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.lblZipPostalCode)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.lblStateProvince)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.lblCurrency)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.lblCountryAlias)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.lblCountry)
        Me.gbLocalizationDetails.Panel.Controls.Add(Me.lbltypeofbusiness)
        Me.gbLocalizationDetails.ValuesPrimary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(22992))
        Me.gbLocalizationDetails.ValuesPrimary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(22996))
        Me.gbLocalizationDetails.ValuesPrimary.Image = Nothing
        'txtGuestTitle
        Me.txtGuestTitle.AlwaysActive = False
        Me.txtGuestTitle.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtGuestTitle, ProcessMemoryHelper.ResolveName(23000))
        Me.txtGuestTitle.Name = ProcessMemoryHelper.ResolveName(23004)
        'txtPlanTypeTitle
        Me.txtPlanTypeTitle.AlwaysActive = False
        Me.txtPlanTypeTitle.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPlanTypeTitle, ProcessMemoryHelper.ResolveName(23008))
        Me.txtPlanTypeTitle.Name = ProcessMemoryHelper.ResolveName(23012)
        'txtUnitTitle
        Me.txtUnitTitle.AlwaysActive = False
        Me.txtUnitTitle.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtUnitTitle, ProcessMemoryHelper.ResolveName(23016))
        Me.txtUnitTitle.Name = ProcessMemoryHelper.ResolveName(23020)
        'txtLocalizationSalesTax
        Me.txtLocalizationSalesTax.AlwaysActive = False
        Me.txtLocalizationSalesTax.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtLocalizationSalesTax, ProcessMemoryHelper.ResolveName(23024))
        Me.txtLocalizationSalesTax.Name = ProcessMemoryHelper.ResolveName(23028)
        'txtLocalizationOccupancyTax
        Me.txtLocalizationOccupancyTax.AlwaysActive = False
        Me.txtLocalizationOccupancyTax.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtLocalizationOccupancyTax, ProcessMemoryHelper.ResolveName(23032))
        Me.txtLocalizationOccupancyTax.Name = ProcessMemoryHelper.ResolveName(23036)
        'txtZipPostalCode
        Me.txtZipPostalCode.AlwaysActive = False
        Me.txtZipPostalCode.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtZipPostalCode, ProcessMemoryHelper.ResolveName(23040))
        Me.txtZipPostalCode.Name = ProcessMemoryHelper.ResolveName(23044)
        'txtStateProvince
        Me.txtStateProvince.AlwaysActive = False
        Me.txtStateProvince.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtStateProvince, ProcessMemoryHelper.ResolveName(23048))
        Me.txtStateProvince.Name = ProcessMemoryHelper.ResolveName(23052)
        'txtCurrency
        Me.txtCurrency.AlwaysActive = False
        Me.txtCurrency.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCurrency, ProcessMemoryHelper.ResolveName(23056))
        Me.txtCurrency.Name = ProcessMemoryHelper.ResolveName(23060)
        'txtCountryAlias
        Me.txtCountryAlias.AlwaysActive = False
        Me.txtCountryAlias.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCountryAlias, ProcessMemoryHelper.ResolveName(23064))
        Me.txtCountryAlias.Name = ProcessMemoryHelper.ResolveName(23068)
        'cboCountry
        Me.cboCountry.AlwaysActive = False
        Me.cboCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCountry.DropDownWidth = 213
        Me.cboCountry.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCountry, ProcessMemoryHelper.ResolveName(23072))
        Me.cboCountry.Name = ProcessMemoryHelper.ResolveName(23076)
        'cboTypeofBusiness
        Me.cboTypeofBusiness.AlwaysActive = False
        Me.cboTypeofBusiness.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTypeofBusiness.DropDownWidth = 213
        Me.cboTypeofBusiness.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboTypeofBusiness, ProcessMemoryHelper.ResolveName(23080))
        Me.cboTypeofBusiness.Name = ProcessMemoryHelper.ResolveName(23084)
        'lblGuestTitle
        resources.ApplyResources(Me.lblGuestTitle, ProcessMemoryHelper.ResolveName(23088))
        Me.lblGuestTitle.Name = ProcessMemoryHelper.ResolveName(23092)
        Me.lblGuestTitle.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23096))
        'lblPlanTypeTitle
        resources.ApplyResources(Me.lblPlanTypeTitle, ProcessMemoryHelper.ResolveName(23100))
        Me.lblPlanTypeTitle.Name = ProcessMemoryHelper.ResolveName(23104)
        Me.lblPlanTypeTitle.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23108))
        'lblUnitTitle
        resources.ApplyResources(Me.lblUnitTitle, ProcessMemoryHelper.ResolveName(23112))
        Me.lblUnitTitle.Name = ProcessMemoryHelper.ResolveName(23116)
        Me.lblUnitTitle.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23120))
        'lblSalesTax
        resources.ApplyResources(Me.lblSalesTax, ProcessMemoryHelper.ResolveName(23124))
        Me.lblSalesTax.Name = ProcessMemoryHelper.ResolveName(23128)
        Me.lblSalesTax.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23132))
        'lblOccupancyTax
        resources.ApplyResources(Me.lblOccupancyTax, ProcessMemoryHelper.ResolveName(23136))
        Me.lblOccupancyTax.Name = ProcessMemoryHelper.ResolveName(23140)
        Me.lblOccupancyTax.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23144))
        'lblZipPostalCode
        resources.ApplyResources(Me.lblZipPostalCode, ProcessMemoryHelper.ResolveName(23148))
        Me.lblZipPostalCode.Name = ProcessMemoryHelper.ResolveName(23152)
        Me.lblZipPostalCode.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23156))
        'lblStateProvince
        resources.ApplyResources(Me.lblStateProvince, ProcessMemoryHelper.ResolveName(23160))
        Me.lblStateProvince.Name = ProcessMemoryHelper.ResolveName(23164)
        Me.lblStateProvince.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23168))
        'lblCurrency
        resources.ApplyResources(Me.lblCurrency, ProcessMemoryHelper.ResolveName(23172))
        Me.lblCurrency.Name = ProcessMemoryHelper.ResolveName(23176)
        Me.lblCurrency.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23180))
        'lblCountryAlias
        resources.ApplyResources(Me.lblCountryAlias, ProcessMemoryHelper.ResolveName(23184))
        Me.lblCountryAlias.Name = ProcessMemoryHelper.ResolveName(23188)
        Me.lblCountryAlias.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23192))
        'lblCountry
        resources.ApplyResources(Me.lblCountry, ProcessMemoryHelper.ResolveName(23196))
        Me.lblCountry.Name = ProcessMemoryHelper.ResolveName(23200)
        Me.lblCountry.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23204))
        'lbltypeofbusiness
        resources.ApplyResources(Me.lbltypeofbusiness, ProcessMemoryHelper.ResolveName(23208))
        Me.lbltypeofbusiness.Name = ProcessMemoryHelper.ResolveName(23212)
        Me.lbltypeofbusiness.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23216))
        'gbPropertyInformation
        resources.ApplyResources(Me.gbPropertyInformation, ProcessMemoryHelper.ResolveName(23220))
        Me.gbPropertyInformation.HeaderVisibleSecondary = False
        Me.gbPropertyInformation.Name = ProcessMemoryHelper.ResolveName(23224)
        'gbPropertyInformation.Panel
        Me.gbPropertyInformation.Panel.Controls.Add(Me.txtURL)
        Me.gbPropertyInformation.Panel.Controls.Add(Me.txtFax)
        Me.gbPropertyInformation.Panel.Controls.Add(Me.txtPropCountry)
        Me.gbPropertyInformation.Panel.Controls.Add(Me.txtState)
        Me.gbPropertyInformation.Panel.Controls.Add(Me.txtEmail)
        Me.gbPropertyInformation.Panel.Controls.Add(Me.txtPhone)
        Me.gbPropertyInformation.Panel.Controls.Add(Me.ZipTextBox)
        Me.gbPropertyInformation.Panel.Controls.Add(Me.txtCity)
        Me.gbPropertyInformation.Panel.Controls.Add(Me.txtAddress)
        Me.gbPropertyInformation.Panel.Controls.Add(Me.txtPropertyName)
        Me.gbPropertyInformation.Panel.Controls.Add(Me.lblURL)
        Me.gbPropertyInformation.Panel.Controls.Add(Me.lnkRemove)
        Me.gbPropertyInformation.Panel.Controls.Add(Me.picboxImage)
        Me.gbPropertyInformation.Panel.Controls.Add(Me.lblEmail)
        Me.gbPropertyInformation.Panel.Controls.Add(Me.lblPhoneFax)
        Me.gbPropertyInformation.Panel.Controls.Add(Me.lblZipCountry)
        Me.gbPropertyInformation.Panel.Controls.Add(Me.lblCityState)
        Me.gbPropertyInformation.Panel.Controls.Add(Me.lblAddress)
        Me.gbPropertyInformation.Panel.Controls.Add(Me.lblName)
        Me.gbPropertyInformation.ValuesPrimary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(23228))
        Me.gbPropertyInformation.ValuesPrimary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(23232))
        Me.gbPropertyInformation.ValuesPrimary.Image = Nothing
        'txtURL
        Me.txtURL.AlwaysActive = False
        Me.txtURL.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtURL, ProcessMemoryHelper.ResolveName(23236))
        Me.txtURL.Name = ProcessMemoryHelper.ResolveName(23240)
        'txtFax
        Me.txtFax.AlwaysActive = False
        Me.txtFax.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFax, ProcessMemoryHelper.ResolveName(23244))
        Me.txtFax.Name = ProcessMemoryHelper.ResolveName(23248)
        'txtPropCountry
        Me.txtPropCountry.AlwaysActive = False
        Me.txtPropCountry.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPropCountry, ProcessMemoryHelper.ResolveName(23252))
        Me.txtPropCountry.Name = ProcessMemoryHelper.ResolveName(23256)
        'txtState
        Me.txtState.AlwaysActive = False
        Me.txtState.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtState, ProcessMemoryHelper.ResolveName(23260))
        Me.txtState.Name = ProcessMemoryHelper.ResolveName(23264)
        'txtEmail
        Me.txtEmail.AlwaysActive = False
        Me.txtEmail.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtEmail, ProcessMemoryHelper.ResolveName(23268))
        Me.txtEmail.Name = ProcessMemoryHelper.ResolveName(23272)
        'txtPhone
        Me.txtPhone.AlwaysActive = False
        Me.txtPhone.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPhone, ProcessMemoryHelper.ResolveName(23276))
        Me.txtPhone.Name = ProcessMemoryHelper.ResolveName(23280)
        'ZipTextBox
        Me.ZipTextBox.AlwaysActive = False
        Me.ZipTextBox.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.ZipTextBox, ProcessMemoryHelper.ResolveName(23284))
        Me.ZipTextBox.Name = ProcessMemoryHelper.ResolveName(23288)
        'txtCity
        Me.txtCity.AlwaysActive = False
        Me.txtCity.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCity, ProcessMemoryHelper.ResolveName(23292))
        Me.txtCity.Name = ProcessMemoryHelper.ResolveName(23296)
        'txtAddress
        Me.txtAddress.AlwaysActive = False
        Me.txtAddress.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAddress, ProcessMemoryHelper.ResolveName(23300))
        Me.txtAddress.Name = ProcessMemoryHelper.ResolveName(23304)
        'txtPropertyName
        Me.txtPropertyName.AlwaysActive = False
        Me.txtPropertyName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPropertyName, ProcessMemoryHelper.ResolveName(23308))
        Me.txtPropertyName.Name = ProcessMemoryHelper.ResolveName(23312)
        'lblURL
        resources.ApplyResources(Me.lblURL, ProcessMemoryHelper.ResolveName(23316))
        Me.lblURL.Name = ProcessMemoryHelper.ResolveName(23320)
        Me.lblURL.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23324))
        'lnkRemove
        resources.ApplyResources(Me.lnkRemove, ProcessMemoryHelper.ResolveName(23328))
        Me.lnkRemove.Name = ProcessMemoryHelper.ResolveName(23332)
        Me.lnkRemove.StateNormal.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.lnkRemove.TabStop = False
        Me.lnkRemove.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23336))
        'picboxImage
        Me.picboxImage.BackColor = System.Drawing.Color.Transparent
        Me.picboxImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picboxImage.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picboxImage, ProcessMemoryHelper.ResolveName(23340))
        Me.picboxImage.Name = ProcessMemoryHelper.ResolveName(23344)
        Me.picboxImage.TabStop = False
        'lblEmail
        resources.ApplyResources(Me.lblEmail, ProcessMemoryHelper.ResolveName(23348))
        Me.lblEmail.Name = ProcessMemoryHelper.ResolveName(23352)
        Me.lblEmail.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23356))
        'lblPhoneFax
        resources.ApplyResources(Me.lblPhoneFax, ProcessMemoryHelper.ResolveName(23360))
        Me.lblPhoneFax.Name = ProcessMemoryHelper.ResolveName(23364)
        Me.lblPhoneFax.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23368))
        'lblZipCountry
        resources.ApplyResources(Me.lblZipCountry, ProcessMemoryHelper.ResolveName(23372))
        Me.lblZipCountry.Name = ProcessMemoryHelper.ResolveName(23376)
        Me.lblZipCountry.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23380))
        'lblCityState
        resources.ApplyResources(Me.lblCityState, ProcessMemoryHelper.ResolveName(23384))
        Me.lblCityState.Name = ProcessMemoryHelper.ResolveName(23388)
        Me.lblCityState.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23392))
        'lblAddress
        resources.ApplyResources(Me.lblAddress, ProcessMemoryHelper.ResolveName(23396))
        Me.lblAddress.Name = ProcessMemoryHelper.ResolveName(23400)
        Me.lblAddress.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23404))
        'lblName
        resources.ApplyResources(Me.lblName, ProcessMemoryHelper.ResolveName(23408))
        Me.lblName.Name = ProcessMemoryHelper.ResolveName(23412)
        Me.lblName.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23416))
        'gbUnitInformation
        resources.ApplyResources(Me.gbUnitInformation, ProcessMemoryHelper.ResolveName(23420))
        Me.gbUnitInformation.Name = ProcessMemoryHelper.ResolveName(23424)
        'gbUnitInformation.Panel
        Me.gbUnitInformation.Panel.Controls.Add(Me.btnColor)
        Me.gbUnitInformation.Panel.Controls.Add(Me.btnAdd)
        Me.gbUnitInformation.Panel.Controls.Add(Me.btnDelete)
        Me.gbUnitInformation.Panel.Controls.Add(Me.lblUnitType_Name)
        Me.gbUnitInformation.Panel.Controls.Add(Me.txtUnitTypeName)
        Me.gbUnitInformation.Panel.Controls.Add(Me.txtUnitTypeAlias)
        Me.gbUnitInformation.Panel.Controls.Add(Me.lblUnitType_Alias)
        Me.gbUnitInformation.Panel.Controls.Add(Me.pnlUnitType)
        Me.gbUnitInformation.ValuesPrimary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(23428))
        Me.gbUnitInformation.ValuesPrimary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(23432))
        Me.gbUnitInformation.ValuesPrimary.Image = Nothing
        Me.gbUnitInformation.ValuesSecondary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(23436))
        Me.gbUnitInformation.ValuesSecondary.Heading = Nothing
        'btnColor
        resources.ApplyResources(Me.btnColor, ProcessMemoryHelper.ResolveName(23440))
        Me.btnColor.Name = ProcessMemoryHelper.ResolveName(23444)
        Me.btnColor.SelectedRect = New System.Drawing.Rectangle(0, 0, 16, 16)
        Me.btnColor.Values.Image = CType(resources.GetObject(ProcessMemoryHelper.ResolveName(23448)), System.Drawing.Image)
        Me.btnColor.Values.Text = Nothing
        'btnAdd
        resources.ApplyResources(Me.btnAdd, ProcessMemoryHelper.ResolveName(23452))
        Me.btnAdd.Name = ProcessMemoryHelper.ResolveName(23456)
        Me.btnAdd.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnAdd.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23460))
        'btnDelete
        resources.ApplyResources(Me.btnDelete, ProcessMemoryHelper.ResolveName(23464))
        Me.btnDelete.Name = ProcessMemoryHelper.ResolveName(23468)
        Me.btnDelete.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnDelete.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23472))
        'lblUnitType_Name
        resources.ApplyResources(Me.lblUnitType_Name, ProcessMemoryHelper.ResolveName(23476))
        Me.lblUnitType_Name.Name = ProcessMemoryHelper.ResolveName(23480)
        Me.lblUnitType_Name.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23484))
        'txtUnitTypeName
        Me.txtUnitTypeName.AlwaysActive = False
        Me.txtUnitTypeName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtUnitTypeName, ProcessMemoryHelper.ResolveName(23488))
        Me.txtUnitTypeName.Name = ProcessMemoryHelper.ResolveName(23492)
        'txtUnitTypeAlias
        Me.txtUnitTypeAlias.AlwaysActive = False
        Me.txtUnitTypeAlias.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtUnitTypeAlias, ProcessMemoryHelper.ResolveName(23496))
        Me.txtUnitTypeAlias.Name = ProcessMemoryHelper.ResolveName(23500)
        'lblUnitType_Alias
        resources.ApplyResources(Me.lblUnitType_Alias, ProcessMemoryHelper.ResolveName(23504))
        Me.lblUnitType_Alias.Name = ProcessMemoryHelper.ResolveName(23508)
        Me.lblUnitType_Alias.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23512))
        'pnlUnitType
        Me.pnlUnitType.Controls.Add(Me.chkAll)
        Me.pnlUnitType.Controls.Add(Me.dgUnitOperation)
        resources.ApplyResources(Me.pnlUnitType, ProcessMemoryHelper.ResolveName(23516))
        Me.pnlUnitType.Name = ProcessMemoryHelper.ResolveName(23520)
        'chkAll
        resources.ApplyResources(Me.chkAll, ProcessMemoryHelper.ResolveName(23524))
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkAll.Name = ProcessMemoryHelper.ResolveName(23528)
        Me.chkAll.Text = Nothing
        Me.chkAll.Values.Text = Nothing
        'dgUnitOperation
        Me.dgUnitOperation.AllowUserToAddRows = False
        Me.dgUnitOperation.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgUnitOperation, ProcessMemoryHelper.ResolveName(23532))
        Me.dgUnitOperation.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgUnitOperation.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgUnitOperation.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnitOperation.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnitOperation.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnitOperation.Name = ProcessMemoryHelper.ResolveName(23536)
        Me.dgUnitOperation.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgUnitOperation.StandardTab = True
        Me.dgUnitOperation.StateNormal.Background.Color1 = System.Drawing.Color.White
        'gbPlanTypeSettings
        resources.ApplyResources(Me.gbPlanTypeSettings, ProcessMemoryHelper.ResolveName(23540))
        Me.gbPlanTypeSettings.Name = ProcessMemoryHelper.ResolveName(23544)
        'gbPlanTypeSettings.Panel
        Me.gbPlanTypeSettings.Panel.Controls.Add(Me.cboPlanReoccurance)
        Me.gbPlanTypeSettings.Panel.Controls.Add(Me.txtPlanName)
        Me.gbPlanTypeSettings.Panel.Controls.Add(Me.txtPlanAlias)
        Me.gbPlanTypeSettings.Panel.Controls.Add(Me.txtBindWithRack)
        Me.gbPlanTypeSettings.Panel.Controls.Add(Me.btnPlanAdd)
        Me.gbPlanTypeSettings.Panel.Controls.Add(Me.btnPlanDelete)
        Me.gbPlanTypeSettings.Panel.Controls.Add(Me.txtPlanReoccurance)
        Me.gbPlanTypeSettings.Panel.Controls.Add(Me.lblPlanType_Name)
        Me.gbPlanTypeSettings.Panel.Controls.Add(Me.lblDays)
        Me.gbPlanTypeSettings.Panel.Controls.Add(Me.lblPlanType_Alias)
        Me.gbPlanTypeSettings.Panel.Controls.Add(Me.pnlPlanType)
        Me.gbPlanTypeSettings.ValuesPrimary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(23548))
        Me.gbPlanTypeSettings.ValuesPrimary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(23552))
        Me.gbPlanTypeSettings.ValuesPrimary.Image = Nothing
        Me.gbPlanTypeSettings.ValuesSecondary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(23556))
        Me.gbPlanTypeSettings.ValuesSecondary.Heading = Nothing
        'cboPlanReoccurance
        Me.cboPlanReoccurance.AlwaysActive = False
        Me.cboPlanReoccurance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlanReoccurance.DropDownWidth = 200
        Me.cboPlanReoccurance.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboPlanReoccurance, ProcessMemoryHelper.ResolveName(23560))
        Me.cboPlanReoccurance.Name = ProcessMemoryHelper.ResolveName(23564)
        'txtPlanName
        Me.txtPlanName.AlwaysActive = False
        Me.txtPlanName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPlanName, ProcessMemoryHelper.ResolveName(23568))
        Me.txtPlanName.Name = ProcessMemoryHelper.ResolveName(23572)
        'txtPlanAlias
        Me.txtPlanAlias.AlwaysActive = False
        Me.txtPlanAlias.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPlanAlias, ProcessMemoryHelper.ResolveName(23576))
        Me.txtPlanAlias.Name = ProcessMemoryHelper.ResolveName(23580)
        'txtBindWithRack
        Me.txtBindWithRack.AlwaysActive = False
        Me.txtBindWithRack.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.ButtonSpecAny2})
        Me.txtBindWithRack.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtBindWithRack, ProcessMemoryHelper.ResolveName(23584))
        Me.txtBindWithRack.Name = ProcessMemoryHelper.ResolveName(23588)
        'ButtonSpecAny2
        resources.ApplyResources(Me.ButtonSpecAny2, ProcessMemoryHelper.ResolveName(23592))
        Me.ButtonSpecAny2.UniqueName = ProcessMemoryHelper.ResolveName(23596)
        'btnPlanAdd
        resources.ApplyResources(Me.btnPlanAdd, ProcessMemoryHelper.ResolveName(23600))
        Me.btnPlanAdd.Name = ProcessMemoryHelper.ResolveName(23604)
        Me.btnPlanAdd.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnPlanAdd.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23608))
        'btnPlanDelete
        resources.ApplyResources(Me.btnPlanDelete, ProcessMemoryHelper.ResolveName(23612))
        Me.btnPlanDelete.Name = ProcessMemoryHelper.ResolveName(23616)
        Me.btnPlanDelete.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnPlanDelete.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23620))
        'txtPlanReoccurance
        Me.txtPlanReoccurance.AlwaysActive = False
        Me.txtPlanReoccurance.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPlanReoccurance, ProcessMemoryHelper.ResolveName(23624))
        Me.txtPlanReoccurance.Name = ProcessMemoryHelper.ResolveName(23628)
        'lblPlanType_Name
        resources.ApplyResources(Me.lblPlanType_Name, ProcessMemoryHelper.ResolveName(23632))
        Me.lblPlanType_Name.Name = ProcessMemoryHelper.ResolveName(23636)
        Me.lblPlanType_Name.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23640))
        'lblDays
        resources.ApplyResources(Me.lblDays, ProcessMemoryHelper.ResolveName(23644))
        Me.lblDays.Name = ProcessMemoryHelper.ResolveName(23648)
        Me.lblDays.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23652))
        'lblPlanType_Alias
        resources.ApplyResources(Me.lblPlanType_Alias, ProcessMemoryHelper.ResolveName(23656))
        Me.lblPlanType_Alias.Name = ProcessMemoryHelper.ResolveName(23660)
        Me.lblPlanType_Alias.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23664))
        'pnlPlanType
        Me.pnlPlanType.Controls.Add(Me.chkAllPlan)
        Me.pnlPlanType.Controls.Add(Me.dgPlanType)
        resources.ApplyResources(Me.pnlPlanType, ProcessMemoryHelper.ResolveName(23668))
        Me.pnlPlanType.Name = ProcessMemoryHelper.ResolveName(23672)
        'chkAllPlan
        resources.ApplyResources(Me.chkAllPlan, ProcessMemoryHelper.ResolveName(23676))
        Me.chkAllPlan.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkAllPlan.Name = ProcessMemoryHelper.ResolveName(23680)
        Me.chkAllPlan.Text = Nothing
        Me.chkAllPlan.Values.Text = Nothing
        'dgPlanType
        Me.dgPlanType.AllowUserToAddRows = False
        Me.dgPlanType.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgPlanType, ProcessMemoryHelper.ResolveName(23684))
        Me.dgPlanType.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgPlanType.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgPlanType.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgPlanType.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgPlanType.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgPlanType.Name = ProcessMemoryHelper.ResolveName(23688)
        Me.dgPlanType.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgPlanType.StandardTab = True
        Me.dgPlanType.StateNormal.Background.Color1 = System.Drawing.Color.White
        'gbBuildingSettings
        resources.ApplyResources(Me.gbBuildingSettings, ProcessMemoryHelper.ResolveName(23692))
        Me.gbBuildingSettings.Name = ProcessMemoryHelper.ResolveName(23696)
        'gbBuildingSettings.Panel
        Me.gbBuildingSettings.Panel.Controls.Add(Me.txtBuidingDescription)
        Me.gbBuildingSettings.Panel.Controls.Add(Me.txtBuildingName)
        Me.gbBuildingSettings.Panel.Controls.Add(Me.btnBuildingAdd)
        Me.gbBuildingSettings.Panel.Controls.Add(Me.btnBuildingDelete)
        Me.gbBuildingSettings.Panel.Controls.Add(Me.lblBuilding_Description)
        Me.gbBuildingSettings.Panel.Controls.Add(Me.lblBuilding_Name)
        Me.gbBuildingSettings.Panel.Controls.Add(Me.pnlBuilding)
        Me.gbBuildingSettings.ValuesPrimary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(23700))
        Me.gbBuildingSettings.ValuesPrimary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(23704))
        Me.gbBuildingSettings.ValuesPrimary.Image = Nothing
        Me.gbBuildingSettings.ValuesSecondary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(23708))
        Me.gbBuildingSettings.ValuesSecondary.Heading = Nothing
        'txtBuidingDescription
        Me.txtBuidingDescription.AlwaysActive = False
        Me.txtBuidingDescription.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtBuidingDescription, ProcessMemoryHelper.ResolveName(23712))
        Me.txtBuidingDescription.Name = ProcessMemoryHelper.ResolveName(23716)
        'txtBuildingName
        Me.txtBuildingName.AlwaysActive = False
        Me.txtBuildingName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtBuildingName, ProcessMemoryHelper.ResolveName(23720))
        Me.txtBuildingName.Name = ProcessMemoryHelper.ResolveName(23724)
        'btnBuildingAdd
        resources.ApplyResources(Me.btnBuildingAdd, ProcessMemoryHelper.ResolveName(23728))
        Me.btnBuildingAdd.Name = ProcessMemoryHelper.ResolveName(23732)
        Me.btnBuildingAdd.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnBuildingAdd.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23736))
        'btnBuildingDelete
        resources.ApplyResources(Me.btnBuildingDelete, ProcessMemoryHelper.ResolveName(23740))
        Me.btnBuildingDelete.Name = ProcessMemoryHelper.ResolveName(23744)
        Me.btnBuildingDelete.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnBuildingDelete.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23748))
        'lblBuilding_Description
        resources.ApplyResources(Me.lblBuilding_Description, ProcessMemoryHelper.ResolveName(23752))
        Me.lblBuilding_Description.Name = ProcessMemoryHelper.ResolveName(23756)
        Me.lblBuilding_Description.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23760))
        'lblBuilding_Name
        resources.ApplyResources(Me.lblBuilding_Name, ProcessMemoryHelper.ResolveName(23764))
        Me.lblBuilding_Name.Name = ProcessMemoryHelper.ResolveName(23768)
        Me.lblBuilding_Name.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23772))
        'pnlBuilding
        Me.pnlBuilding.Controls.Add(Me.chkAllBuilding)
        Me.pnlBuilding.Controls.Add(Me.dgBuildingSettings)
        resources.ApplyResources(Me.pnlBuilding, ProcessMemoryHelper.ResolveName(23776))
        Me.pnlBuilding.Name = ProcessMemoryHelper.ResolveName(23780)
        'chkAllBuilding
        resources.ApplyResources(Me.chkAllBuilding, ProcessMemoryHelper.ResolveName(23784))
        Me.chkAllBuilding.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkAllBuilding.Name = ProcessMemoryHelper.ResolveName(23788)
        Me.chkAllBuilding.Text = Nothing
        Me.chkAllBuilding.Values.Text = Nothing
        'dgBuildingSettings
        Me.dgBuildingSettings.AllowUserToAddRows = False
        Me.dgBuildingSettings.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgBuildingSettings, ProcessMemoryHelper.ResolveName(23792))
        Me.dgBuildingSettings.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgBuildingSettings.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgBuildingSettings.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgBuildingSettings.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgBuildingSettings.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgBuildingSettings.Name = ProcessMemoryHelper.ResolveName(23796)
        Me.dgBuildingSettings.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgBuildingSettings.StandardTab = True
        Me.dgBuildingSettings.StateNormal.Background.Color1 = System.Drawing.Color.White
        'gbFloorSettings
        resources.ApplyResources(Me.gbFloorSettings, ProcessMemoryHelper.ResolveName(23800))
        Me.gbFloorSettings.Name = ProcessMemoryHelper.ResolveName(23804)
        'gbFloorSettings.Panel
        Me.gbFloorSettings.Panel.Controls.Add(Me.txtFloorDescription)
        Me.gbFloorSettings.Panel.Controls.Add(Me.txtFloorName)
        Me.gbFloorSettings.Panel.Controls.Add(Me.btnFloorAdd)
        Me.gbFloorSettings.Panel.Controls.Add(Me.btnFloorDelete)
        Me.gbFloorSettings.Panel.Controls.Add(Me.lblFloor_Description)
        Me.gbFloorSettings.Panel.Controls.Add(Me.lblFloor_Name)
        Me.gbFloorSettings.Panel.Controls.Add(Me.pnlFloor)
        Me.gbFloorSettings.ValuesPrimary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(23808))
        Me.gbFloorSettings.ValuesPrimary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(23812))
        Me.gbFloorSettings.ValuesPrimary.Image = Nothing
        Me.gbFloorSettings.ValuesSecondary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(23816))
        Me.gbFloorSettings.ValuesSecondary.Heading = Nothing
        'txtFloorDescription
        Me.txtFloorDescription.AlwaysActive = False
        Me.txtFloorDescription.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFloorDescription, ProcessMemoryHelper.ResolveName(23820))
        Me.txtFloorDescription.Name = ProcessMemoryHelper.ResolveName(23824)
        'txtFloorName
        Me.txtFloorName.AlwaysActive = False
        Me.txtFloorName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFloorName, ProcessMemoryHelper.ResolveName(23828))
        Me.txtFloorName.Name = ProcessMemoryHelper.ResolveName(23832)
        'btnFloorAdd
        resources.ApplyResources(Me.btnFloorAdd, ProcessMemoryHelper.ResolveName(23836))
        Me.btnFloorAdd.Name = ProcessMemoryHelper.ResolveName(23840)
        Me.btnFloorAdd.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnFloorAdd.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23844))
        'btnFloorDelete
        resources.ApplyResources(Me.btnFloorDelete, ProcessMemoryHelper.ResolveName(23848))
        Me.btnFloorDelete.Name = ProcessMemoryHelper.ResolveName(23852)
        Me.btnFloorDelete.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnFloorDelete.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23856))
        'lblFloor_Description
        resources.ApplyResources(Me.lblFloor_Description, ProcessMemoryHelper.ResolveName(23860))
        Me.lblFloor_Description.Name = ProcessMemoryHelper.ResolveName(23864)
        Me.lblFloor_Description.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23868))
        'lblFloor_Name
        resources.ApplyResources(Me.lblFloor_Name, ProcessMemoryHelper.ResolveName(23872))
        Me.lblFloor_Name.Name = ProcessMemoryHelper.ResolveName(23876)
        Me.lblFloor_Name.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23880))
        'pnlFloor
        Me.pnlFloor.Controls.Add(Me.chkAllFloor)
        Me.pnlFloor.Controls.Add(Me.dgFloorSettings)
        resources.ApplyResources(Me.pnlFloor, ProcessMemoryHelper.ResolveName(23884))
        Me.pnlFloor.Name = ProcessMemoryHelper.ResolveName(23888)
        'chkAllFloor
        resources.ApplyResources(Me.chkAllFloor, ProcessMemoryHelper.ResolveName(23892))
        Me.chkAllFloor.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkAllFloor.Name = ProcessMemoryHelper.ResolveName(23896)
        Me.chkAllFloor.Text = Nothing
        Me.chkAllFloor.Values.Text = Nothing
        'dgFloorSettings
        Me.dgFloorSettings.AllowUserToAddRows = False
        Me.dgFloorSettings.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgFloorSettings, ProcessMemoryHelper.ResolveName(23900))
        Me.dgFloorSettings.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgFloorSettings.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgFloorSettings.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgFloorSettings.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgFloorSettings.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgFloorSettings.Name = ProcessMemoryHelper.ResolveName(23904)
        Me.dgFloorSettings.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgFloorSettings.StandardTab = True
        Me.dgFloorSettings.StateNormal.Background.Color1 = System.Drawing.Color.White
        'gbTaxSettings
        resources.ApplyResources(Me.gbTaxSettings, ProcessMemoryHelper.ResolveName(23908))
        Me.gbTaxSettings.HeaderVisibleSecondary = False
        Me.gbTaxSettings.Name = ProcessMemoryHelper.ResolveName(23912)
        'gbTaxSettings.Panel
        Me.gbTaxSettings.Panel.Controls.Add(Me.hgSalesTax)
        Me.gbTaxSettings.Panel.Controls.Add(Me.hgOccupancyTax)
        Me.gbTaxSettings.ValuesPrimary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(23916))
        Me.gbTaxSettings.ValuesPrimary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(23920))
        Me.gbTaxSettings.ValuesPrimary.Image = Nothing
        'hgSalesTax
        resources.ApplyResources(Me.hgSalesTax, ProcessMemoryHelper.ResolveName(23924))
        Me.hgSalesTax.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgSalesTax.Name = ProcessMemoryHelper.ResolveName(23928)
        'hgSalesTax.Panel
        Me.hgSalesTax.Panel.Controls.Add(Me.txtSalesTax)
        Me.hgSalesTax.Panel.Controls.Add(Me.lblSalesTaxInTaxPanel)
        Me.hgSalesTax.Panel.Controls.Add(Me.lblSalesFlatTaxPerStay)
        Me.hgSalesTax.Panel.Controls.Add(Me.txtSalesFlatTaxPerDay)
        Me.hgSalesTax.Panel.Controls.Add(Me.txtSalesFlatTaxPerStay)
        Me.hgSalesTax.Panel.Controls.Add(Me.lblSalesFlatTaxPerDay)
        Me.hgSalesTax.ValuesPrimary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(23932))
        Me.hgSalesTax.ValuesPrimary.Image = Nothing
        Me.hgSalesTax.ValuesSecondary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(23936))
        'txtSalesTax
        Me.txtSalesTax.AlwaysActive = False
        Me.txtSalesTax.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.ButtonSpecAny1})
        Me.txtSalesTax.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtSalesTax, ProcessMemoryHelper.ResolveName(23940))
        Me.txtSalesTax.Name = ProcessMemoryHelper.ResolveName(23944)
        'ButtonSpecAny1
        resources.ApplyResources(Me.ButtonSpecAny1, ProcessMemoryHelper.ResolveName(23948))
        Me.ButtonSpecAny1.UniqueName = ProcessMemoryHelper.ResolveName(23952)
        'lblSalesTaxInTaxPanel
        resources.ApplyResources(Me.lblSalesTaxInTaxPanel, ProcessMemoryHelper.ResolveName(23956))
        Me.lblSalesTaxInTaxPanel.Name = ProcessMemoryHelper.ResolveName(23960)
        Me.lblSalesTaxInTaxPanel.StateNormal.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblSalesTaxInTaxPanel.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23964))
        'lblSalesFlatTaxPerStay
        resources.ApplyResources(Me.lblSalesFlatTaxPerStay, ProcessMemoryHelper.ResolveName(23968))
        Me.lblSalesFlatTaxPerStay.Name = ProcessMemoryHelper.ResolveName(23972)
        Me.lblSalesFlatTaxPerStay.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(23976))
        'txtSalesFlatTaxPerDay
        Me.txtSalesFlatTaxPerDay.AlwaysActive = False
        Me.txtSalesFlatTaxPerDay.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.lblSalesPerStaySign})
        Me.txtSalesFlatTaxPerDay.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtSalesFlatTaxPerDay, ProcessMemoryHelper.ResolveName(23980))
        Me.txtSalesFlatTaxPerDay.Name = ProcessMemoryHelper.ResolveName(23984)
        'lblSalesPerStaySign
        resources.ApplyResources(Me.lblSalesPerStaySign, ProcessMemoryHelper.ResolveName(23988))
        Me.lblSalesPerStaySign.UniqueName = ProcessMemoryHelper.ResolveName(23992)
        'txtSalesFlatTaxPerStay
        Me.txtSalesFlatTaxPerStay.AlwaysActive = False
        Me.txtSalesFlatTaxPerStay.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.lblSalesPerDaySign})
        Me.txtSalesFlatTaxPerStay.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtSalesFlatTaxPerStay, ProcessMemoryHelper.ResolveName(23996))
        Me.txtSalesFlatTaxPerStay.Name = ProcessMemoryHelper.ResolveName(24000)
        'lblSalesPerDaySign
        resources.ApplyResources(Me.lblSalesPerDaySign, ProcessMemoryHelper.ResolveName(24004))
        Me.lblSalesPerDaySign.UniqueName = ProcessMemoryHelper.ResolveName(24008)
        'lblSalesFlatTaxPerDay
        resources.ApplyResources(Me.lblSalesFlatTaxPerDay, ProcessMemoryHelper.ResolveName(24012))
        Me.lblSalesFlatTaxPerDay.Name = ProcessMemoryHelper.ResolveName(24016)
        Me.lblSalesFlatTaxPerDay.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24020))
        'hgOccupancyTax
        resources.ApplyResources(Me.hgOccupancyTax, ProcessMemoryHelper.ResolveName(24024))
        Me.hgOccupancyTax.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgOccupancyTax.Name = ProcessMemoryHelper.ResolveName(24028)
        'hgOccupancyTax.Panel
        Me.hgOccupancyTax.Panel.Controls.Add(Me.txtOccupancyTax2)
        Me.hgOccupancyTax.Panel.Controls.Add(Me.txtOccupancyTax)
        Me.hgOccupancyTax.Panel.Controls.Add(Me.txtOccupancyFlatTaxPerDay)
        Me.hgOccupancyTax.Panel.Controls.Add(Me.txtOccupancyFlatTaxPerStay)
        Me.hgOccupancyTax.Panel.Controls.Add(Me.lblOccTaxInTaxPanel2)
        Me.hgOccupancyTax.Panel.Controls.Add(Me.lblOccTaxInTaxPanel)
        Me.hgOccupancyTax.Panel.Controls.Add(Me.lblOccupancyFlatTaxPerStay)
        Me.hgOccupancyTax.Panel.Controls.Add(Me.lblOccupancyFlatTaxPerDay)
        Me.hgOccupancyTax.ValuesPrimary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(24032))
        Me.hgOccupancyTax.ValuesPrimary.Image = Nothing
        Me.hgOccupancyTax.ValuesSecondary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(24036))
        'txtOccupancyTax2
        Me.txtOccupancyTax2.AlwaysActive = False
        Me.txtOccupancyTax2.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.ButtonSpecAny3})
        Me.txtOccupancyTax2.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtOccupancyTax2, ProcessMemoryHelper.ResolveName(24040))
        Me.txtOccupancyTax2.Name = ProcessMemoryHelper.ResolveName(24044)
        'ButtonSpecAny3
        resources.ApplyResources(Me.ButtonSpecAny3, ProcessMemoryHelper.ResolveName(24048))
        Me.ButtonSpecAny3.UniqueName = ProcessMemoryHelper.ResolveName(24052)
        'txtOccupancyTax
        Me.txtOccupancyTax.AlwaysActive = False
        Me.txtOccupancyTax.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.lblDiscountPercentage})
        Me.txtOccupancyTax.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtOccupancyTax, ProcessMemoryHelper.ResolveName(24056))
        Me.txtOccupancyTax.Name = ProcessMemoryHelper.ResolveName(24060)
        'lblDiscountPercentage
        resources.ApplyResources(Me.lblDiscountPercentage, ProcessMemoryHelper.ResolveName(24064))
        Me.lblDiscountPercentage.UniqueName = ProcessMemoryHelper.ResolveName(24068)
        'txtOccupancyFlatTaxPerDay
        Me.txtOccupancyFlatTaxPerDay.AlwaysActive = False
        Me.txtOccupancyFlatTaxPerDay.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.lblOccupancyPerDaySign})
        Me.txtOccupancyFlatTaxPerDay.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtOccupancyFlatTaxPerDay, ProcessMemoryHelper.ResolveName(24072))
        Me.txtOccupancyFlatTaxPerDay.Name = ProcessMemoryHelper.ResolveName(24076)
        'lblOccupancyPerDaySign
        resources.ApplyResources(Me.lblOccupancyPerDaySign, ProcessMemoryHelper.ResolveName(24080))
        Me.lblOccupancyPerDaySign.UniqueName = ProcessMemoryHelper.ResolveName(24084)
        'txtOccupancyFlatTaxPerStay
        Me.txtOccupancyFlatTaxPerStay.AlwaysActive = False
        Me.txtOccupancyFlatTaxPerStay.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.lblOccupancyPerStaySign})
        Me.txtOccupancyFlatTaxPerStay.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtOccupancyFlatTaxPerStay, ProcessMemoryHelper.ResolveName(24088))
        Me.txtOccupancyFlatTaxPerStay.Name = ProcessMemoryHelper.ResolveName(24092)
        'lblOccupancyPerStaySign
        resources.ApplyResources(Me.lblOccupancyPerStaySign, ProcessMemoryHelper.ResolveName(24096))
        Me.lblOccupancyPerStaySign.UniqueName = ProcessMemoryHelper.ResolveName(24100)
        'lblOccTaxInTaxPanel2
        resources.ApplyResources(Me.lblOccTaxInTaxPanel2, ProcessMemoryHelper.ResolveName(24104))
        Me.lblOccTaxInTaxPanel2.Name = ProcessMemoryHelper.ResolveName(24108)
        Me.lblOccTaxInTaxPanel2.StateNormal.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblOccTaxInTaxPanel2.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24112))
        'lblOccTaxInTaxPanel
        resources.ApplyResources(Me.lblOccTaxInTaxPanel, ProcessMemoryHelper.ResolveName(24116))
        Me.lblOccTaxInTaxPanel.Name = ProcessMemoryHelper.ResolveName(24120)
        Me.lblOccTaxInTaxPanel.StateNormal.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblOccTaxInTaxPanel.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24124))
        'lblOccupancyFlatTaxPerStay
        resources.ApplyResources(Me.lblOccupancyFlatTaxPerStay, ProcessMemoryHelper.ResolveName(24128))
        Me.lblOccupancyFlatTaxPerStay.Name = ProcessMemoryHelper.ResolveName(24132)
        Me.lblOccupancyFlatTaxPerStay.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24136))
        'lblOccupancyFlatTaxPerDay
        resources.ApplyResources(Me.lblOccupancyFlatTaxPerDay, ProcessMemoryHelper.ResolveName(24140))
        Me.lblOccupancyFlatTaxPerDay.Name = ProcessMemoryHelper.ResolveName(24144)
        Me.lblOccupancyFlatTaxPerDay.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24148))
        'gbLastPanel
        resources.ApplyResources(Me.gbLastPanel, ProcessMemoryHelper.ResolveName(24152))
        Me.gbLastPanel.HeaderVisibleSecondary = False
        Me.gbLastPanel.Name = ProcessMemoryHelper.ResolveName(24156)
        'gbLastPanel.Panel
        Me.gbLastPanel.Panel.Controls.Add(Me.lblCongratulationsMsg)
        Me.gbLastPanel.ValuesPrimary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(24160))
        Me.gbLastPanel.ValuesPrimary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(24164))
        Me.gbLastPanel.ValuesPrimary.Image = Nothing
        'lblCongratulationsMsg
        Me.lblCongratulationsMsg.Cursor = System.Windows.Forms.Cursors.Arrow
        resources.ApplyResources(Me.lblCongratulationsMsg, ProcessMemoryHelper.ResolveName(24168))
        Me.lblCongratulationsMsg.Name = ProcessMemoryHelper.ResolveName(24172)
        Me.lblCongratulationsMsg.ReadOnly = True
        'tbConfigWizard
        Me.tbConfigWizard.Bar.ItemOrientation = ComponentFactory.Krypton.Toolkit.ButtonOrientation.FixedTop
        Me.tbConfigWizard.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tbConfigWizard.Button.ContextButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        resources.ApplyResources(Me.tbConfigWizard, ProcessMemoryHelper.ResolveName(24176))
        Me.tbConfigWizard.Header.HeaderValuesPrimary.MapDescription = ComponentFactory.Krypton.Navigator.MapKryptonPageText.Description
        Me.tbConfigWizard.Name = ProcessMemoryHelper.ResolveName(24180)
        Me.tbConfigWizard.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tabPageFirst, Me.tabPageLocalization, Me.tabPageFeatures, Me.tabPagePropertyInfo, Me.tabPageUnitType, Me.tabPageMicroUnitType, Me.tabPagePlanType, Me.tabPageUnitTypeRate, Me.tabPageMicroUnitTypeRate, Me.tabPageBuilding, Me.tabPageFloor, Me.tabPageTax, Me.tabPageLast})
        Me.tbConfigWizard.SelectedIndex = 0
        Me.tbConfigWizard.StateCommon.Panel.Color1 = System.Drawing.Color.White
        Me.tbConfigWizard.StateSelected.Tab.Content.ShortText.Font = New System.Drawing.Font(ProcessMemoryHelper.ResolveName(24184), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        'tabPageFirst
        Me.tabPageFirst.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tabPageFirst.Controls.Add(Me.gbFirstPanel)
        Me.tabPageFirst.Flags = 65534
        Me.tabPageFirst.LastVisibleSet = True
        Me.tabPageFirst.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tabPageFirst.Name = ProcessMemoryHelper.ResolveName(24188)
        resources.ApplyResources(Me.tabPageFirst, ProcessMemoryHelper.ResolveName(24192))
        Me.tabPageFirst.UniqueName = ProcessMemoryHelper.ResolveName(24196)
        'tabPageLocalization
        Me.tabPageLocalization.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tabPageLocalization.Controls.Add(Me.gbLocalizationDetails)
        Me.tabPageLocalization.Flags = 65534
        Me.tabPageLocalization.LastVisibleSet = True
        Me.tabPageLocalization.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tabPageLocalization.Name = ProcessMemoryHelper.ResolveName(24200)
        resources.ApplyResources(Me.tabPageLocalization, ProcessMemoryHelper.ResolveName(24204))
        Me.tabPageLocalization.UniqueName = ProcessMemoryHelper.ResolveName(24208)
        'tabPageFeatures
        Me.tabPageFeatures.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tabPageFeatures.Controls.Add(Me.gbFeatures)
        Me.tabPageFeatures.Flags = 65534
        Me.tabPageFeatures.LastVisibleSet = True
        Me.tabPageFeatures.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tabPageFeatures.Name = ProcessMemoryHelper.ResolveName(24212)
        resources.ApplyResources(Me.tabPageFeatures, ProcessMemoryHelper.ResolveName(24216))
        Me.tabPageFeatures.UniqueName = ProcessMemoryHelper.ResolveName(24220)
        'gbFeatures
        resources.ApplyResources(Me.gbFeatures, ProcessMemoryHelper.ResolveName(24224))
        Me.gbFeatures.HeaderVisibleSecondary = False
        Me.gbFeatures.Name = ProcessMemoryHelper.ResolveName(24228)
        'gbFeatures.Panel
        Me.gbFeatures.Panel.Controls.Add(Me.txtMicroUnitText)
        Me.gbFeatures.Panel.Controls.Add(Me.chkTaxInclusive)
        Me.gbFeatures.Panel.Controls.Add(Me.chkDisplayPetImage)
        Me.gbFeatures.Panel.Controls.Add(Me.chkDisplayHandicappedImage)
        Me.gbFeatures.Panel.Controls.Add(Me.chkMultipleCurrency)
        Me.gbFeatures.Panel.Controls.Add(Me.chkAutomaticRent)
        Me.gbFeatures.Panel.Controls.Add(Me.chkMicroUnit)
        Me.gbFeatures.Panel.Controls.Add(Me.lblOthers)
        Me.gbFeatures.Panel.Controls.Add(Me.KryptonBorderEdge3)
        Me.gbFeatures.Panel.Controls.Add(Me.kryptonBorderEdge1)
        Me.gbFeatures.Panel.Controls.Add(Me.lblImages)
        Me.gbFeatures.Panel.Controls.Add(Me.chkShift)
        Me.gbFeatures.Panel.Controls.Add(Me.chkDispalyNoSmokingImage)
        Me.gbFeatures.Panel.Controls.Add(Me.chkDispalySmokingImage)
        Me.gbFeatures.Panel.Controls.Add(Me.chkReservation)
        Me.gbFeatures.Panel.Controls.Add(Me.chkUnitTransfer)
        Me.gbFeatures.Panel.Controls.Add(Me.chkBusinessSource)
        Me.gbFeatures.Panel.Controls.Add(Me.chkDetailedTax)
        Me.gbFeatures.Panel.Controls.Add(Me.chkBookingAvailable)
        Me.gbFeatures.Panel.Controls.Add(Me.chkGroup)
        Me.gbFeatures.Panel.Controls.Add(Me.KryptonBorderEdge2)
        Me.gbFeatures.Panel.Controls.Add(Me.lblGeneral)
        Me.gbFeatures.ValuesPrimary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(24232))
        Me.gbFeatures.ValuesPrimary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(24236))
        Me.gbFeatures.ValuesPrimary.Image = Nothing
        'txtMicroUnitText
        resources.ApplyResources(Me.txtMicroUnitText, ProcessMemoryHelper.ResolveName(24240))
        Me.txtMicroUnitText.Name = ProcessMemoryHelper.ResolveName(24244)
        'chkTaxInclusive
        resources.ApplyResources(Me.chkTaxInclusive, ProcessMemoryHelper.ResolveName(24248))
        Me.chkTaxInclusive.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkTaxInclusive.Name = ProcessMemoryHelper.ResolveName(24252)
        Me.chkTaxInclusive.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24256))
        'chkDisplayPetImage
        resources.ApplyResources(Me.chkDisplayPetImage, ProcessMemoryHelper.ResolveName(24260))
        Me.chkDisplayPetImage.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkDisplayPetImage.Name = ProcessMemoryHelper.ResolveName(24264)
        Me.chkDisplayPetImage.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24268))
        'chkDisplayHandicappedImage
        resources.ApplyResources(Me.chkDisplayHandicappedImage, ProcessMemoryHelper.ResolveName(24272))
        Me.chkDisplayHandicappedImage.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkDisplayHandicappedImage.Name = ProcessMemoryHelper.ResolveName(24276)
        Me.chkDisplayHandicappedImage.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24280))
        'chkMultipleCurrency
        resources.ApplyResources(Me.chkMultipleCurrency, ProcessMemoryHelper.ResolveName(24284))
        Me.chkMultipleCurrency.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkMultipleCurrency.Name = ProcessMemoryHelper.ResolveName(24288)
        Me.chkMultipleCurrency.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24292))
        'chkAutomaticRent
        resources.ApplyResources(Me.chkAutomaticRent, ProcessMemoryHelper.ResolveName(24296))
        Me.chkAutomaticRent.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkAutomaticRent.Name = ProcessMemoryHelper.ResolveName(24300)
        Me.chkAutomaticRent.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24304))
        'chkMicroUnit
        resources.ApplyResources(Me.chkMicroUnit, ProcessMemoryHelper.ResolveName(24308))
        Me.chkMicroUnit.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkMicroUnit.Name = ProcessMemoryHelper.ResolveName(24312)
        Me.chkMicroUnit.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24316))
        'lblOthers
        resources.ApplyResources(Me.lblOthers, ProcessMemoryHelper.ResolveName(24320))
        Me.lblOthers.Name = ProcessMemoryHelper.ResolveName(24324)
        Me.lblOthers.StateCommon.ShortText.Font = New System.Drawing.Font(ProcessMemoryHelper.ResolveName(24328), 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblOthers.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24332))
        'KryptonBorderEdge3
        resources.ApplyResources(Me.KryptonBorderEdge3, ProcessMemoryHelper.ResolveName(24336))
        Me.KryptonBorderEdge3.Name = ProcessMemoryHelper.ResolveName(24340)
        'kryptonBorderEdge1
        resources.ApplyResources(Me.kryptonBorderEdge1, ProcessMemoryHelper.ResolveName(24344))
        Me.kryptonBorderEdge1.Name = ProcessMemoryHelper.ResolveName(24348)
        'lblImages
        resources.ApplyResources(Me.lblImages, ProcessMemoryHelper.ResolveName(24352))
        Me.lblImages.Name = ProcessMemoryHelper.ResolveName(24356)
        Me.lblImages.StateCommon.ShortText.Font = New System.Drawing.Font(ProcessMemoryHelper.ResolveName(24360), 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblImages.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24364))
        'chkShift
        resources.ApplyResources(Me.chkShift, ProcessMemoryHelper.ResolveName(24368))
        Me.chkShift.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkShift.Name = ProcessMemoryHelper.ResolveName(24372)
        Me.chkShift.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24376))
        'chkDispalyNoSmokingImage
        resources.ApplyResources(Me.chkDispalyNoSmokingImage, ProcessMemoryHelper.ResolveName(24380))
        Me.chkDispalyNoSmokingImage.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkDispalyNoSmokingImage.Name = ProcessMemoryHelper.ResolveName(24384)
        Me.chkDispalyNoSmokingImage.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24388))
        'chkDispalySmokingImage
        resources.ApplyResources(Me.chkDispalySmokingImage, ProcessMemoryHelper.ResolveName(24392))
        Me.chkDispalySmokingImage.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkDispalySmokingImage.Name = ProcessMemoryHelper.ResolveName(24396)
        Me.chkDispalySmokingImage.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24400))
        'chkReservation
        resources.ApplyResources(Me.chkReservation, ProcessMemoryHelper.ResolveName(24404))
        Me.chkReservation.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkReservation.Name = ProcessMemoryHelper.ResolveName(24408)
        Me.chkReservation.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24412))
        'chkUnitTransfer
        resources.ApplyResources(Me.chkUnitTransfer, ProcessMemoryHelper.ResolveName(24416))
        Me.chkUnitTransfer.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkUnitTransfer.Name = ProcessMemoryHelper.ResolveName(24420)
        Me.chkUnitTransfer.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24424))
        'chkBusinessSource
        resources.ApplyResources(Me.chkBusinessSource, ProcessMemoryHelper.ResolveName(24428))
        Me.chkBusinessSource.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkBusinessSource.Name = ProcessMemoryHelper.ResolveName(24432)
        Me.chkBusinessSource.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24436))
        'chkDetailedTax
        resources.ApplyResources(Me.chkDetailedTax, ProcessMemoryHelper.ResolveName(24440))
        Me.chkDetailedTax.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkDetailedTax.Name = ProcessMemoryHelper.ResolveName(24444)
        Me.chkDetailedTax.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24448))
        'chkBookingAvailable
        resources.ApplyResources(Me.chkBookingAvailable, ProcessMemoryHelper.ResolveName(24452))
        Me.chkBookingAvailable.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkBookingAvailable.Name = ProcessMemoryHelper.ResolveName(24456)
        Me.chkBookingAvailable.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24460))
        'chkGroup
        resources.ApplyResources(Me.chkGroup, ProcessMemoryHelper.ResolveName(24464))
        Me.chkGroup.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkGroup.Name = ProcessMemoryHelper.ResolveName(24468)
        Me.chkGroup.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24472))
        'KryptonBorderEdge2
        resources.ApplyResources(Me.KryptonBorderEdge2, ProcessMemoryHelper.ResolveName(24476))
        Me.KryptonBorderEdge2.Name = ProcessMemoryHelper.ResolveName(24480)
        'lblGeneral
        resources.ApplyResources(Me.lblGeneral, ProcessMemoryHelper.ResolveName(24484))
        Me.lblGeneral.Name = ProcessMemoryHelper.ResolveName(24488)
        Me.lblGeneral.StateCommon.ShortText.Font = New System.Drawing.Font(ProcessMemoryHelper.ResolveName(24492), 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblGeneral.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24496))
        'tabPagePropertyInfo
        Me.tabPagePropertyInfo.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tabPagePropertyInfo.Controls.Add(Me.gbPropertyInformation)
        Me.tabPagePropertyInfo.Flags = 65534
        Me.tabPagePropertyInfo.LastVisibleSet = True
        Me.tabPagePropertyInfo.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tabPagePropertyInfo.Name = ProcessMemoryHelper.ResolveName(24500)
        resources.ApplyResources(Me.tabPagePropertyInfo, ProcessMemoryHelper.ResolveName(24504))
        Me.tabPagePropertyInfo.UniqueName = ProcessMemoryHelper.ResolveName(24508)
        'tabPageUnitType
        Me.tabPageUnitType.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tabPageUnitType.Controls.Add(Me.gbUnitInformation)
        Me.tabPageUnitType.Flags = 65534
        Me.tabPageUnitType.LastVisibleSet = True
        Me.tabPageUnitType.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tabPageUnitType.Name = ProcessMemoryHelper.ResolveName(24512)
        resources.ApplyResources(Me.tabPageUnitType, ProcessMemoryHelper.ResolveName(24516))
        Me.tabPageUnitType.UniqueName = ProcessMemoryHelper.ResolveName(24520)
        'tabPageMicroUnitType
        Me.tabPageMicroUnitType.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tabPageMicroUnitType.Controls.Add(Me.gbMicroUnitInformation)
        Me.tabPageMicroUnitType.Flags = 65534
        Me.tabPageMicroUnitType.LastVisibleSet = True
        Me.tabPageMicroUnitType.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tabPageMicroUnitType.Name = ProcessMemoryHelper.ResolveName(24524)
        resources.ApplyResources(Me.tabPageMicroUnitType, ProcessMemoryHelper.ResolveName(24528))
        Me.tabPageMicroUnitType.UniqueName = ProcessMemoryHelper.ResolveName(24532)
        'gbMicroUnitInformation
        resources.ApplyResources(Me.gbMicroUnitInformation, ProcessMemoryHelper.ResolveName(24536))
        Me.gbMicroUnitInformation.Name = ProcessMemoryHelper.ResolveName(24540)
        'gbMicroUnitInformation.Panel
        Me.gbMicroUnitInformation.Panel.Controls.Add(Me.txtMicroUnitTypeName)
        Me.gbMicroUnitInformation.Panel.Controls.Add(Me.txtMicroUnitTypeAlias)
        Me.gbMicroUnitInformation.Panel.Controls.Add(Me.btnAddMicroUnit)
        Me.gbMicroUnitInformation.Panel.Controls.Add(Me.btnDeleteMicroUnit)
        Me.gbMicroUnitInformation.Panel.Controls.Add(Me.lblMicroUnitName)
        Me.gbMicroUnitInformation.Panel.Controls.Add(Me.lblMicroUnitShortName)
        Me.gbMicroUnitInformation.Panel.Controls.Add(Me.pnlMicroUnit)
        Me.gbMicroUnitInformation.ValuesPrimary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(24544))
        Me.gbMicroUnitInformation.ValuesPrimary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(24548))
        Me.gbMicroUnitInformation.ValuesPrimary.Image = Nothing
        Me.gbMicroUnitInformation.ValuesSecondary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(24552))
        Me.gbMicroUnitInformation.ValuesSecondary.Heading = Nothing
        'txtMicroUnitTypeName
        Me.txtMicroUnitTypeName.AlwaysActive = False
        Me.txtMicroUnitTypeName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtMicroUnitTypeName, ProcessMemoryHelper.ResolveName(24556))
        Me.txtMicroUnitTypeName.Name = ProcessMemoryHelper.ResolveName(24560)
        'txtMicroUnitTypeAlias
        Me.txtMicroUnitTypeAlias.AlwaysActive = False
        Me.txtMicroUnitTypeAlias.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtMicroUnitTypeAlias, ProcessMemoryHelper.ResolveName(24564))
        Me.txtMicroUnitTypeAlias.Name = ProcessMemoryHelper.ResolveName(24568)
        'btnAddMicroUnit
        resources.ApplyResources(Me.btnAddMicroUnit, ProcessMemoryHelper.ResolveName(24572))
        Me.btnAddMicroUnit.Name = ProcessMemoryHelper.ResolveName(24576)
        Me.btnAddMicroUnit.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24580))
        'btnDeleteMicroUnit
        resources.ApplyResources(Me.btnDeleteMicroUnit, ProcessMemoryHelper.ResolveName(24584))
        Me.btnDeleteMicroUnit.Name = ProcessMemoryHelper.ResolveName(24588)
        Me.btnDeleteMicroUnit.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24592))
        'lblMicroUnitName
        resources.ApplyResources(Me.lblMicroUnitName, ProcessMemoryHelper.ResolveName(24596))
        Me.lblMicroUnitName.Name = ProcessMemoryHelper.ResolveName(24600)
        Me.lblMicroUnitName.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24604))
        'lblMicroUnitShortName
        resources.ApplyResources(Me.lblMicroUnitShortName, ProcessMemoryHelper.ResolveName(24608))
        Me.lblMicroUnitShortName.Name = ProcessMemoryHelper.ResolveName(24612)
        Me.lblMicroUnitShortName.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(24616))
        'pnlMicroUnit
        Me.pnlMicroUnit.Controls.Add(Me.chkAllMicroUnit)
        Me.pnlMicroUnit.Controls.Add(Me.dgMicroUnitOperation)
        resources.ApplyResources(Me.pnlMicroUnit, ProcessMemoryHelper.ResolveName(24620))
        Me.pnlMicroUnit.Name = ProcessMemoryHelper.ResolveName(24624)
        'chkAllMicroUnit
        resources.ApplyResources(Me.chkAllMicroUnit, ProcessMemoryHelper.ResolveName(24628))
        Me.chkAllMicroUnit.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.AlternateControl
        Me.chkAllMicroUnit.Name = ProcessMemoryHelper.ResolveName(24632)
        Me.chkAllMicroUnit.Text = Nothing
        Me.chkAllMicroUnit.Values.Text = Nothing
        'dgMicroUnitOperation
        Me.dgMicroUnitOperation.AllowUserToAddRows = False
        Me.dgMicroUnitOperation.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgMicroUnitOperation, ProcessMemoryHelper.ResolveName(24636))
        Me.dgMicroUnitOperation.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgMicroUnitOperation.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgMicroUnitOperation.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgMicroUnitOperation.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgMicroUnitOperation.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgMicroUnitOperation.Name = ProcessMemoryHelper.ResolveName(24640)
        Me.dgMicroUnitOperation.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgMicroUnitOperation.StandardTab = True
        Me.dgMicroUnitOperation.StateNormal.Background.Color1 = System.Drawing.Color.White
        'tabPagePlanType
        Me.tabPagePlanType.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tabPagePlanType.Controls.Add(Me.gbPlanTypeSettings)
        Me.tabPagePlanType.Flags = 65534
        Me.tabPagePlanType.LastVisibleSet = True
        Me.tabPagePlanType.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tabPagePlanType.Name = ProcessMemoryHelper.ResolveName(24644)
        resources.ApplyResources(Me.tabPagePlanType, ProcessMemoryHelper.ResolveName(24648))
        Me.tabPagePlanType.UniqueName = ProcessMemoryHelper.ResolveName(24652)
        'tabPageUnitTypeRate
        Me.tabPageUnitTypeRate.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tabPageUnitTypeRate.Controls.Add(Me.hgUnitTypeRate)
        Me.tabPageUnitTypeRate.Flags = 65534
        Me.tabPageUnitTypeRate.LastVisibleSet = True
        Me.tabPageUnitTypeRate.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tabPageUnitTypeRate.Name = ProcessMemoryHelper.ResolveName(24656)
        resources.ApplyResources(Me.tabPageUnitTypeRate, ProcessMemoryHelper.ResolveName(24660))
        Me.tabPageUnitTypeRate.UniqueName = ProcessMemoryHelper.ResolveName(24664)
        'hgUnitTypeRate
        resources.ApplyResources(Me.hgUnitTypeRate, ProcessMemoryHelper.ResolveName(24668))
        Me.hgUnitTypeRate.HeaderVisibleSecondary = False
        Me.hgUnitTypeRate.Name = ProcessMemoryHelper.ResolveName(24672)
        'hgUnitTypeRate.Panel
        Me.hgUnitTypeRate.Panel.Controls.Add(Me.flxgdRate)
        Me.hgUnitTypeRate.StateCommon.Back.Color1 = System.Drawing.Color.White
        Me.hgUnitTypeRate.ValuesPrimary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(24676))
        Me.hgUnitTypeRate.ValuesPrimary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(24680))
        Me.hgUnitTypeRate.ValuesPrimary.Image = Nothing
        'flxgdRate
        Me.flxgdRate.BackColorBkg = System.Drawing.Color.White
        Me.flxgdRate.BorderStyle = FlexCell.BorderStyleEnum.None
        Me.flxgdRate.CheckedImage = CType(resources.GetObject(ProcessMemoryHelper.ResolveName(24684)), System.Drawing.Bitmap)
        resources.ApplyResources(Me.flxgdRate, ProcessMemoryHelper.ResolveName(24688))
        Me.flxgdRate.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.flxgdRate.Name = ProcessMemoryHelper.ResolveName(24692)
        Me.flxgdRate.UncheckedImage = CType(resources.GetObject(ProcessMemoryHelper.ResolveName(24696)), System.Drawing.Bitmap)
        'tabPageMicroUnitTypeRate
        Me.tabPageMicroUnitTypeRate.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tabPageMicroUnitTypeRate.Controls.Add(Me.hgMicroUnitTypeRate)
        Me.tabPageMicroUnitTypeRate.Flags = 65534
        Me.tabPageMicroUnitTypeRate.LastVisibleSet = True
        Me.tabPageMicroUnitTypeRate.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tabPageMicroUnitTypeRate.Name = ProcessMemoryHelper.ResolveName(24700)
        resources.ApplyResources(Me.tabPageMicroUnitTypeRate, ProcessMemoryHelper.ResolveName(24704))
        Me.tabPageMicroUnitTypeRate.UniqueName = ProcessMemoryHelper.ResolveName(24708)
        'hgMicroUnitTypeRate
        resources.ApplyResources(Me.hgMicroUnitTypeRate, ProcessMemoryHelper.ResolveName(24712))
        Me.hgMicroUnitTypeRate.HeaderVisibleSecondary = False
        Me.hgMicroUnitTypeRate.Name = ProcessMemoryHelper.ResolveName(24716)
        'hgMicroUnitTypeRate.Panel
        Me.hgMicroUnitTypeRate.Panel.Controls.Add(Me.flxgdMicroUnitTypeRate)
        Me.hgMicroUnitTypeRate.ValuesPrimary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(24720))
        Me.hgMicroUnitTypeRate.ValuesPrimary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(24724))
        Me.hgMicroUnitTypeRate.ValuesPrimary.Image = Nothing
        'flxgdMicroUnitTypeRate
        Me.flxgdMicroUnitTypeRate.BackColorBkg = System.Drawing.Color.White
        Me.flxgdMicroUnitTypeRate.BorderStyle = FlexCell.BorderStyleEnum.None
        Me.flxgdMicroUnitTypeRate.CheckedImage = CType(resources.GetObject(ProcessMemoryHelper.ResolveName(24728)), System.Drawing.Bitmap)
        resources.ApplyResources(Me.flxgdMicroUnitTypeRate, ProcessMemoryHelper.ResolveName(24732))
        Me.flxgdMicroUnitTypeRate.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.flxgdMicroUnitTypeRate.Name = ProcessMemoryHelper.ResolveName(24736)
        Me.flxgdMicroUnitTypeRate.UncheckedImage = CType(resources.GetObject(ProcessMemoryHelper.ResolveName(24740)), System.Drawing.Bitmap)
        'tabPageBuilding
        Me.tabPageBuilding.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tabPageBuilding.Controls.Add(Me.gbBuildingSettings)
        Me.tabPageBuilding.Flags = 65534
        Me.tabPageBuilding.LastVisibleSet = True
        Me.tabPageBuilding.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tabPageBuilding.Name = ProcessMemoryHelper.ResolveName(24744)
        resources.ApplyResources(Me.tabPageBuilding, ProcessMemoryHelper.ResolveName(24748))
        Me.tabPageBuilding.UniqueName = ProcessMemoryHelper.ResolveName(24752)
        'tabPageFloor
        Me.tabPageFloor.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tabPageFloor.Controls.Add(Me.gbFloorSettings)
        Me.tabPageFloor.Flags = 65534
        Me.tabPageFloor.LastVisibleSet = True
        Me.tabPageFloor.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tabPageFloor.Name = ProcessMemoryHelper.ResolveName(24756)
        resources.ApplyResources(Me.tabPageFloor, ProcessMemoryHelper.ResolveName(24760))
        Me.tabPageFloor.UniqueName = ProcessMemoryHelper.ResolveName(24764)
        'tabPageTax
        Me.tabPageTax.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tabPageTax.Controls.Add(Me.gbTaxSettings)
        Me.tabPageTax.Flags = 65534
        Me.tabPageTax.LastVisibleSet = True
        Me.tabPageTax.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tabPageTax.Name = ProcessMemoryHelper.ResolveName(24768)
        resources.ApplyResources(Me.tabPageTax, ProcessMemoryHelper.ResolveName(24772))
        Me.tabPageTax.UniqueName = ProcessMemoryHelper.ResolveName(24776)
        'tabPageLast
        Me.tabPageLast.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tabPageLast.Controls.Add(Me.gbLastPanel)
        Me.tabPageLast.Flags = 65534
        Me.tabPageLast.LastVisibleSet = True
        Me.tabPageLast.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tabPageLast.Name = ProcessMemoryHelper.ResolveName(24780)
        resources.ApplyResources(Me.tabPageLast, ProcessMemoryHelper.ResolveName(24784))
        Me.tabPageLast.UniqueName = ProcessMemoryHelper.ResolveName(24788)
        'ConfigWizardForm
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, ProcessMemoryHelper.ResolveName(24792))
        Me.Controls.Add(Me.tbConfigWizard)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbLeft)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = ProcessMemoryHelper.ResolveName(24796)
        Me.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2007Silver
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbLeft.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbLeft.Panel.ResumeLayout(False)
        CType(Me.gbLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbLeft.ResumeLayout(False)
        CType(Me.picLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbFirstPanel.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFirstPanel.Panel.ResumeLayout(False)
        CType(Me.gbFirstPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFirstPanel.ResumeLayout(False)
        CType(Me.gbLocalizationDetails.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbLocalizationDetails.Panel.ResumeLayout(False)
        Me.gbLocalizationDetails.Panel.PerformLayout()
        CType(Me.gbLocalizationDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbLocalizationDetails.ResumeLayout(False)
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTypeofBusiness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbPropertyInformation.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPropertyInformation.Panel.ResumeLayout(False)
        Me.gbPropertyInformation.Panel.PerformLayout()
        CType(Me.gbPropertyInformation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPropertyInformation.ResumeLayout(False)
        CType(Me.picboxImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbUnitInformation.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbUnitInformation.Panel.ResumeLayout(False)
        Me.gbUnitInformation.Panel.PerformLayout()
        CType(Me.gbUnitInformation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbUnitInformation.ResumeLayout(False)
        CType(Me.pnlUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlUnitType.ResumeLayout(False)
        CType(Me.dgUnitOperation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbPlanTypeSettings.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPlanTypeSettings.Panel.ResumeLayout(False)
        Me.gbPlanTypeSettings.Panel.PerformLayout()
        CType(Me.gbPlanTypeSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPlanTypeSettings.ResumeLayout(False)
        CType(Me.cboPlanReoccurance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlPlanType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPlanType.ResumeLayout(False)
        CType(Me.dgPlanType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbBuildingSettings.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBuildingSettings.Panel.ResumeLayout(False)
        Me.gbBuildingSettings.Panel.PerformLayout()
        CType(Me.gbBuildingSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBuildingSettings.ResumeLayout(False)
        CType(Me.pnlBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBuilding.ResumeLayout(False)
        CType(Me.dgBuildingSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbFloorSettings.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFloorSettings.Panel.ResumeLayout(False)
        Me.gbFloorSettings.Panel.PerformLayout()
        CType(Me.gbFloorSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFloorSettings.ResumeLayout(False)
        CType(Me.pnlFloor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFloor.ResumeLayout(False)
        CType(Me.dgFloorSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbTaxSettings.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTaxSettings.Panel.ResumeLayout(False)
        CType(Me.gbTaxSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTaxSettings.ResumeLayout(False)
        CType(Me.hgSalesTax.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSalesTax.Panel.ResumeLayout(False)
        Me.hgSalesTax.Panel.PerformLayout()
        CType(Me.hgSalesTax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSalesTax.ResumeLayout(False)
        CType(Me.hgOccupancyTax.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgOccupancyTax.Panel.ResumeLayout(False)
        Me.hgOccupancyTax.Panel.PerformLayout()
        CType(Me.hgOccupancyTax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgOccupancyTax.ResumeLayout(False)
        CType(Me.gbLastPanel.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbLastPanel.Panel.ResumeLayout(False)
        CType(Me.gbLastPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbLastPanel.ResumeLayout(False)
        CType(Me.tbConfigWizard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbConfigWizard.ResumeLayout(False)
        CType(Me.tabPageFirst, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPageFirst.ResumeLayout(False)
        CType(Me.tabPageLocalization, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPageLocalization.ResumeLayout(False)
        CType(Me.tabPageFeatures, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPageFeatures.ResumeLayout(False)
        CType(Me.gbFeatures.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFeatures.Panel.ResumeLayout(False)
        Me.gbFeatures.Panel.PerformLayout()
        CType(Me.gbFeatures, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFeatures.ResumeLayout(False)
        CType(Me.tabPagePropertyInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPagePropertyInfo.ResumeLayout(False)
        CType(Me.tabPageUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPageUnitType.ResumeLayout(False)
        CType(Me.tabPageMicroUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPageMicroUnitType.ResumeLayout(False)
        CType(Me.gbMicroUnitInformation.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMicroUnitInformation.Panel.ResumeLayout(False)
        Me.gbMicroUnitInformation.Panel.PerformLayout()
        CType(Me.gbMicroUnitInformation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMicroUnitInformation.ResumeLayout(False)
        CType(Me.pnlMicroUnit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMicroUnit.ResumeLayout(False)
        CType(Me.dgMicroUnitOperation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabPagePlanType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPagePlanType.ResumeLayout(False)
        CType(Me.tabPageUnitTypeRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPageUnitTypeRate.ResumeLayout(False)
        CType(Me.hgUnitTypeRate.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitTypeRate.Panel.ResumeLayout(False)
        CType(Me.hgUnitTypeRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitTypeRate.ResumeLayout(False)
        CType(Me.tabPageMicroUnitTypeRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPageMicroUnitTypeRate.ResumeLayout(False)
        CType(Me.hgMicroUnitTypeRate.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMicroUnitTypeRate.Panel.ResumeLayout(False)
        CType(Me.hgMicroUnitTypeRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMicroUnitTypeRate.ResumeLayout(False)
        CType(Me.tabPageBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPageBuilding.ResumeLayout(False)
        CType(Me.tabPageFloor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPageFloor.ResumeLayout(False)
        CType(Me.tabPageTax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPageTax.ResumeLayout(False)
        CType(Me.tabPageLast, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPageLast.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


End Class
