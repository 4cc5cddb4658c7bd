Partial Class GuestFolioForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GuestFolioForm))
        Me.dgMainGuest = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnFind = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnReset = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.dtpDateOut = New System.Windows.Forms.DateTimePicker
        Me.dtpDateIn = New System.Windows.Forms.DateTimePicker
        Me.dtpDocExpiry = New System.Windows.Forms.DateTimePicker
        Me.dtpDateOfBirth = New System.Windows.Forms.DateTimePicker
        Me.cboUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboVehicleMake = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboDocCOuntry = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboVehicleModel = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboCountry = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboCompany = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboIDType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtFranchiseFolioNo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtEmail = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtDocumentNoCC = New ZALDETIAPaymentGateway.pgTextBox(Me._components)
        Me.txtLicense = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtLastName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtVehiclYear = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtLicenceState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtFolioNo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtDocPlace = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtZip = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtStreet = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtFirstName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblFranchasieFolioNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblEmail = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblLicenceState = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblTo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblStay = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblFolioNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblLicenseNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblVehicleModel = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblVehicleYear = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblVehicleType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDocExpDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDocPlace = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDocCountry = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblRemark = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDOB = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.DocNoTextBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblCountry = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCompany = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblIDType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblID = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblZip = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCity = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblStreet = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblState = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblLastName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblFirstName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.gbMiddle = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.tabGrid = New ComponentFactory.Krypton.Navigator.KryptonNavigator
        Me.pgMainPage = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.hgMainGuest = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.pgSharedPage = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.hgSharedGuest = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.dgSharedGuest = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnGuestHistory = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnExport = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.kcmPrint = New ComponentFactory.Krypton.Toolkit.KryptonContextMenu
        Me.KryptonContextMenuItems1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
        Me.kcmFolioParent = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmFolioHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmFolio = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmFolio1Heading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmFolio1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmFolio2Heading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmFolio2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmSeparator1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
        Me.kcmSplitFolioParent = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
        Me.kcmSplitFolio = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmFolioRegistrationFormParent = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmFolioRegistrationFormHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmFolioRegistrationForm = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmSeparator2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
        Me.kcmPaymentReportParent = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmPaymentReportHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmPaymentReport = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmPaymentReceiptReportParent = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
        Me.kcmPaymentReceiptReport = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmOtherChargesReportParent = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmOtherChargesReportHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmOtherChargesReport = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmRentalChargesReportParent = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmRentalChargesReportHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmRentalChargesReport = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.cmsPrint = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsFolio = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewFolio = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewFolio1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsAmuntPaidReport = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewAmountPaid = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewAmountPaidReceipt = New System.Windows.Forms.ToolStripMenuItem
        Me.tsOtherChargesReport = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPrintOtherCharges = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewOtherCharges = New System.Windows.Forms.ToolStripMenuItem
        Me.tsRentalChargesReport = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewRentalCharges = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsGuestInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPrintGuestInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewGuestInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.KryptonContextMenuItem1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmBusinessSourceFolio = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.KryptonContextMenuHeading1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmBusinessSourceFolioHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmBusinessSourceFolio1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmBusinessSourceFolio1Heading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmBusinessSourceFolio2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmBusinessSourceFolio2Heading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        CType(Me.dgMainGuest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboVehicleMake, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDocCOuntry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboVehicleModel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboIDType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMiddle.Panel.SuspendLayout()
        Me.gbMiddle.SuspendLayout()
        CType(Me.tabGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabGrid.SuspendLayout()
        CType(Me.pgMainPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgMainPage.SuspendLayout()
        CType(Me.hgMainGuest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMainGuest.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMainGuest.Panel.SuspendLayout()
        Me.hgMainGuest.SuspendLayout()
        CType(Me.pgSharedPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgSharedPage.SuspendLayout()
        CType(Me.hgSharedGuest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgSharedGuest.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgSharedGuest.Panel.SuspendLayout()
        Me.hgSharedGuest.SuspendLayout()
        CType(Me.dgSharedGuest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        Me.cmsPrint.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgMainGuest
        '
        Me.dgMainGuest.AllowUserToAddRows = False
        Me.dgMainGuest.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgMainGuest, "dgMainGuest")
        Me.dgMainGuest.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgMainGuest.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgMainGuest.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgMainGuest.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgMainGuest.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgMainGuest.HideOuterBorders = True
        Me.dgMainGuest.Name = "dgMainGuest"
        Me.dgMainGuest.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgMainGuest.StandardTab = True
        Me.dgMainGuest.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'gbTop
        '
        Me.gbTop.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnFind, Me.btnReset})
        resources.ApplyResources(Me.gbTop, "gbTop")
        Me.gbTop.HeaderVisibleSecondary = False
        Me.gbTop.Name = "gbTop"
        '
        'gbTop.Panel
        '
        Me.gbTop.Panel.Controls.Add(Me.dtpDateOut)
        Me.gbTop.Panel.Controls.Add(Me.dtpDateIn)
        Me.gbTop.Panel.Controls.Add(Me.dtpDocExpiry)
        Me.gbTop.Panel.Controls.Add(Me.dtpDateOfBirth)
        Me.gbTop.Panel.Controls.Add(Me.cboUnit)
        Me.gbTop.Panel.Controls.Add(Me.cboVehicleMake)
        Me.gbTop.Panel.Controls.Add(Me.cboDocCOuntry)
        Me.gbTop.Panel.Controls.Add(Me.cboVehicleModel)
        Me.gbTop.Panel.Controls.Add(Me.cboCountry)
        Me.gbTop.Panel.Controls.Add(Me.cboCompany)
        Me.gbTop.Panel.Controls.Add(Me.cboIDType)
        Me.gbTop.Panel.Controls.Add(Me.txtFranchiseFolioNo)
        Me.gbTop.Panel.Controls.Add(Me.txtEmail)
        Me.gbTop.Panel.Controls.Add(Me.txtDocumentNoCC)
        Me.gbTop.Panel.Controls.Add(Me.txtLicense)
        Me.gbTop.Panel.Controls.Add(Me.txtLastName)
        Me.gbTop.Panel.Controls.Add(Me.txtVehiclYear)
        Me.gbTop.Panel.Controls.Add(Me.txtLicenceState)
        Me.gbTop.Panel.Controls.Add(Me.txtFolioNo)
        Me.gbTop.Panel.Controls.Add(Me.txtDocPlace)
        Me.gbTop.Panel.Controls.Add(Me.txtRemark)
        Me.gbTop.Panel.Controls.Add(Me.txtZip)
        Me.gbTop.Panel.Controls.Add(Me.txtState)
        Me.gbTop.Panel.Controls.Add(Me.txtStreet)
        Me.gbTop.Panel.Controls.Add(Me.txtCity)
        Me.gbTop.Panel.Controls.Add(Me.txtFirstName)
        Me.gbTop.Panel.Controls.Add(Me.lblFranchasieFolioNo)
        Me.gbTop.Panel.Controls.Add(Me.lblEmail)
        Me.gbTop.Panel.Controls.Add(Me.lblLicenceState)
        Me.gbTop.Panel.Controls.Add(Me.lblTo)
        Me.gbTop.Panel.Controls.Add(Me.lblStay)
        Me.gbTop.Panel.Controls.Add(Me.lblFolioNo)
        Me.gbTop.Panel.Controls.Add(Me.lblUnit)
        Me.gbTop.Panel.Controls.Add(Me.lblLicenseNo)
        Me.gbTop.Panel.Controls.Add(Me.lblVehicleModel)
        Me.gbTop.Panel.Controls.Add(Me.lblVehicleYear)
        Me.gbTop.Panel.Controls.Add(Me.lblVehicleType)
        Me.gbTop.Panel.Controls.Add(Me.lblDocExpDate)
        Me.gbTop.Panel.Controls.Add(Me.lblDocPlace)
        Me.gbTop.Panel.Controls.Add(Me.lblDocCountry)
        Me.gbTop.Panel.Controls.Add(Me.lblRemark)
        Me.gbTop.Panel.Controls.Add(Me.lblDOB)
        Me.gbTop.Panel.Controls.Add(Me.DocNoTextBox)
        Me.gbTop.Panel.Controls.Add(Me.lblCountry)
        Me.gbTop.Panel.Controls.Add(Me.lblCompany)
        Me.gbTop.Panel.Controls.Add(Me.lblIDType)
        Me.gbTop.Panel.Controls.Add(Me.lblID)
        Me.gbTop.Panel.Controls.Add(Me.lblZip)
        Me.gbTop.Panel.Controls.Add(Me.lblCity)
        Me.gbTop.Panel.Controls.Add(Me.lblStreet)
        Me.gbTop.Panel.Controls.Add(Me.lblState)
        Me.gbTop.Panel.Controls.Add(Me.lblLastName)
        Me.gbTop.Panel.Controls.Add(Me.lblFirstName)
        Me.gbTop.ValuesPrimary.Heading = resources.GetString("resource.Heading")
        Me.gbTop.ValuesPrimary.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        '
        'btnFind
        '
        resources.ApplyResources(Me.btnFind, "btnFind")
        Me.btnFind.UniqueName = "b33447af651e47dc9b981c328010f783"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.UniqueName = "aaf28a9ba2004616a69b05f57f68ea26"
        '
        'dtpDateOut
        '
        resources.ApplyResources(Me.dtpDateOut, "dtpDateOut")
        Me.dtpDateOut.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDateOut.Name = "dtpDateOut"
        Me.dtpDateOut.ShowCheckBox = True
        '
        'dtpDateIn
        '
        resources.ApplyResources(Me.dtpDateIn, "dtpDateIn")
        Me.dtpDateIn.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDateIn.Name = "dtpDateIn"
        Me.dtpDateIn.ShowCheckBox = True
        '
        'dtpDocExpiry
        '
        resources.ApplyResources(Me.dtpDocExpiry, "dtpDocExpiry")
        Me.dtpDocExpiry.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDocExpiry.Name = "dtpDocExpiry"
        Me.dtpDocExpiry.ShowCheckBox = True
        '
        'dtpDateOfBirth
        '
        resources.ApplyResources(Me.dtpDateOfBirth, "dtpDateOfBirth")
        Me.dtpDateOfBirth.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDateOfBirth.Name = "dtpDateOfBirth"
        Me.dtpDateOfBirth.ShowCheckBox = True
        '
        'cboUnit
        '
        Me.cboUnit.AlwaysActive = False
        Me.cboUnit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboUnit.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboUnit.DropDownWidth = 200
        Me.cboUnit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnit, "cboUnit")
        Me.cboUnit.Name = "cboUnit"
        '
        'cboVehicleMake
        '
        Me.cboVehicleMake.AlwaysActive = False
        Me.cboVehicleMake.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboVehicleMake.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboVehicleMake.DropDownWidth = 150
        Me.cboVehicleMake.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboVehicleMake, "cboVehicleMake")
        Me.cboVehicleMake.Name = "cboVehicleMake"
        '
        'cboDocCOuntry
        '
        Me.cboDocCOuntry.AlwaysActive = False
        Me.cboDocCOuntry.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboDocCOuntry.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDocCOuntry.DropDownWidth = 300
        Me.cboDocCOuntry.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboDocCOuntry, "cboDocCOuntry")
        Me.cboDocCOuntry.Name = "cboDocCOuntry"
        '
        'cboVehicleModel
        '
        Me.cboVehicleModel.AlwaysActive = False
        Me.cboVehicleModel.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboVehicleModel.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboVehicleModel.DropDownWidth = 150
        Me.cboVehicleModel.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboVehicleModel, "cboVehicleModel")
        Me.cboVehicleModel.Name = "cboVehicleModel"
        '
        'cboCountry
        '
        Me.cboCountry.AlwaysActive = False
        Me.cboCountry.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCountry.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCountry.DropDownWidth = 300
        Me.cboCountry.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCountry, "cboCountry")
        Me.cboCountry.Name = "cboCountry"
        '
        'cboCompany
        '
        Me.cboCompany.AlwaysActive = False
        Me.cboCompany.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCompany.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCompany.DropDownWidth = 121
        Me.cboCompany.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCompany, "cboCompany")
        Me.cboCompany.Name = "cboCompany"
        '
        'cboIDType
        '
        Me.cboIDType.AlwaysActive = False
        Me.cboIDType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboIDType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboIDType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDType.DropDownWidth = 100
        Me.cboIDType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboIDType, "cboIDType")
        Me.cboIDType.Name = "cboIDType"
        '
        'txtFranchiseFolioNo
        '
        Me.txtFranchiseFolioNo.AlwaysActive = False
        Me.txtFranchiseFolioNo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFranchiseFolioNo, "txtFranchiseFolioNo")
        Me.txtFranchiseFolioNo.Name = "txtFranchiseFolioNo"
        '
        'txtEmail
        '
        Me.txtEmail.AlwaysActive = False
        Me.txtEmail.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtEmail, "txtEmail")
        Me.txtEmail.Name = "txtEmail"
        '
        'txtDocumentNoCC
        '
        Me.txtDocumentNoCC.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.Gift
        Me.txtDocumentNoCC.ControlGroup = ""
        Me.txtDocumentNoCC.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtDocumentNoCC, "txtDocumentNoCC")
        Me.txtDocumentNoCC.Name = "txtDocumentNoCC"
        Me.txtDocumentNoCC.SwipeString = ""
        Me.txtDocumentNoCC.SwipeStringProcessInterval = 2000
        Me.txtDocumentNoCC.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.Standard
        '
        'txtLicense
        '
        Me.txtLicense.AlwaysActive = False
        Me.txtLicense.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtLicense, "txtLicense")
        Me.txtLicense.Name = "txtLicense"
        '
        'txtLastName
        '
        Me.txtLastName.AlwaysActive = False
        Me.txtLastName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtLastName, "txtLastName")
        Me.txtLastName.Name = "txtLastName"
        '
        'txtVehiclYear
        '
        Me.txtVehiclYear.AlwaysActive = False
        Me.txtVehiclYear.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtVehiclYear, "txtVehiclYear")
        Me.txtVehiclYear.Name = "txtVehiclYear"
        '
        'txtLicenceState
        '
        Me.txtLicenceState.AlwaysActive = False
        Me.txtLicenceState.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtLicenceState, "txtLicenceState")
        Me.txtLicenceState.Name = "txtLicenceState"
        '
        'txtFolioNo
        '
        Me.txtFolioNo.AlwaysActive = False
        Me.txtFolioNo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFolioNo, "txtFolioNo")
        Me.txtFolioNo.Name = "txtFolioNo"
        '
        'txtDocPlace
        '
        Me.txtDocPlace.AlwaysActive = False
        Me.txtDocPlace.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDocPlace, "txtDocPlace")
        Me.txtDocPlace.Name = "txtDocPlace"
        '
        'txtRemark
        '
        Me.txtRemark.AlwaysActive = False
        Me.txtRemark.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'txtZip
        '
        Me.txtZip.AlwaysActive = False
        Me.txtZip.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtZip, "txtZip")
        Me.txtZip.Name = "txtZip"
        '
        'txtState
        '
        Me.txtState.AlwaysActive = False
        Me.txtState.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtState, "txtState")
        Me.txtState.Name = "txtState"
        '
        'txtStreet
        '
        Me.txtStreet.AlwaysActive = False
        Me.txtStreet.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtStreet, "txtStreet")
        Me.txtStreet.Name = "txtStreet"
        '
        'txtCity
        '
        Me.txtCity.AlwaysActive = False
        Me.txtCity.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCity, "txtCity")
        Me.txtCity.Name = "txtCity"
        '
        'txtFirstName
        '
        Me.txtFirstName.AlwaysActive = False
        Me.txtFirstName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFirstName, "txtFirstName")
        Me.txtFirstName.Name = "txtFirstName"
        '
        'lblFranchasieFolioNo
        '
        resources.ApplyResources(Me.lblFranchasieFolioNo, "lblFranchasieFolioNo")
        Me.lblFranchasieFolioNo.Name = "lblFranchasieFolioNo"
        Me.lblFranchasieFolioNo.Values.Text = resources.GetString("lblFranchasieFolioNo.Values.Text")
        '
        'lblEmail
        '
        resources.ApplyResources(Me.lblEmail, "lblEmail")
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Values.Text = resources.GetString("lblEmail.Values.Text")
        '
        'lblLicenceState
        '
        resources.ApplyResources(Me.lblLicenceState, "lblLicenceState")
        Me.lblLicenceState.Name = "lblLicenceState"
        Me.lblLicenceState.Values.Text = resources.GetString("lblLicenceState.Values.Text")
        '
        'lblTo
        '
        resources.ApplyResources(Me.lblTo, "lblTo")
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Values.Text = resources.GetString("lblTo.Values.Text")
        '
        'lblStay
        '
        resources.ApplyResources(Me.lblStay, "lblStay")
        Me.lblStay.Name = "lblStay"
        Me.lblStay.Values.Text = resources.GetString("lblStay.Values.Text")
        '
        'lblFolioNo
        '
        resources.ApplyResources(Me.lblFolioNo, "lblFolioNo")
        Me.lblFolioNo.Name = "lblFolioNo"
        Me.lblFolioNo.Values.Text = resources.GetString("lblFolioNo.Values.Text")
        '
        'lblUnit
        '
        resources.ApplyResources(Me.lblUnit, "lblUnit")
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Values.Text = resources.GetString("lblUnit.Values.Text")
        '
        'lblLicenseNo
        '
        resources.ApplyResources(Me.lblLicenseNo, "lblLicenseNo")
        Me.lblLicenseNo.Name = "lblLicenseNo"
        Me.lblLicenseNo.Values.Text = resources.GetString("lblLicenseNo.Values.Text")
        '
        'lblVehicleModel
        '
        resources.ApplyResources(Me.lblVehicleModel, "lblVehicleModel")
        Me.lblVehicleModel.Name = "lblVehicleModel"
        Me.lblVehicleModel.Values.Text = resources.GetString("lblVehicleModel.Values.Text")
        '
        'lblVehicleYear
        '
        resources.ApplyResources(Me.lblVehicleYear, "lblVehicleYear")
        Me.lblVehicleYear.Name = "lblVehicleYear"
        Me.lblVehicleYear.Values.Text = resources.GetString("lblVehicleYear.Values.Text")
        '
        'lblVehicleType
        '
        resources.ApplyResources(Me.lblVehicleType, "lblVehicleType")
        Me.lblVehicleType.Name = "lblVehicleType"
        Me.lblVehicleType.Values.Text = resources.GetString("lblVehicleType.Values.Text")
        '
        'lblDocExpDate
        '
        resources.ApplyResources(Me.lblDocExpDate, "lblDocExpDate")
        Me.lblDocExpDate.Name = "lblDocExpDate"
        Me.lblDocExpDate.Values.Text = resources.GetString("lblDocExpDate.Values.Text")
        '
        'lblDocPlace
        '
        resources.ApplyResources(Me.lblDocPlace, "lblDocPlace")
        Me.lblDocPlace.Name = "lblDocPlace"
        Me.lblDocPlace.Values.Text = resources.GetString("lblDocPlace.Values.Text")
        '
        'lblDocCountry
        '
        resources.ApplyResources(Me.lblDocCountry, "lblDocCountry")
        Me.lblDocCountry.Name = "lblDocCountry"
        Me.lblDocCountry.Values.Text = resources.GetString("lblDocCountry.Values.Text")
        '
        'lblRemark
        '
        resources.ApplyResources(Me.lblRemark, "lblRemark")
        Me.lblRemark.Name = "lblRemark"
        Me.lblRemark.Values.Text = resources.GetString("lblRemark.Values.Text")
        '
        'lblDOB
        '
        resources.ApplyResources(Me.lblDOB, "lblDOB")
        Me.lblDOB.Name = "lblDOB"
        Me.lblDOB.Values.Text = resources.GetString("lblDOB.Values.Text")
        '
        'DocNoTextBox
        '
        Me.DocNoTextBox.AlwaysActive = False
        Me.DocNoTextBox.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.DocNoTextBox, "txtDocNo")
        Me.DocNoTextBox.Name = "txtDocNo"
        '
        'lblCountry
        '
        resources.ApplyResources(Me.lblCountry, "lblCountry")
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Values.Text = resources.GetString("lblCountry.Values.Text")
        '
        'lblCompany
        '
        resources.ApplyResources(Me.lblCompany, "lblCompany")
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Values.Text = resources.GetString("lblCompany.Values.Text")
        '
        'lblIDType
        '
        resources.ApplyResources(Me.lblIDType, "lblIDType")
        Me.lblIDType.Name = "lblIDType"
        Me.lblIDType.Values.Text = resources.GetString("lblIDType.Values.Text")
        '
        'lblID
        '
        resources.ApplyResources(Me.lblID, "lblID")
        Me.lblID.Name = "lblID"
        Me.lblID.Values.Text = resources.GetString("lblID.Values.Text")
        '
        'lblZip
        '
        resources.ApplyResources(Me.lblZip, "lblZip")
        Me.lblZip.Name = "lblZip"
        Me.lblZip.Values.Text = resources.GetString("lblZip.Values.Text")
        '
        'lblCity
        '
        resources.ApplyResources(Me.lblCity, "lblCity")
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Values.Text = resources.GetString("lblCity.Values.Text")
        '
        'lblStreet
        '
        resources.ApplyResources(Me.lblStreet, "lblStreet")
        Me.lblStreet.Name = "lblStreet"
        Me.lblStreet.Values.Text = resources.GetString("lblStreet.Values.Text")
        '
        'lblState
        '
        resources.ApplyResources(Me.lblState, "lblState")
        Me.lblState.Name = "lblState"
        Me.lblState.Values.Text = resources.GetString("lblState.Values.Text")
        '
        'lblLastName
        '
        resources.ApplyResources(Me.lblLastName, "lblLastName")
        Me.lblLastName.Name = "lblLastName"
        Me.lblLastName.Values.Text = resources.GetString("lblLastName.Values.Text")
        '
        'lblFirstName
        '
        resources.ApplyResources(Me.lblFirstName, "lblFirstName")
        Me.lblFirstName.Name = "lblFirstName"
        Me.lblFirstName.Values.Text = resources.GetString("lblFirstName.Values.Text")
        '
        'gbMiddle
        '
        resources.ApplyResources(Me.gbMiddle, "gbMiddle")
        Me.gbMiddle.HeaderVisiblePrimary = False
        Me.gbMiddle.HeaderVisibleSecondary = False
        Me.gbMiddle.Name = "gbMiddle"
        '
        'gbMiddle.Panel
        '
        Me.gbMiddle.Panel.Controls.Add(Me.tabGrid)
        Me.gbMiddle.ValuesPrimary.Image = Nothing
        Me.gbMiddle.ValuesSecondary.Heading = resources.GetString("gbMiddle.ValuesSecondary.Heading")
        '
        'tabGrid
        '
        Me.tabGrid.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.Dock
        Me.tabGrid.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tabGrid.Button.ContextButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        resources.ApplyResources(Me.tabGrid, "tabGrid")
        Me.tabGrid.Name = "tabGrid"
        Me.tabGrid.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.pgMainPage, Me.pgSharedPage})
        Me.tabGrid.SelectedIndex = 0
        Me.tabGrid.StateCommon.Panel.Color1 = System.Drawing.Color.White
        '
        'pgMainPage
        '
        Me.pgMainPage.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pgMainPage.Controls.Add(Me.hgMainGuest)
        Me.pgMainPage.Flags = 65535
        Me.pgMainPage.LastVisibleSet = True
        Me.pgMainPage.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pgMainPage.Name = "pgMainPage"
        resources.ApplyResources(Me.pgMainPage, "pgMainPage")
        Me.pgMainPage.UniqueName = "pgMainPage"
        '
        'hgMainGuest
        '
        resources.ApplyResources(Me.hgMainGuest, "hgMainGuest")
        Me.hgMainGuest.HeaderVisiblePrimary = False
        Me.hgMainGuest.Name = "hgMainGuest"
        '
        'hgMainGuest.Panel
        '
        Me.hgMainGuest.Panel.Controls.Add(Me.dgMainGuest)
        Me.hgMainGuest.ValuesPrimary.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        '
        'pgSharedPage
        '
        Me.pgSharedPage.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pgSharedPage.Controls.Add(Me.hgSharedGuest)
        Me.pgSharedPage.Flags = 65535
        Me.pgSharedPage.LastVisibleSet = True
        Me.pgSharedPage.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pgSharedPage.Name = "pgSharedPage"
        resources.ApplyResources(Me.pgSharedPage, "pgSharedPage")
        Me.pgSharedPage.UniqueName = "pgSharedPage"
        '
        'hgSharedGuest
        '
        resources.ApplyResources(Me.hgSharedGuest, "hgSharedGuest")
        Me.hgSharedGuest.HeaderVisiblePrimary = False
        Me.hgSharedGuest.Name = "hgSharedGuest"
        '
        'hgSharedGuest.Panel
        '
        Me.hgSharedGuest.Panel.Controls.Add(Me.dgSharedGuest)
        Me.hgSharedGuest.ValuesPrimary.Image = CType(resources.GetObject("resource.Image2"), System.Drawing.Image)
        '
        'dgSharedGuest
        '
        Me.dgSharedGuest.AllowUserToAddRows = False
        Me.dgSharedGuest.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgSharedGuest, "dgSharedGuest")
        Me.dgSharedGuest.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgSharedGuest.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgSharedGuest.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgSharedGuest.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgSharedGuest.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgSharedGuest.Name = "dgSharedGuest"
        Me.dgSharedGuest.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgSharedGuest.StandardTab = True
        Me.dgSharedGuest.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GroupToolStrip
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnGuestHistory)
        Me.gbButtons.Panel.Controls.Add(Me.btnExport)
        Me.gbButtons.Panel.Controls.Add(Me.btnPrint)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'btnGuestHistory
        '
        resources.ApplyResources(Me.btnGuestHistory, "btnGuestHistory")
        Me.btnGuestHistory.Name = "btnGuestHistory"
        Me.btnGuestHistory.Values.Text = resources.GetString("btnGuestHistory.Values.Text")
        '
        'btnExport
        '
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Values.Text = resources.GetString("btnExport.Values.Text")
        '
        'btnPrint
        '
        Me.btnPrint.KryptonContextMenu = Me.kcmPrint
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Values.Text = resources.GetString("btnPrint.Values.Text")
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
        resources.ApplyResources(Me.kcmFolioParent, "kcmFolioParent")
        '
        'kcmFolioHeading
        '
        resources.ApplyResources(Me.kcmFolioHeading, "kcmFolioHeading")
        '
        'kcmFolio1Heading
        '
        resources.ApplyResources(Me.kcmFolio1Heading, "kcmFolio1Heading")
        '
        'kcmFolio2Heading
        '
        resources.ApplyResources(Me.kcmFolio2Heading, "kcmFolio2Heading")
        '
        'kcmSplitFolioParent
        '
        Me.kcmSplitFolioParent.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmSplitFolio})
        Me.kcmSplitFolioParent.Visible = False
        '
        'kcmSplitFolio
        '
        resources.ApplyResources(Me.kcmSplitFolio, "kcmSplitFolio")
        Me.kcmSplitFolio.Visible = False
        '
        'kcmFolioRegistrationFormParent
        '
        Me.kcmFolioRegistrationFormParent.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmFolioRegistrationFormHeading, Me.kcmFolioRegistrationForm})
        resources.ApplyResources(Me.kcmFolioRegistrationFormParent, "kcmFolioRegistrationFormParent")
        '
        'kcmFolioRegistrationFormHeading
        '
        resources.ApplyResources(Me.kcmFolioRegistrationFormHeading, "kcmFolioRegistrationFormHeading")
        '
        'kcmPaymentReportParent
        '
        Me.kcmPaymentReportParent.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmPaymentReportHeading, Me.kcmPaymentReport, Me.kcmPaymentReceiptReportParent})
        resources.ApplyResources(Me.kcmPaymentReportParent, "kcmPaymentReportParent")
        '
        'kcmPaymentReportHeading
        '
        resources.ApplyResources(Me.kcmPaymentReportHeading, "kcmPaymentReportHeading")
        '
        'kcmPaymentReceiptReportParent
        '
        Me.kcmPaymentReceiptReportParent.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmPaymentReceiptReport})
        Me.kcmPaymentReceiptReportParent.Visible = False
        '
        'kcmPaymentReceiptReport
        '
        resources.ApplyResources(Me.kcmPaymentReceiptReport, "kcmPaymentReceiptReport")
        Me.kcmPaymentReceiptReport.Visible = False
        '
        'kcmOtherChargesReportParent
        '
        Me.kcmOtherChargesReportParent.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmOtherChargesReportHeading, Me.kcmOtherChargesReport})
        resources.ApplyResources(Me.kcmOtherChargesReportParent, "kcmOtherChargesReportParent")
        '
        'kcmOtherChargesReportHeading
        '
        resources.ApplyResources(Me.kcmOtherChargesReportHeading, "kcmOtherChargesReportHeading")
        '
        'kcmRentalChargesReportParent
        '
        Me.kcmRentalChargesReportParent.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmRentalChargesReportHeading, Me.kcmRentalChargesReport})
        resources.ApplyResources(Me.kcmRentalChargesReportParent, "kcmRentalChargesReportParent")
        '
        'kcmRentalChargesReportHeading
        '
        resources.ApplyResources(Me.kcmRentalChargesReportHeading, "kcmRentalChargesReportHeading")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'cmsPrint
        '
        resources.ApplyResources(Me.cmsPrint, "cmsPrint")
        Me.cmsPrint.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsFolio, Me.ToolStripSeparator4, Me.tsAmuntPaidReport, Me.tsOtherChargesReport, Me.tsRentalChargesReport, Me.ToolStripSeparator2, Me.tsGuestInfo})
        Me.cmsPrint.Name = "cmsPrint"
        '
        'tsFolio
        '
        Me.tsFolio.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPreviewFolio, Me.tsPreviewFolio1})
        Me.tsFolio.Name = "tsFolio"
        resources.ApplyResources(Me.tsFolio, "tsFolio")
        '
        'tsPreviewFolio
        '
        Me.tsPreviewFolio.Name = "tsPreviewFolio"
        resources.ApplyResources(Me.tsPreviewFolio, "tsPreviewFolio")
        '
        'tsPreviewFolio1
        '
        Me.tsPreviewFolio1.Name = "tsPreviewFolio1"
        resources.ApplyResources(Me.tsPreviewFolio1, "tsPreviewFolio1")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'tsAmuntPaidReport
        '
        Me.tsAmuntPaidReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPreviewAmountPaid, Me.tsPreviewAmountPaidReceipt})
        Me.tsAmuntPaidReport.Name = "tsAmuntPaidReport"
        resources.ApplyResources(Me.tsAmuntPaidReport, "tsAmuntPaidReport")
        '
        'tsPreviewAmountPaid
        '
        Me.tsPreviewAmountPaid.Name = "tsPreviewAmountPaid"
        resources.ApplyResources(Me.tsPreviewAmountPaid, "tsPreviewAmountPaid")
        '
        'tsPreviewAmountPaidReceipt
        '
        Me.tsPreviewAmountPaidReceipt.Name = "tsPreviewAmountPaidReceipt"
        resources.ApplyResources(Me.tsPreviewAmountPaidReceipt, "tsPreviewAmountPaidReceipt")
        '
        'tsOtherChargesReport
        '
        Me.tsOtherChargesReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPrintOtherCharges, Me.tsPreviewOtherCharges})
        Me.tsOtherChargesReport.Name = "tsOtherChargesReport"
        resources.ApplyResources(Me.tsOtherChargesReport, "tsOtherChargesReport")
        '
        'tsPrintOtherCharges
        '
        Me.tsPrintOtherCharges.Name = "tsPrintOtherCharges"
        resources.ApplyResources(Me.tsPrintOtherCharges, "tsPrintOtherCharges")
        '
        'tsPreviewOtherCharges
        '
        Me.tsPreviewOtherCharges.Name = "tsPreviewOtherCharges"
        resources.ApplyResources(Me.tsPreviewOtherCharges, "tsPreviewOtherCharges")
        '
        'tsRentalChargesReport
        '
        Me.tsRentalChargesReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPreviewRentalCharges})
        Me.tsRentalChargesReport.Name = "tsRentalChargesReport"
        resources.ApplyResources(Me.tsRentalChargesReport, "tsRentalChargesReport")
        '
        'tsPreviewRentalCharges
        '
        Me.tsPreviewRentalCharges.Name = "tsPreviewRentalCharges"
        resources.ApplyResources(Me.tsPreviewRentalCharges, "tsPreviewRentalCharges")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tsGuestInfo
        '
        Me.tsGuestInfo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPrintGuestInfo, Me.tsPreviewGuestInfo})
        resources.ApplyResources(Me.tsGuestInfo, "tsGuestInfo")
        Me.tsGuestInfo.Name = "tsGuestInfo"
        '
        'tsPrintGuestInfo
        '
        resources.ApplyResources(Me.tsPrintGuestInfo, "tsPrintGuestInfo")
        Me.tsPrintGuestInfo.Name = "tsPrintGuestInfo"
        '
        'tsPreviewGuestInfo
        '
        resources.ApplyResources(Me.tsPreviewGuestInfo, "tsPreviewGuestInfo")
        Me.tsPreviewGuestInfo.Name = "tsPreviewGuestInfo"
        '
        'KryptonContextMenuItem1
        '
        Me.KryptonContextMenuItem1.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmBusinessSourceFolioHeading, Me.kcmBusinessSourceFolio, Me.kcmBusinessSourceFolio1Heading, Me.kcmBusinessSourceFolio1, Me.kcmBusinessSourceFolio2Heading, Me.kcmBusinessSourceFolio2})
        Me.KryptonContextMenuItem1.Tag = "KryptonContextMenuItem1.Tag"
        resources.ApplyResources(Me.KryptonContextMenuItem1, "KryptonContextMenuItem1")
        '
        'kcmBusinessSourceFolio
        '
        Me.kcmBusinessSourceFolio.ImageIndexEnd = 0
        Me.kcmBusinessSourceFolio.ImageIndexStart = 2
        Me.kcmBusinessSourceFolio.LineItems = 3
        Me.kcmBusinessSourceFolio.Tag = "kcmBusinessSourceFolio.Tag"
        '
        'KryptonContextMenuHeading1
        '
        resources.ApplyResources(Me.KryptonContextMenuHeading1, "KryptonContextMenuHeading1")
        '
        'kcmBusinessSourceFolioHeading
        '
        resources.ApplyResources(Me.kcmBusinessSourceFolioHeading, "kcmBusinessSourceFolioHeading")
        Me.kcmBusinessSourceFolioHeading.Tag = "kcmBusinessSourceFolioHeading.Tag"
        '
        'kcmBusinessSourceFolio1
        '
        Me.kcmBusinessSourceFolio1.ImageIndexEnd = 0
        Me.kcmBusinessSourceFolio1.ImageIndexStart = 2
        Me.kcmBusinessSourceFolio1.LineItems = 3
        Me.kcmBusinessSourceFolio1.Tag = "kcmBusinessSourceFolio1.Tag"
        '
        'kcmBusinessSourceFolio1Heading
        '
        resources.ApplyResources(Me.kcmBusinessSourceFolio1Heading, "kcmBusinessSourceFolio1Heading")
        Me.kcmBusinessSourceFolio1Heading.Tag = "kcmBusinessSourceFolio1Heading.Tag"
        '
        'kcmBusinessSourceFolio2
        '
        Me.kcmBusinessSourceFolio2.ImageIndexEnd = 0
        Me.kcmBusinessSourceFolio2.ImageIndexStart = 2
        Me.kcmBusinessSourceFolio2.LineItems = 3
        Me.kcmBusinessSourceFolio2.Tag = "kcmBusinessSourceFolio2.Tag"
        '
        'kcmBusinessSourceFolio2Heading
        '
        resources.ApplyResources(Me.kcmBusinessSourceFolio2Heading, "kcmBusinessSourceFolio2Heading")
        Me.kcmBusinessSourceFolio2Heading.Tag = "kcmBusinessSourceFolio2Heading.Tag"
        '
        'GuestFolioForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbMiddle)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fl"
        Me.ShowInTaskbar = False
        CType(Me.dgMainGuest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(False)
        Me.gbTop.Panel.PerformLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.ResumeLayout(False)
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboVehicleMake, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDocCOuntry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboVehicleModel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboIDType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.Panel.ResumeLayout(False)
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.ResumeLayout(False)
        CType(Me.tabGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabGrid.ResumeLayout(False)
        CType(Me.pgMainPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgMainPage.ResumeLayout(False)
        CType(Me.hgMainGuest.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMainGuest.Panel.ResumeLayout(False)
        CType(Me.hgMainGuest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMainGuest.ResumeLayout(False)
        CType(Me.pgSharedPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgSharedPage.ResumeLayout(False)
        CType(Me.hgSharedGuest.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSharedGuest.Panel.ResumeLayout(False)
        CType(Me.hgSharedGuest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSharedGuest.ResumeLayout(False)
        CType(Me.dgSharedGuest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        Me.cmsPrint.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
