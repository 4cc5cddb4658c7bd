Partial Class FolioForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTE: the following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FolioForm))
        Me.KryptonGroup1 = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.cmsFolio = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuFolio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintFolio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPreviewFolio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFolio1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintFolio1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPreviewFolio1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFolio2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.muPrintFolio2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPreviewFolio2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgGuestInformation = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.txtModelAndYear = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtIDCountry = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtCompany = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtIDNo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtLicense = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtVehicleMake = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtIDState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtIDType = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblCompany = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblIdNumber = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtCountry = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtZipCode = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtStreet = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblAddress = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblGuestName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblIdCountry = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblModelAndYear = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboGuestName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblLicense = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblVehicleMake = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblIDState = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblIdType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.tbMain = New ComponentFactory.Krypton.Navigator.KryptonNavigator()
        Me.tbpRental = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.chkAllRental = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.dgRentalCharges = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.gbSubTotalRental = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lblTotalRent = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblTotalRentalTax = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblTotalRental = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.tbpOtherCharges = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.chkAllOther = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.dgOtherCharges = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.gbSubTotalOtherCharges = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lblTotalChargeAmount = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblTotalOther = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.tbpAmountPaid = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.chkAllAmount = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.dgAmountPaid = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.gbSubTotalAmountPaid = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lblTotalAmountPaid = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblTotalAmount = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.hgStayInformation = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.txtDateOut = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtDateIn = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtNoOfGuest = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtUnitName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtFolioNumber = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblDateOut = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbldateIn = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblNoOfGuest = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblUnitName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblFolio = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtDiscount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtBalanceAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblBalance = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblDiscount = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.ghBalanceAndDiscount = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lblOtherChargeTax = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        CType(Me.KryptonGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonGroup1.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonGroup1.Panel.SuspendLayout()
        Me.KryptonGroup1.SuspendLayout()
        Me.cmsFolio.SuspendLayout()
        CType(Me.hgGuestInformation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGuestInformation.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGuestInformation.Panel.SuspendLayout()
        Me.hgGuestInformation.SuspendLayout()
        CType(Me.cboGuestName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbMain.SuspendLayout()
        CType(Me.tbpRental, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpRental.SuspendLayout()
        CType(Me.dgRentalCharges, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbSubTotalRental, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbSubTotalRental.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSubTotalRental.Panel.SuspendLayout()
        Me.gbSubTotalRental.SuspendLayout()
        CType(Me.tbpOtherCharges, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpOtherCharges.SuspendLayout()
        CType(Me.dgOtherCharges, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbSubTotalOtherCharges, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbSubTotalOtherCharges.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSubTotalOtherCharges.Panel.SuspendLayout()
        Me.gbSubTotalOtherCharges.SuspendLayout()
        CType(Me.tbpAmountPaid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpAmountPaid.SuspendLayout()
        CType(Me.dgAmountPaid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbSubTotalAmountPaid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbSubTotalAmountPaid.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSubTotalAmountPaid.Panel.SuspendLayout()
        Me.gbSubTotalAmountPaid.SuspendLayout()
        CType(Me.hgStayInformation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgStayInformation.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgStayInformation.Panel.SuspendLayout()
        Me.hgStayInformation.SuspendLayout()
        CType(Me.ghBalanceAndDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ghBalanceAndDiscount.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ghBalanceAndDiscount.Panel.SuspendLayout()
        Me.ghBalanceAndDiscount.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'KryptonGroup1
        '
        resources.ApplyResources(Me.KryptonGroup1, "KryptonGroup1")
        Me.KryptonGroup1.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.KryptonGroup1.Name = "KryptonGroup1"
        Me.KryptonGroup1.Panel.Controls.Add(Me.btnDelete)
        Me.KryptonGroup1.Panel.Controls.Add(Me.btnSave)
        Me.KryptonGroup1.Panel.Controls.Add(Me.btnPrint)
        Me.KryptonGroup1.Panel.Controls.Add(Me.btnClose)
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Values.Text = resources.GetString("btnDelete.Values.Text")
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
        '
        'btnPrint
        '
        Me.btnPrint.ContextMenuStrip = Me.cmsFolio
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Values.Text = resources.GetString("btnPrint.Values.Text")
        '
        'cmsFolio
        '
        resources.ApplyResources(Me.cmsFolio, "cmsFolio")
        Me.cmsFolio.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFolio, Me.mnuFolio1, Me.mnuFolio2})
        Me.cmsFolio.Name = "cmsFolio"
        '
        'mnuFolio
        '
        Me.mnuFolio.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPrintFolio, Me.mnuPreviewFolio})
        Me.mnuFolio.Name = "mnuFolio"
        resources.ApplyResources(Me.mnuFolio, "mnuFolio")
        '
        'mnuPrintFolio
        '
        Me.mnuPrintFolio.Name = "mnuPrintFolio"
        resources.ApplyResources(Me.mnuPrintFolio, "mnuPrintFolio")
        '
        'mnuPreviewFolio
        '
        Me.mnuPreviewFolio.Name = "mnuPreviewFolio"
        resources.ApplyResources(Me.mnuPreviewFolio, "mnuPreviewFolio")
        '
        'mnuFolio1
        '
        Me.mnuFolio1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPrintFolio1, Me.mnuPreviewFolio1})
        Me.mnuFolio1.Name = "mnuFolio1"
        resources.ApplyResources(Me.mnuFolio1, "mnuFolio1")
        '
        'mnuPrintFolio1
        '
        Me.mnuPrintFolio1.Name = "mnuPrintFolio1"
        resources.ApplyResources(Me.mnuPrintFolio1, "mnuPrintFolio1")
        '
        'mnuPreviewFolio1
        '
        Me.mnuPreviewFolio1.Name = "mnuPreviewFolio1"
        resources.ApplyResources(Me.mnuPreviewFolio1, "mnuPreviewFolio1")
        '
        'mnuFolio2
        '
        Me.mnuFolio2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.muPrintFolio2, Me.mnuPreviewFolio2})
        Me.mnuFolio2.Name = "mnuFolio2"
        resources.ApplyResources(Me.mnuFolio2, "mnuFolio2")
        '
        'muPrintFolio2
        '
        Me.muPrintFolio2.Name = "muPrintFolio2"
        resources.ApplyResources(Me.muPrintFolio2, "muPrintFolio2")
        '
        'mnuPreviewFolio2
        '
        Me.mnuPreviewFolio2.Name = "mnuPreviewFolio2"
        resources.ApplyResources(Me.mnuPreviewFolio2, "mnuPreviewFolio2")
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'hgGuestInformation
        '
        resources.ApplyResources(Me.hgGuestInformation, "hgGuestInformation")
        Me.hgGuestInformation.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgGuestInformation.HeaderVisibleSecondary = False
        Me.hgGuestInformation.Name = "hgGuestInformation"
        '
        'hgGuestInformation.Panel
        '
        Me.hgGuestInformation.Panel.Controls.Add(Me.txtModelAndYear)
        Me.hgGuestInformation.Panel.Controls.Add(Me.txtIDCountry)
        Me.hgGuestInformation.Panel.Controls.Add(Me.txtCompany)
        Me.hgGuestInformation.Panel.Controls.Add(Me.txtIDNo)
        Me.hgGuestInformation.Panel.Controls.Add(Me.txtLicense)
        Me.hgGuestInformation.Panel.Controls.Add(Me.txtVehicleMake)
        Me.hgGuestInformation.Panel.Controls.Add(Me.txtIDState)
        Me.hgGuestInformation.Panel.Controls.Add(Me.txtIDType)
        Me.hgGuestInformation.Panel.Controls.Add(Me.lblCompany)
        Me.hgGuestInformation.Panel.Controls.Add(Me.lblIdNumber)
        Me.hgGuestInformation.Panel.Controls.Add(Me.txtCountry)
        Me.hgGuestInformation.Panel.Controls.Add(Me.txtZipCode)
        Me.hgGuestInformation.Panel.Controls.Add(Me.txtCity)
        Me.hgGuestInformation.Panel.Controls.Add(Me.txtStreet)
        Me.hgGuestInformation.Panel.Controls.Add(Me.txtState)
        Me.hgGuestInformation.Panel.Controls.Add(Me.lblAddress)
        Me.hgGuestInformation.Panel.Controls.Add(Me.lblGuestName)
        Me.hgGuestInformation.Panel.Controls.Add(Me.lblIdCountry)
        Me.hgGuestInformation.Panel.Controls.Add(Me.lblModelAndYear)
        Me.hgGuestInformation.Panel.Controls.Add(Me.cboGuestName)
        Me.hgGuestInformation.Panel.Controls.Add(Me.lblLicense)
        Me.hgGuestInformation.Panel.Controls.Add(Me.lblVehicleMake)
        Me.hgGuestInformation.Panel.Controls.Add(Me.lblIDState)
        Me.hgGuestInformation.Panel.Controls.Add(Me.lblIdType)
        Me.hgGuestInformation.StateCommon.Border.DrawBorders = CType(5, ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgGuestInformation.StateCommon.HeaderPrimary.Border.DrawBorders = CType(7, ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgGuestInformation.ValuesPrimary.Heading = resources.GetString("hgGuestInformation.ValuesPrimary.Heading")
        Me.hgGuestInformation.ValuesPrimary.Image = Nothing
        '
        'txtModelAndYear
        '
        Me.txtModelAndYear.AlwaysActive = False
        Me.txtModelAndYear.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtModelAndYear, "txtModelAndYear")
        Me.txtModelAndYear.Name = "txtModelAndYear"
        '
        'txtIDCountry
        '
        Me.txtIDCountry.AlwaysActive = False
        Me.txtIDCountry.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtIDCountry, "txtIDCountry")
        Me.txtIDCountry.Name = "txtIDCountry"
        '
        'txtCompany
        '
        Me.txtCompany.AlwaysActive = False
        Me.txtCompany.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCompany, "txtCompany")
        Me.txtCompany.Name = "txtCompany"
        '
        'txtIDNo
        '
        Me.txtIDNo.AlwaysActive = False
        Me.txtIDNo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtIDNo, "txtIDNo")
        Me.txtIDNo.Name = "txtIDNo"
        '
        'txtLicense
        '
        Me.txtLicense.AlwaysActive = False
        Me.txtLicense.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtLicense, "txtLicense")
        Me.txtLicense.Name = "txtLicense"
        '
        'txtVehicleMake
        '
        Me.txtVehicleMake.AlwaysActive = False
        Me.txtVehicleMake.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtVehicleMake, "txtVehicleMake")
        Me.txtVehicleMake.Name = "txtVehicleMake"
        '
        'txtIDState
        '
        Me.txtIDState.AlwaysActive = False
        Me.txtIDState.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtIDState, "txtIDState")
        Me.txtIDState.Name = "txtIDState"
        '
        'txtIDType
        '
        Me.txtIDType.AlwaysActive = False
        Me.txtIDType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtIDType, "txtIDType")
        Me.txtIDType.Name = "txtIDType"
        '
        'lblCompany
        '
        resources.ApplyResources(Me.lblCompany, "lblCompany")
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Values.Text = resources.GetString("lblCompany.Values.Text")
        '
        'lblIdNumber
        '
        resources.ApplyResources(Me.lblIdNumber, "lblIdNumber")
        Me.lblIdNumber.Name = "lblIdNumber"
        Me.lblIdNumber.Values.Text = resources.GetString("lblIdNumber.Values.Text")
        '
        'txtCountry
        '
        Me.txtCountry.AlwaysActive = False
        Me.txtCountry.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCountry, "txtCountry")
        Me.txtCountry.Name = "txtCountry"
        '
        'txtZipCode
        '
        Me.txtZipCode.AlwaysActive = False
        Me.txtZipCode.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtZipCode, "txtZipCode")
        Me.txtZipCode.Name = "txtZipCode"
        '
        'txtCity
        '
        Me.txtCity.AlwaysActive = False
        Me.txtCity.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCity, "txtCity")
        Me.txtCity.Name = "txtCity"
        '
        'txtStreet
        '
        Me.txtStreet.AlwaysActive = False
        Me.txtStreet.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtStreet, "txtStreet")
        Me.txtStreet.Name = "txtStreet"
        '
        'txtState
        '
        Me.txtState.AlwaysActive = False
        Me.txtState.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtState, "txtState")
        Me.txtState.Name = "txtState"
        '
        'lblAddress
        '
        resources.ApplyResources(Me.lblAddress, "lblAddress")
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Values.Text = resources.GetString("lblAddress.Values.Text")
        '
        'lblGuestName
        '
        resources.ApplyResources(Me.lblGuestName, "lblGuestName")
        Me.lblGuestName.Name = "lblGuestName"
        Me.lblGuestName.Values.Text = resources.GetString("lblGuestName.Values.Text")
        '
        'lblIdCountry
        '
        resources.ApplyResources(Me.lblIdCountry, "lblIdCountry")
        Me.lblIdCountry.Name = "lblIdCountry"
        Me.lblIdCountry.Values.Text = resources.GetString("lblIdCountry.Values.Text")
        '
        'lblModelAndYear
        '
        resources.ApplyResources(Me.lblModelAndYear, "lblModelAndYear")
        Me.lblModelAndYear.Name = "lblModelAndYear"
        Me.lblModelAndYear.Values.Text = resources.GetString("lblModelAndYear.Values.Text")
        '
        'cboGuestName
        '
        Me.cboGuestName.AlwaysActive = False
        Me.cboGuestName.DropDownWidth = 364
        Me.cboGuestName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboGuestName, "cboGuestName")
        Me.cboGuestName.Name = "cboGuestName"
        '
        'lblLicense
        '
        resources.ApplyResources(Me.lblLicense, "lblLicense")
        Me.lblLicense.Name = "lblLicense"
        Me.lblLicense.Values.Text = resources.GetString("lblLicense.Values.Text")
        '
        'lblVehicleMake
        '
        resources.ApplyResources(Me.lblVehicleMake, "lblVehicleMake")
        Me.lblVehicleMake.Name = "lblVehicleMake"
        Me.lblVehicleMake.Values.Text = resources.GetString("lblVehicleMake.Values.Text")
        '
        'lblIDState
        '
        resources.ApplyResources(Me.lblIDState, "lblIDState")
        Me.lblIDState.Name = "lblIDState"
        Me.lblIDState.Values.Text = resources.GetString("lblIDState.Values.Text")
        '
        'lblIdType
        '
        resources.ApplyResources(Me.lblIdType, "lblIdType")
        Me.lblIdType.Name = "lblIdType"
        Me.lblIdType.Values.Text = resources.GetString("lblIdType.Values.Text")
        '
        'tbMain
        '
        Me.tbMain.AllowTabFocus = False
        Me.tbMain.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.StandardProfile
        Me.tbMain.Button.CloseButtonDisplay = CType(0, ComponentFactory.Krypton.Navigator.ButtonDisplay)
        Me.tbMain.Button.CloseButtonShortcut = CType(resources.GetObject("tbMain.Button.CloseButtonShortcut"), System.Windows.Forms.Keys)
        Me.tbMain.Button.ContextButtonDisplay = CType(0, ComponentFactory.Krypton.Navigator.ButtonDisplay)
        Me.tbMain.Button.ContextButtonShortcut = CType(resources.GetObject("tbMain.Button.ContextButtonShortcut"), System.Windows.Forms.Keys)
        resources.ApplyResources(Me.tbMain, "tbMain")
        Me.tbMain.Name = "tbMain"
        Me.tbMain.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tbpRental, Me.tbpOtherCharges, Me.tbpAmountPaid})
        Me.tbMain.SelectedIndex = 0
        Me.tbMain.StateSelected.Tab.Content.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'tbpRental
        '
        Me.tbpRental.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpRental.Controls.Add(Me.chkAllRental)
        Me.tbpRental.Controls.Add(Me.dgRentalCharges)
        Me.tbpRental.Controls.Add(Me.gbSubTotalRental)
        Me.tbpRental.Flags = 65534
        Me.tbpRental.LastVisibleSet = True
        Me.tbpRental.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpRental.Name = "tbpRental"
        resources.ApplyResources(Me.tbpRental, "tbpRental")
        Me.tbpRental.UniqueName = "b54171bb74764481927871254da491fe"
        '
        'chkAllRental
        '
        resources.ApplyResources(Me.chkAllRental, "chkAllRental")
        Me.chkAllRental.Name = "chkAllRental"
        Me.chkAllRental.Values.Text = resources.GetString("chkAllRental.Values.Text")
        '
        'dgRentalCharges
        '
        Me.dgRentalCharges.AllowUserToAddRows = False
        Me.dgRentalCharges.AllowUserToDeleteRows = False
        Me.dgRentalCharges.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgRentalCharges, "dgRentalCharges")
        Me.dgRentalCharges.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgRentalCharges.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgRentalCharges.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgRentalCharges.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgRentalCharges.MultiSelect = False
        Me.dgRentalCharges.Name = "dgRentalCharges"
        Me.dgRentalCharges.RowHeadersVisible = False
        Me.dgRentalCharges.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgRentalCharges.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgRentalCharges.StateCommon.BackStyle = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        '
        'gbSubTotalRental
        '
        resources.ApplyResources(Me.gbSubTotalRental, "gbSubTotalRental")
        Me.gbSubTotalRental.Name = "gbSubTotalRental"
        Me.gbSubTotalRental.Panel.Controls.Add(Me.lblTotalRent)
        Me.gbSubTotalRental.Panel.Controls.Add(Me.lblTotalRentalTax)
        Me.gbSubTotalRental.Panel.Controls.Add(Me.lblTotalRental)
        Me.gbSubTotalRental.StateCommon.Border.DrawBorders = CType(1, ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        '
        'lblTotalRent
        '
        resources.ApplyResources(Me.lblTotalRent, "lblTotalRent")
        Me.lblTotalRent.Name = "lblTotalRent"
        Me.lblTotalRent.StateCommon.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalRent.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblTotalRent.Values.Text = resources.GetString("lblTotalRent.Values.Text")
        '
        'lblTotalRentalTax
        '
        resources.ApplyResources(Me.lblTotalRentalTax, "lblTotalRentalTax")
        Me.lblTotalRentalTax.Name = "lblTotalRentalTax"
        Me.lblTotalRentalTax.StateCommon.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalRentalTax.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblTotalRentalTax.Values.Text = resources.GetString("lblTotalRentalTax.Values.Text")
        '
        'lblTotalRental
        '
        resources.ApplyResources(Me.lblTotalRental, "lblTotalRental")
        Me.lblTotalRental.Name = "lblTotalRental"
        Me.lblTotalRental.Values.Text = resources.GetString("lblTotalRental.Values.Text")
        '
        'tbpOtherCharges
        '
        Me.tbpOtherCharges.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpOtherCharges.Controls.Add(Me.chkAllOther)
        Me.tbpOtherCharges.Controls.Add(Me.dgOtherCharges)
        Me.tbpOtherCharges.Controls.Add(Me.gbSubTotalOtherCharges)
        Me.tbpOtherCharges.Flags = 65534
        Me.tbpOtherCharges.LastVisibleSet = True
        Me.tbpOtherCharges.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpOtherCharges.Name = "tbpOtherCharges"
        resources.ApplyResources(Me.tbpOtherCharges, "tbpOtherCharges")
        Me.tbpOtherCharges.UniqueName = "e6fec4659937418bb59b1823eb1c6b4c"
        '
        'chkAllOther
        '
        resources.ApplyResources(Me.chkAllOther, "chkAllOther")
        Me.chkAllOther.Name = "chkAllOther"
        Me.chkAllOther.Values.Text = resources.GetString("chkAllOther.Values.Text")
        '
        'dgOtherCharges
        '
        Me.dgOtherCharges.AllowUserToAddRows = False
        Me.dgOtherCharges.AllowUserToDeleteRows = False
        Me.dgOtherCharges.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgOtherCharges, "dgOtherCharges")
        Me.dgOtherCharges.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgOtherCharges.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgOtherCharges.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOtherCharges.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOtherCharges.MultiSelect = False
        Me.dgOtherCharges.Name = "dgOtherCharges"
        Me.dgOtherCharges.RowHeadersVisible = False
        Me.dgOtherCharges.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgOtherCharges.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgOtherCharges.StateCommon.BackStyle = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        '
        'gbSubTotalOtherCharges
        '
        resources.ApplyResources(Me.gbSubTotalOtherCharges, "gbSubTotalOtherCharges")
        Me.gbSubTotalOtherCharges.Name = "gbSubTotalOtherCharges"
        Me.gbSubTotalOtherCharges.Panel.Controls.Add(Me.lblOtherChargeTax)
        Me.gbSubTotalOtherCharges.Panel.Controls.Add(Me.lblTotalChargeAmount)
        Me.gbSubTotalOtherCharges.Panel.Controls.Add(Me.lblTotalOther)
        Me.gbSubTotalOtherCharges.StateCommon.Border.DrawBorders = CType(1, ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        '
        'lblTotalChargeAmount
        '
        resources.ApplyResources(Me.lblTotalChargeAmount, "lblTotalChargeAmount")
        Me.lblTotalChargeAmount.Name = "lblTotalChargeAmount"
        Me.lblTotalChargeAmount.StateCommon.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalChargeAmount.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblTotalChargeAmount.Values.Text = resources.GetString("lblTotalChargeAmount.Values.Text")
        '
        'lblTotalOther
        '
        resources.ApplyResources(Me.lblTotalOther, "lblTotalOther")
        Me.lblTotalOther.Name = "lblTotalOther"
        Me.lblTotalOther.Values.Text = resources.GetString("lblTotalOther.Values.Text")
        '
        'tbpAmountPaid
        '
        Me.tbpAmountPaid.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpAmountPaid.Controls.Add(Me.chkAllAmount)
        Me.tbpAmountPaid.Controls.Add(Me.dgAmountPaid)
        Me.tbpAmountPaid.Controls.Add(Me.gbSubTotalAmountPaid)
        Me.tbpAmountPaid.Flags = 65534
        Me.tbpAmountPaid.LastVisibleSet = True
        Me.tbpAmountPaid.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpAmountPaid.Name = "tbpAmountPaid"
        resources.ApplyResources(Me.tbpAmountPaid, "tbpAmountPaid")
        Me.tbpAmountPaid.UniqueName = "c61031a8769d45c4a82c20fb279590c0"
        '
        'chkAllAmount
        '
        resources.ApplyResources(Me.chkAllAmount, "chkAllAmount")
        Me.chkAllAmount.Name = "chkAllAmount"
        Me.chkAllAmount.Values.Text = resources.GetString("chkAllAmount.Values.Text")
        '
        'dgAmountPaid
        '
        Me.dgAmountPaid.AllowUserToAddRows = False
        Me.dgAmountPaid.AllowUserToDeleteRows = False
        Me.dgAmountPaid.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgAmountPaid, "dgAmountPaid")
        Me.dgAmountPaid.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgAmountPaid.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgAmountPaid.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgAmountPaid.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgAmountPaid.MultiSelect = False
        Me.dgAmountPaid.Name = "dgAmountPaid"
        Me.dgAmountPaid.RowHeadersVisible = False
        Me.dgAmountPaid.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgAmountPaid.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgAmountPaid.StateCommon.BackStyle = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        '
        'gbSubTotalAmountPaid
        '
        resources.ApplyResources(Me.gbSubTotalAmountPaid, "gbSubTotalAmountPaid")
        Me.gbSubTotalAmountPaid.Name = "gbSubTotalAmountPaid"
        Me.gbSubTotalAmountPaid.Panel.Controls.Add(Me.lblTotalAmountPaid)
        Me.gbSubTotalAmountPaid.Panel.Controls.Add(Me.lblTotalAmount)
        Me.gbSubTotalAmountPaid.StateCommon.Border.DrawBorders = CType(1, ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        '
        'lblTotalAmountPaid
        '
        resources.ApplyResources(Me.lblTotalAmountPaid, "lblTotalAmountPaid")
        Me.lblTotalAmountPaid.Name = "lblTotalAmountPaid"
        Me.lblTotalAmountPaid.StateCommon.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalAmountPaid.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblTotalAmountPaid.Values.Text = resources.GetString("lblTotalAmountPaid.Values.Text")
        '
        'lblTotalAmount
        '
        resources.ApplyResources(Me.lblTotalAmount, "lblTotalAmount")
        Me.lblTotalAmount.Name = "lblTotalAmount"
        Me.lblTotalAmount.Values.Text = resources.GetString("lblTotalAmount.Values.Text")
        '
        'hgStayInformation
        '
        resources.ApplyResources(Me.hgStayInformation, "hgStayInformation")
        Me.hgStayInformation.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgStayInformation.HeaderVisibleSecondary = False
        Me.hgStayInformation.Name = "hgStayInformation"
        '
        'hgStayInformation.Panel
        '
        Me.hgStayInformation.Panel.Controls.Add(Me.txtDateOut)
        Me.hgStayInformation.Panel.Controls.Add(Me.txtDateIn)
        Me.hgStayInformation.Panel.Controls.Add(Me.txtNoOfGuest)
        Me.hgStayInformation.Panel.Controls.Add(Me.txtUnitName)
        Me.hgStayInformation.Panel.Controls.Add(Me.txtFolioNumber)
        Me.hgStayInformation.Panel.Controls.Add(Me.lblDateOut)
        Me.hgStayInformation.Panel.Controls.Add(Me.lbldateIn)
        Me.hgStayInformation.Panel.Controls.Add(Me.lblNoOfGuest)
        Me.hgStayInformation.Panel.Controls.Add(Me.lblUnitName)
        Me.hgStayInformation.Panel.Controls.Add(Me.lblFolio)
        Me.hgStayInformation.StateCommon.Border.DrawBorders = CType(13, ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgStayInformation.ValuesPrimary.Heading = resources.GetString("hgStayInformation.ValuesPrimary.Heading")
        Me.hgStayInformation.ValuesPrimary.Image = Nothing
        '
        'txtDateOut
        '
        Me.txtDateOut.AlwaysActive = False
        Me.txtDateOut.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDateOut, "txtDateOut")
        Me.txtDateOut.Name = "txtDateOut"
        '
        'txtDateIn
        '
        Me.txtDateIn.AlwaysActive = False
        Me.txtDateIn.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDateIn, "txtDateIn")
        Me.txtDateIn.Name = "txtDateIn"
        '
        'txtNoOfGuest
        '
        Me.txtNoOfGuest.AlwaysActive = False
        Me.txtNoOfGuest.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtNoOfGuest, "txtNoOfGuest")
        Me.txtNoOfGuest.Name = "txtNoOfGuest"
        '
        'txtUnitName
        '
        Me.txtUnitName.AlwaysActive = False
        Me.txtUnitName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtUnitName, "txtUnitName")
        Me.txtUnitName.Name = "txtUnitName"
        '
        'txtFolioNumber
        '
        Me.txtFolioNumber.AlwaysActive = False
        Me.txtFolioNumber.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFolioNumber, "txtFolioNumber")
        Me.txtFolioNumber.Name = "txtFolioNumber"
        '
        'lblDateOut
        '
        resources.ApplyResources(Me.lblDateOut, "lblDateOut")
        Me.lblDateOut.Name = "lblDateOut"
        Me.lblDateOut.Values.Text = resources.GetString("lblDateOut.Values.Text")
        '
        'lbldateIn
        '
        resources.ApplyResources(Me.lbldateIn, "lbldateIn")
        Me.lbldateIn.Name = "lbldateIn"
        Me.lbldateIn.Values.Text = resources.GetString("lbldateIn.Values.Text")
        '
        'lblNoOfGuest
        '
        resources.ApplyResources(Me.lblNoOfGuest, "lblNoOfGuest")
        Me.lblNoOfGuest.Name = "lblNoOfGuest"
        Me.lblNoOfGuest.Values.Text = resources.GetString("lblNoOfGuest.Values.Text")
        '
        'lblUnitName
        '
        resources.ApplyResources(Me.lblUnitName, "lblUnitName")
        Me.lblUnitName.Name = "lblUnitName"
        Me.lblUnitName.Values.Text = resources.GetString("lblUnitName.Values.Text")
        '
        'lblFolio
        '
        resources.ApplyResources(Me.lblFolio, "lblFolio")
        Me.lblFolio.Name = "lblFolio"
        Me.lblFolio.Values.Text = resources.GetString("lblFolio.Values.Text")
        '
        'txtDiscount
        '
        Me.txtDiscount.AlwaysActive = False
        Me.txtDiscount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDiscount, "txtDiscount")
        Me.txtDiscount.Name = "txtDiscount"
        '
        'txtBalanceAmount
        '
        Me.txtBalanceAmount.AlwaysActive = False
        Me.txtBalanceAmount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtBalanceAmount, "txtBalanceAmount")
        Me.txtBalanceAmount.Name = "txtBalanceAmount"
        Me.txtBalanceAmount.ReadOnly = True
        '
        'lblBalance
        '
        resources.ApplyResources(Me.lblBalance, "lblBalance")
        Me.lblBalance.Name = "lblBalance"
        Me.lblBalance.Values.Text = resources.GetString("lblBalance.Values.Text")
        '
        'lblDiscount
        '
        resources.ApplyResources(Me.lblDiscount, "lblDiscount")
        Me.lblDiscount.Name = "lblDiscount"
        Me.lblDiscount.Values.Text = resources.GetString("lblDiscount.Values.Text")
        '
        'ghBalanceAndDiscount
        '
        resources.ApplyResources(Me.ghBalanceAndDiscount, "ghBalanceAndDiscount")
        Me.ghBalanceAndDiscount.Name = "ghBalanceAndDiscount"
        Me.ghBalanceAndDiscount.Panel.Controls.Add(Me.txtDiscount)
        Me.ghBalanceAndDiscount.Panel.Controls.Add(Me.txtBalanceAmount)
        Me.ghBalanceAndDiscount.Panel.Controls.Add(Me.lblBalance)
        Me.ghBalanceAndDiscount.Panel.Controls.Add(Me.lblDiscount)
        Me.ghBalanceAndDiscount.StateCommon.Border.DrawBorders = CType(14, ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        Me.gbMain.Panel.Controls.Add(Me.tbMain)
        Me.gbMain.StateCommon.Border.DrawBorders = CType(13, ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        '
        'lblOtherChargeTax
        '
        resources.ApplyResources(Me.lblOtherChargeTax, "lblOtherChargeTax")
        Me.lblOtherChargeTax.Name = "lblOtherChargeTax"
        Me.lblOtherChargeTax.StateCommon.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOtherChargeTax.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblOtherChargeTax.Values.Text = resources.GetString("lblOtherChargeTax.Values.Text")
        '
        'FolioForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgStayInformation)
        Me.Controls.Add(Me.hgGuestInformation)
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.ghBalanceAndDiscount)
        Me.Controls.Add(Me.KryptonGroup1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFolioDetail"
        Me.ShowInTaskbar = False
        CType(Me.KryptonGroup1.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonGroup1.Panel.ResumeLayout(False)
        CType(Me.KryptonGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonGroup1.ResumeLayout(False)
        Me.cmsFolio.ResumeLayout(False)
        CType(Me.hgGuestInformation.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestInformation.Panel.ResumeLayout(False)
        Me.hgGuestInformation.Panel.PerformLayout()
        CType(Me.hgGuestInformation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestInformation.ResumeLayout(False)
        CType(Me.cboGuestName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbMain.ResumeLayout(False)
        CType(Me.tbpRental, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpRental.ResumeLayout(False)
        CType(Me.dgRentalCharges, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbSubTotalRental.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSubTotalRental.Panel.ResumeLayout(False)
        Me.gbSubTotalRental.Panel.PerformLayout()
        CType(Me.gbSubTotalRental, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSubTotalRental.ResumeLayout(False)
        CType(Me.tbpOtherCharges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpOtherCharges.ResumeLayout(False)
        CType(Me.dgOtherCharges, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbSubTotalOtherCharges.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSubTotalOtherCharges.Panel.ResumeLayout(False)
        Me.gbSubTotalOtherCharges.Panel.PerformLayout()
        CType(Me.gbSubTotalOtherCharges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSubTotalOtherCharges.ResumeLayout(False)
        CType(Me.tbpAmountPaid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpAmountPaid.ResumeLayout(False)
        CType(Me.dgAmountPaid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbSubTotalAmountPaid.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSubTotalAmountPaid.Panel.ResumeLayout(False)
        Me.gbSubTotalAmountPaid.Panel.PerformLayout()
        CType(Me.gbSubTotalAmountPaid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSubTotalAmountPaid.ResumeLayout(False)
        CType(Me.hgStayInformation.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgStayInformation.Panel.ResumeLayout(False)
        Me.hgStayInformation.Panel.PerformLayout()
        CType(Me.hgStayInformation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgStayInformation.ResumeLayout(False)
        CType(Me.ghBalanceAndDiscount.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ghBalanceAndDiscount.Panel.ResumeLayout(False)
        Me.ghBalanceAndDiscount.Panel.PerformLayout()
        CType(Me.ghBalanceAndDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ghBalanceAndDiscount.ResumeLayout(False)
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
