Partial Public Class GuestCheckInForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm


#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GuestCheckInForm))
        Me.cmsEmail = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsmBusinessEmail = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmHomeEmail = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOtherEmail = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me._components)
        Me.cmsPhoneNo = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsmBusinessPhoneNo1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmBusinessPhoneNo2 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmBusinessFaxNo = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmHomePhoneNo1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmHomePhoneNo2 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmHomeFaxNo = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmMobileNo = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOtherPhoneNo = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOtherFaxNo = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsAddress = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsmBusinessAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmHomeAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOtherAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.hgGuestInstruction = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.picLeft = New System.Windows.Forms.PictureBox
        Me.hgSummary = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.dgSummary = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.hgGuestInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnGuestSearch = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnGuestSwipe = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnGuestScanID = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnGuestScanPassport = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.txtCountry = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtZipCode = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnGetZipData = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkPrimary = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.cboPrimary = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnPhone = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.txtPhoneNumber = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.gbGuestPicture = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.picGuestPicture = New System.Windows.Forms.PictureBox
        Me.txtEmail = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnCompany = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnFullName = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnEmail = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.btnAddress = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.chkPrimaryEmail = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkPrimaryPhoneNo = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtStreet = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblContactInfo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtCompanyName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtFullName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkPrimaryAddress = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtSwipeCard = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.hgButtons = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnBack = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnNext = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.hgStay = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnHourlyRental = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.nduNoOfDays = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
        Me.nduNoOfHours = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
        Me.lblOutDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblNoOfDays = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblInDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.dtpOutDate = New System.Windows.Forms.DateTimePicker
        Me.dtpOutTime = New System.Windows.Forms.DateTimePicker
        Me.dtpInTime = New System.Windows.Forms.DateTimePicker
        Me.dtpInDate = New System.Windows.Forms.DateTimePicker
        Me.hgUnitOperation = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.nduNoofGuest = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
        Me.cboMicroUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnMicroUnitProperties = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.lblUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.chkIsMicroUnitAvailable = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.lblUnitComment = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtUnitComment = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnUnitProperties = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.cboPlanType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtPlanDays = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.cboUnitType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboFloor = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboBuilding = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblPlanType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblUnitType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblFloor = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblBuilding = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lnkNoOfGuest = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.hgDocumentVehicle = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.hgVehicleInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnVehicleAdd = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnVehicleEdit = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnVehicleDelete = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.chkAllVehicle = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgVehicleDetail = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.hgDocumentInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnDocumentAdd = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnDocumentEdit = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnDocumentDelete = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgDocumentType = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.KryptonBorderEdge1 = New ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
        Me.timerSwipeCard = New System.Windows.Forms.Timer(Me._components)
        Me.cmsEmail.SuspendLayout()
        Me.cmsPhoneNo.SuspendLayout()
        Me.cmsAddress.SuspendLayout()
        CType(Me.hgGuestInstruction, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGuestInstruction.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGuestInstruction.Panel.SuspendLayout()
        Me.hgGuestInstruction.SuspendLayout()
        CType(Me.picLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgSummary.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgSummary.Panel.SuspendLayout()
        Me.hgSummary.SuspendLayout()
        CType(Me.dgSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGuestInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGuestInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGuestInfo.Panel.SuspendLayout()
        Me.hgGuestInfo.SuspendLayout()
        CType(Me.cboPrimary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbGuestPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbGuestPicture.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGuestPicture.Panel.SuspendLayout()
        Me.gbGuestPicture.SuspendLayout()
        CType(Me.picGuestPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgButtons.Panel.SuspendLayout()
        Me.hgButtons.SuspendLayout()
        CType(Me.hgStay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgStay.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgStay.Panel.SuspendLayout()
        Me.hgStay.SuspendLayout()
        CType(Me.hgUnitOperation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgUnitOperation.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgUnitOperation.Panel.SuspendLayout()
        Me.hgUnitOperation.SuspendLayout()
        CType(Me.cboMicroUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPlanType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDocumentVehicle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDocumentVehicle.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgDocumentVehicle.Panel.SuspendLayout()
        Me.hgDocumentVehicle.SuspendLayout()
        CType(Me.hgVehicleInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgVehicleInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgVehicleInfo.Panel.SuspendLayout()
        Me.hgVehicleInfo.SuspendLayout()
        CType(Me.dgVehicleDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDocumentInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDocumentInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgDocumentInfo.Panel.SuspendLayout()
        Me.hgDocumentInfo.SuspendLayout()
        CType(Me.dgDocumentType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmsEmail
        '
        resources.ApplyResources(Me.cmsEmail, "cmsEmail")
        Me.cmsEmail.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmBusinessEmail, Me.tsmHomeEmail, Me.tsmOtherEmail})
        Me.cmsEmail.Name = "cmsEmail"
        '
        'tsmBusinessEmail
        '
        Me.tsmBusinessEmail.Name = "tsmBusinessEmail"
        resources.ApplyResources(Me.tsmBusinessEmail, "tsmBusinessEmail")
        '
        'tsmHomeEmail
        '
        Me.tsmHomeEmail.Name = "tsmHomeEmail"
        resources.ApplyResources(Me.tsmHomeEmail, "tsmHomeEmail")
        '
        'tsmOtherEmail
        '
        Me.tsmOtherEmail.Name = "tsmOtherEmail"
        resources.ApplyResources(Me.tsmOtherEmail, "tsmOtherEmail")
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 1500
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'cmsPhoneNo
        '
        resources.ApplyResources(Me.cmsPhoneNo, "cmsPhoneNo")
        Me.cmsPhoneNo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmBusinessPhoneNo1, Me.tsmBusinessPhoneNo2, Me.tsmBusinessFaxNo, Me.tsmHomePhoneNo1, Me.tsmHomePhoneNo2, Me.tsmHomeFaxNo, Me.tsmMobileNo, Me.tsmOtherPhoneNo, Me.tsmOtherFaxNo})
        Me.cmsPhoneNo.Name = "cmsPhoneNo"
        '
        'tsmBusinessPhoneNo1
        '
        Me.tsmBusinessPhoneNo1.Name = "tsmBusinessPhoneNo1"
        resources.ApplyResources(Me.tsmBusinessPhoneNo1, "tsmBusinessPhoneNo1")
        '
        'tsmBusinessPhoneNo2
        '
        Me.tsmBusinessPhoneNo2.Name = "tsmBusinessPhoneNo2"
        resources.ApplyResources(Me.tsmBusinessPhoneNo2, "tsmBusinessPhoneNo2")
        '
        'tsmBusinessFaxNo
        '
        Me.tsmBusinessFaxNo.Name = "tsmBusinessFaxNo"
        resources.ApplyResources(Me.tsmBusinessFaxNo, "tsmBusinessFaxNo")
        '
        'tsmHomePhoneNo1
        '
        Me.tsmHomePhoneNo1.Name = "tsmHomePhoneNo1"
        resources.ApplyResources(Me.tsmHomePhoneNo1, "tsmHomePhoneNo1")
        '
        'tsmHomePhoneNo2
        '
        Me.tsmHomePhoneNo2.Name = "tsmHomePhoneNo2"
        resources.ApplyResources(Me.tsmHomePhoneNo2, "tsmHomePhoneNo2")
        '
        'tsmHomeFaxNo
        '
        Me.tsmHomeFaxNo.Name = "tsmHomeFaxNo"
        resources.ApplyResources(Me.tsmHomeFaxNo, "tsmHomeFaxNo")
        '
        'tsmMobileNo
        '
        Me.tsmMobileNo.Name = "tsmMobileNo"
        resources.ApplyResources(Me.tsmMobileNo, "tsmMobileNo")
        '
        'tsmOtherPhoneNo
        '
        Me.tsmOtherPhoneNo.Name = "tsmOtherPhoneNo"
        resources.ApplyResources(Me.tsmOtherPhoneNo, "tsmOtherPhoneNo")
        '
        'tsmOtherFaxNo
        '
        Me.tsmOtherFaxNo.Name = "tsmOtherFaxNo"
        resources.ApplyResources(Me.tsmOtherFaxNo, "tsmOtherFaxNo")
        '
        'cmsAddress
        '
        resources.ApplyResources(Me.cmsAddress, "cmsAddress")
        Me.cmsAddress.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmBusinessAdd, Me.tsmHomeAdd, Me.tsmOtherAdd})
        Me.cmsAddress.Name = "cmsAddress"
        '
        'tsmBusinessAdd
        '
        Me.tsmBusinessAdd.Name = "tsmBusinessAdd"
        resources.ApplyResources(Me.tsmBusinessAdd, "tsmBusinessAdd")
        '
        'tsmHomeAdd
        '
        Me.tsmHomeAdd.Name = "tsmHomeAdd"
        resources.ApplyResources(Me.tsmHomeAdd, "tsmHomeAdd")
        '
        'tsmOtherAdd
        '
        Me.tsmOtherAdd.Name = "tsmOtherAdd"
        resources.ApplyResources(Me.tsmOtherAdd, "tsmOtherAdd")
        '
        'hgGuestInstruction
        '
        resources.ApplyResources(Me.hgGuestInstruction, "hgGuestInstruction")
        Me.hgGuestInstruction.HeaderVisiblePrimary = False
        Me.hgGuestInstruction.HeaderVisibleSecondary = False
        Me.hgGuestInstruction.Name = "hgGuestInstruction"
        '
        'hgGuestInstruction.Panel
        '
        Me.hgGuestInstruction.Panel.Controls.Add(Me.picLeft)
        Me.hgGuestInstruction.ValuesPrimary.Image = Nothing
        '
        'picLeft
        '
        Me.picLeft.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.picLeft, "picLeft")
        Me.picLeft.ErrorImage = Nothing
        Me.picLeft.InitialImage = Nothing
        Me.picLeft.Name = "picLeft"
        Me.picLeft.TabStop = False
        '
        'hgSummary
        '
        Me.hgSummary.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgSummary, "hgSummary")
        Me.hgSummary.Name = "hgSummary"
        '
        'hgSummary.Panel
        '
        Me.hgSummary.Panel.Controls.Add(Me.dgSummary)
        Me.hgSummary.ValuesPrimary.Heading = resources.GetString("resource.ProductNameCipher")
        Me.hgSummary.ValuesPrimary.Image = Nothing
        '
        'dgSummary
        '
        Me.dgSummary.AllowUserToAddRows = False
        Me.dgSummary.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgSummary, "dgSummary")
        Me.dgSummary.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgSummary.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgSummary.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgSummary.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgSummary.HideOuterBorders = True
        Me.dgSummary.Name = "dgSummary"
        Me.dgSummary.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgSummary.StandardTab = True
        Me.dgSummary.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'hgGuestInfo
        '
        Me.hgGuestInfo.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnGuestSearch, Me.btnGuestSwipe, Me.btnGuestScanID, Me.btnGuestScanPassport})
        resources.ApplyResources(Me.hgGuestInfo, "hgGuestInfo")
        Me.hgGuestInfo.HeaderVisibleSecondary = False
        Me.hgGuestInfo.Name = "hgGuestInfo"
        '
        'hgGuestInfo.Panel
        '
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtCountry)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtZipCode)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtState)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtCity)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimary)
        Me.hgGuestInfo.Panel.Controls.Add(Me.cboPrimary)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnPhone)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtPhoneNumber)
        Me.hgGuestInfo.Panel.Controls.Add(Me.gbGuestPicture)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtEmail)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnCompany)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnFullName)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnEmail)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnAddress)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimaryEmail)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimaryPhoneNo)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtStreet)
        Me.hgGuestInfo.Panel.Controls.Add(Me.lblContactInfo)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtCompanyName)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtFullName)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimaryAddress)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtSwipeCard)
        Me.hgGuestInfo.ValuesPrimary.Heading = resources.GetString("resource.ProductNameCipher")
        Me.hgGuestInfo.ValuesPrimary.Image = Nothing
        '
        'btnGuestSearch
        '
        resources.ApplyResources(Me.btnGuestSearch, "btnGuestSearch")
        Me.btnGuestSearch.UniqueName = "D65FB8A49CDF4203BC7D9A5E75CDBC7D"
        '
        'btnGuestSwipe
        '
        resources.ApplyResources(Me.btnGuestSwipe, "btnGuestSwipe")
        Me.btnGuestSwipe.UniqueName = "EF01B5EFCCE04586A815A37A9D9E081B"
        '
        'btnGuestScanID
        '
        resources.ApplyResources(Me.btnGuestScanID, "btnGuestScanID")
        Me.btnGuestScanID.UniqueName = "EF41B0F558E74BB1A0A6EDBADE3CEAF9"
        '
        'btnGuestScanPassport
        '
        resources.ApplyResources(Me.btnGuestScanPassport, "btnGuestScanPassport")
        Me.btnGuestScanPassport.UniqueName = "5515352D7D53451CA8A6403F6AB2D819"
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
        Me.txtZipCode.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnGetZipData})
        Me.txtZipCode.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtZipCode, "txtZipCode")
        Me.txtZipCode.Name = "txtZipCode"
        '
        'btnGetZipData
        '
        resources.ApplyResources(Me.btnGetZipData, "btnGetZipData")
        Me.btnGetZipData.UniqueName = "C2B8CB57B42240BAA6A792FB59647030"
        '
        'txtState
        '
        Me.txtState.AlwaysActive = False
        Me.txtState.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtState, "txtState")
        Me.txtState.Name = "txtState"
        '
        'txtCity
        '
        Me.txtCity.AlwaysActive = False
        Me.txtCity.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCity, "txtCity")
        Me.txtCity.Name = "txtCity"
        '
        'chkPrimary
        '
        Me.chkPrimary.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimary, "chkPrimary")
        Me.chkPrimary.Name = "chkPrimary"
        Me.chkPrimary.Values.Text = resources.GetString("resource.kryptonCheckBox2.Values.Text")
        '
        'cboPrimary
        '
        Me.cboPrimary.AlwaysActive = False
        Me.cboPrimary.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboPrimary.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboPrimary.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrimary.DropDownWidth = 132
        Me.cboPrimary.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboPrimary, "cboPrimary")
        Me.cboPrimary.Name = "cboPrimary"
        '
        'btnPhone
        '
        Me.btnPhone.ContextMenuStrip = Me.cmsPhoneNo
        resources.ApplyResources(Me.btnPhone, "btnPhone")
        Me.btnPhone.Name = "btnPhone"
        Me.btnPhone.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnPhone.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnPhone.Values.Text = resources.GetString("resource.btnPhone.Values.Text")
        '
        'txtPhoneNumber
        '
        Me.txtPhoneNumber.AlwaysActive = False
        Me.txtPhoneNumber.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPhoneNumber, "txtPhoneNumber")
        Me.txtPhoneNumber.Name = "txtPhoneNumber"
        '
        'gbGuestPicture
        '
        resources.ApplyResources(Me.gbGuestPicture, "gbGuestPicture")
        Me.gbGuestPicture.Name = "gbGuestPicture"
        '
        'gbGuestPicture.Panel
        '
        Me.gbGuestPicture.Panel.Controls.Add(Me.picGuestPicture)
        '
        'picGuestPicture
        '
        Me.picGuestPicture.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.picGuestPicture, "picGuestPicture")
        Me.picGuestPicture.Name = "picGuestPicture"
        Me.picGuestPicture.TabStop = False
        '
        'txtEmail
        '
        Me.txtEmail.AlwaysActive = False
        Me.txtEmail.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtEmail, "txtEmail")
        Me.txtEmail.Name = "txtEmail"
        '
        'btnCompany
        '
        resources.ApplyResources(Me.btnCompany, "btnCompany")
        Me.btnCompany.Name = "btnCompany"
        Me.btnCompany.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnCompany.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnCompany.Values.Text = resources.GetString("resource.btnCompany.Values.Text")
        '
        'btnFullName
        '
        resources.ApplyResources(Me.btnFullName, "btnFullName")
        Me.btnFullName.Name = "btnFullName"
        Me.btnFullName.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnFullName.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnFullName.Values.Text = resources.GetString("resource.btnFullName.Values.Text")
        '
        'btnEmail
        '
        Me.btnEmail.ContextMenuStrip = Me.cmsEmail
        resources.ApplyResources(Me.btnEmail, "btnEmail")
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnEmail.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnEmail.Values.Text = resources.GetString("resource.btnEmail.Values.Text")
        '
        'btnAddress
        '
        Me.btnAddress.ContextMenuStrip = Me.cmsAddress
        resources.ApplyResources(Me.btnAddress, "btnAddress")
        Me.btnAddress.Name = "btnAddress"
        Me.btnAddress.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnAddress.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnAddress.Values.Text = resources.GetString("resource.btnAddress.Values.Text")
        '
        'chkPrimaryEmail
        '
        Me.chkPrimaryEmail.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimaryEmail, "chkPrimaryEmail")
        Me.chkPrimaryEmail.Name = "chkPrimaryEmail"
        Me.chkPrimaryEmail.TabStop = False
        Me.chkPrimaryEmail.Values.Text = resources.GetString("resource.kryptonCheckBox1.Values.Text")
        '
        'chkPrimaryPhoneNo
        '
        Me.chkPrimaryPhoneNo.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimaryPhoneNo, "chkPrimaryPhoneNo")
        Me.chkPrimaryPhoneNo.Name = "chkPrimaryPhoneNo"
        Me.chkPrimaryPhoneNo.TabStop = False
        Me.chkPrimaryPhoneNo.Values.Text = resources.GetString("resource.kryptonCheckBox1.Values.Text1")
        '
        'txtStreet
        '
        Me.txtStreet.AlwaysActive = False
        Me.txtStreet.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtStreet, "txtStreet")
        Me.txtStreet.Name = "txtStreet"
        '
        'lblContactInfo
        '
        resources.ApplyResources(Me.lblContactInfo, "lblContactInfo")
        Me.lblContactInfo.Name = "lblContactInfo"
        Me.lblContactInfo.StateCommon.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContactInfo.Values.Text = resources.GetString("resource.kryptonLabel1.Values.Text")
        '
        'txtCompanyName
        '
        Me.txtCompanyName.AlwaysActive = False
        Me.txtCompanyName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCompanyName, "txtCompanyName")
        Me.txtCompanyName.Name = "txtCompanyName"
        '
        'txtFullName
        '
        Me.txtFullName.AlwaysActive = False
        Me.txtFullName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFullName, "txtFullName")
        Me.txtFullName.Name = "txtFullName"
        '
        'chkPrimaryAddress
        '
        Me.chkPrimaryAddress.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimaryAddress, "chkPrimaryAddress")
        Me.chkPrimaryAddress.Name = "chkPrimaryAddress"
        Me.chkPrimaryAddress.TabStop = False
        Me.chkPrimaryAddress.Values.Text = resources.GetString("resource.kryptonCheckBox1.Values.Text2")
        '
        'txtSwipeCard
        '
        resources.ApplyResources(Me.txtSwipeCard, "txtSwipeCard")
        Me.txtSwipeCard.Name = "txtSwipeCard"
        '
        'hgButtons
        '
        resources.ApplyResources(Me.hgButtons, "hgButtons")
        Me.hgButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelClient
        Me.hgButtons.HeaderVisiblePrimary = False
        Me.hgButtons.HeaderVisibleSecondary = False
        Me.hgButtons.Name = "hgButtons"
        '
        'hgButtons.Panel
        '
        Me.hgButtons.Panel.Controls.Add(Me.btnBack)
        Me.hgButtons.Panel.Controls.Add(Me.btnClose)
        Me.hgButtons.Panel.Controls.Add(Me.btnNext)
        Me.hgButtons.ValuesPrimary.Image = Nothing
        '
        'btnBack
        '
        resources.ApplyResources(Me.btnBack, "btnBack")
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Values.Text = resources.GetString("resource.btnBack.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("resource.btnClose.Values.Text")
        '
        'btnNext
        '
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Values.Text = resources.GetString("resource.btnNext.Values.Text")
        '
        'hgStay
        '
        Me.hgStay.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnHourlyRental})
        Me.hgStay.HeaderPositionSecondary = ComponentFactory.Krypton.Toolkit.VisualOrientation.Top
        resources.ApplyResources(Me.hgStay, "hgStay")
        Me.hgStay.Name = "hgStay"
        '
        'hgStay.Panel
        '
        Me.hgStay.Panel.Controls.Add(Me.nduNoOfDays)
        Me.hgStay.Panel.Controls.Add(Me.nduNoOfHours)
        Me.hgStay.Panel.Controls.Add(Me.lblOutDate)
        Me.hgStay.Panel.Controls.Add(Me.lblNoOfDays)
        Me.hgStay.Panel.Controls.Add(Me.lblInDate)
        Me.hgStay.Panel.Controls.Add(Me.dtpOutDate)
        Me.hgStay.Panel.Controls.Add(Me.dtpOutTime)
        Me.hgStay.Panel.Controls.Add(Me.dtpInTime)
        Me.hgStay.Panel.Controls.Add(Me.dtpInDate)
        Me.hgStay.ValuesPrimary.Heading = resources.GetString("resource.ProductNameCipher")
        Me.hgStay.ValuesPrimary.Image = Nothing
        Me.hgStay.ValuesSecondary.Description = resources.GetString("resource.HeaderGroup10.ValuesSecondary.Description")
        Me.hgStay.ValuesSecondary.Heading = resources.GetString("resource.HeaderGroup10.ValuesSecondary.Heading")
        '
        'btnHourlyRental
        '
        resources.ApplyResources(Me.btnHourlyRental, "btnHourlyRental")
        Me.btnHourlyRental.UniqueName = "5EC83735E2134B74AB3E93C8ECBF040F"
        '
        'nduNoOfDays
        '
        Me.nduNoOfDays.AlwaysActive = False
        Me.nduNoOfDays.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduNoOfDays, "nduNoOfDays")
        Me.nduNoOfDays.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nduNoOfDays.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nduNoOfDays.Name = "nduNoOfDays"
        Me.nduNoOfDays.ReadOnly = True
        Me.nduNoOfDays.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nduNoOfHours
        '
        Me.nduNoOfHours.AlwaysActive = False
        Me.nduNoOfHours.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduNoOfHours, "nduNoOfHours")
        Me.nduNoOfHours.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nduNoOfHours.Name = "nduNoOfHours"
        Me.nduNoOfHours.ReadOnly = True
        Me.nduNoOfHours.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblOutDate
        '
        resources.ApplyResources(Me.lblOutDate, "lblOutDate")
        Me.lblOutDate.Name = "lblOutDate"
        Me.lblOutDate.Values.Text = resources.GetString("resource.kryptonLabel1.Values.Text1")
        '
        'lblNoOfDays
        '
        resources.ApplyResources(Me.lblNoOfDays, "lblNoOfDays")
        Me.lblNoOfDays.Name = "lblNoOfDays"
        Me.lblNoOfDays.Values.Text = resources.GetString("resource.kryptonLabel1.Values.Text2")
        '
        'lblInDate
        '
        resources.ApplyResources(Me.lblInDate, "lblInDate")
        Me.lblInDate.Name = "lblInDate"
        Me.lblInDate.Values.Text = resources.GetString("resource.kryptonLabel1.Values.Text3")
        '
        'dtpOutDate
        '
        resources.ApplyResources(Me.dtpOutDate, "dtpOutDate")
        Me.dtpOutDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpOutDate.Name = "dtpOutDate"
        Me.dtpOutDate.Value = New Date(2007, 8, 7, 0, 0, 0, 0)
        '
        'dtpOutTime
        '
        resources.ApplyResources(Me.dtpOutTime, "dtpOutTime")
        Me.dtpOutTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpOutTime.Name = "dtpOutTime"
        Me.dtpOutTime.ShowUpDown = True
        Me.dtpOutTime.Value = New Date(2008, 4, 25, 0, 0, 0, 0)
        '
        'dtpInTime
        '
        resources.ApplyResources(Me.dtpInTime, "dtpInTime")
        Me.dtpInTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpInTime.Name = "dtpInTime"
        Me.dtpInTime.ShowUpDown = True
        Me.dtpInTime.Value = New Date(2007, 8, 17, 0, 0, 0, 0)
        '
        'dtpInDate
        '
        resources.ApplyResources(Me.dtpInDate, "dtpInDate")
        Me.dtpInDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpInDate.Name = "dtpInDate"
        Me.dtpInDate.Value = New Date(2007, 8, 7, 0, 0, 0, 0)
        '
        'hgUnitOperation
        '
        Me.hgUnitOperation.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgUnitOperation, "hgUnitOperation")
        Me.hgUnitOperation.Name = "hgUnitOperation"
        '
        'hgUnitOperation.Panel
        '
        Me.hgUnitOperation.Panel.Controls.Add(Me.nduNoofGuest)
        Me.hgUnitOperation.Panel.Controls.Add(Me.cboMicroUnit)
        Me.hgUnitOperation.Panel.Controls.Add(Me.lblUnit)
        Me.hgUnitOperation.Panel.Controls.Add(Me.chkIsMicroUnitAvailable)
        Me.hgUnitOperation.Panel.Controls.Add(Me.lblUnitComment)
        Me.hgUnitOperation.Panel.Controls.Add(Me.txtUnitComment)
        Me.hgUnitOperation.Panel.Controls.Add(Me.cboUnit)
        Me.hgUnitOperation.Panel.Controls.Add(Me.cboPlanType)
        Me.hgUnitOperation.Panel.Controls.Add(Me.cboUnitType)
        Me.hgUnitOperation.Panel.Controls.Add(Me.cboFloor)
        Me.hgUnitOperation.Panel.Controls.Add(Me.cboBuilding)
        Me.hgUnitOperation.Panel.Controls.Add(Me.lblPlanType)
        Me.hgUnitOperation.Panel.Controls.Add(Me.lblUnitType)
        Me.hgUnitOperation.Panel.Controls.Add(Me.lblFloor)
        Me.hgUnitOperation.Panel.Controls.Add(Me.lblBuilding)
        Me.hgUnitOperation.Panel.Controls.Add(Me.lnkNoOfGuest)
        Me.hgUnitOperation.ValuesPrimary.Heading = resources.GetString("resource.ProductNameCipher")
        Me.hgUnitOperation.ValuesPrimary.Image = Nothing
        '
        'nduNoofGuest
        '
        Me.nduNoofGuest.AlwaysActive = False
        Me.nduNoofGuest.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduNoofGuest, "nduNoofGuest")
        Me.nduNoofGuest.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nduNoofGuest.Name = "nduNoofGuest"
        Me.nduNoofGuest.ReadOnly = True
        Me.nduNoofGuest.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cboMicroUnit
        '
        Me.cboMicroUnit.AllowButtonSpecToolTips = True
        Me.cboMicroUnit.AlwaysActive = False
        Me.cboMicroUnit.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnMicroUnitProperties})
        Me.cboMicroUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMicroUnit.DropDownWidth = 119
        Me.cboMicroUnit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboMicroUnit, "cboMicroUnit")
        Me.cboMicroUnit.Name = "cboMicroUnit"
        '
        'btnMicroUnitProperties
        '
        resources.ApplyResources(Me.btnMicroUnitProperties, "btnMicroUnitProperties")
        Me.btnMicroUnitProperties.UniqueName = "32DE4248878341A197B10FCA41E35117"
        '
        'lblUnit
        '
        resources.ApplyResources(Me.lblUnit, "lblUnit")
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Values.Text = resources.GetString("resource.lblUnit.Values.Text")
        '
        'chkIsMicroUnitAvailable
        '
        Me.chkIsMicroUnitAvailable.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkIsMicroUnitAvailable, "chkIsMicroUnitAvailable")
        Me.chkIsMicroUnitAvailable.Name = "chkIsMicroUnitAvailable"
        Me.chkIsMicroUnitAvailable.Values.Text = resources.GetString("resource.chkIsMicroUnitAvailable.Values.Text")
        '
        'lblUnitComment
        '
        resources.ApplyResources(Me.lblUnitComment, "lblUnitComment")
        Me.lblUnitComment.Name = "lblUnitComment"
        Me.lblUnitComment.Values.Text = resources.GetString("resource.lblUnitComment.Values.Text")
        '
        'txtUnitComment
        '
        Me.txtUnitComment.AlwaysActive = False
        Me.txtUnitComment.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtUnitComment, "txtUnitComment")
        Me.txtUnitComment.Name = "txtUnitComment"
        Me.txtUnitComment.ReadOnly = True
        '
        'cboUnit
        '
        Me.cboUnit.AllowButtonSpecToolTips = True
        Me.cboUnit.AlwaysActive = False
        Me.cboUnit.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnUnitProperties})
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.DropDownWidth = 119
        Me.cboUnit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnit, "cboUnit")
        Me.cboUnit.Name = "cboUnit"
        '
        'btnUnitProperties
        '
        resources.ApplyResources(Me.btnUnitProperties, "btnUnitProperties")
        Me.btnUnitProperties.UniqueName = "B1B5270875C44235A0E8984BC6AB97DA"
        '
        'cboPlanType
        '
        Me.cboPlanType.AlwaysActive = False
        Me.cboPlanType.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.txtPlanDays})
        Me.cboPlanType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlanType.DropDownWidth = 119
        Me.cboPlanType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboPlanType, "cboPlanType")
        Me.cboPlanType.Name = "cboPlanType"
        '
        'txtPlanDays
        '
        resources.ApplyResources(Me.txtPlanDays, "txtPlanDays")
        Me.txtPlanDays.UniqueName = "6C86AC739DF34CB1BEF83BFCA46E3A62"
        '
        'cboUnitType
        '
        Me.cboUnitType.AlwaysActive = False
        Me.cboUnitType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitType.DropDownWidth = 119
        Me.cboUnitType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnitType, "cboUnitType")
        Me.cboUnitType.Name = "cboUnitType"
        '
        'cboFloor
        '
        Me.cboFloor.AlwaysActive = False
        Me.cboFloor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloor.DropDownWidth = 119
        Me.cboFloor.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFloor, "cboFloor")
        Me.cboFloor.Name = "cboFloor"
        '
        'cboBuilding
        '
        Me.cboBuilding.AlwaysActive = False
        Me.cboBuilding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuilding.DropDownWidth = 132
        Me.cboBuilding.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBuilding, "cboBuilding")
        Me.cboBuilding.Name = "cboBuilding"
        '
        'lblPlanType
        '
        resources.ApplyResources(Me.lblPlanType, "lblPlanType")
        Me.lblPlanType.Name = "lblPlanType"
        Me.lblPlanType.Values.Text = resources.GetString("resource.lblPlanType.Values.Text")
        '
        'lblUnitType
        '
        resources.ApplyResources(Me.lblUnitType, "lblUnitType")
        Me.lblUnitType.Name = "lblUnitType"
        Me.lblUnitType.Values.Text = resources.GetString("resource.lblUnitType.Values.Text")
        '
        'lblFloor
        '
        resources.ApplyResources(Me.lblFloor, "lblFloor")
        Me.lblFloor.Name = "lblFloor"
        Me.lblFloor.Values.Text = resources.GetString("resource.lblFloor.Values.Text")
        '
        'lblBuilding
        '
        resources.ApplyResources(Me.lblBuilding, "lblBuilding")
        Me.lblBuilding.Name = "lblBuilding"
        Me.lblBuilding.Values.Text = resources.GetString("resource.lblBuilding.Values.Text")
        '
        'lnkNoOfGuest
        '
        resources.ApplyResources(Me.lnkNoOfGuest, "lnkNoOfGuest")
        Me.lnkNoOfGuest.Name = "lnkNoOfGuest"
        Me.lnkNoOfGuest.Values.Text = resources.GetString("resource.lnkNoOfGuest.Values.Text")
        '
        'hgDocumentVehicle
        '
        Me.hgDocumentVehicle.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgDocumentVehicle, "hgDocumentVehicle")
        Me.hgDocumentVehicle.Name = "hgDocumentVehicle"
        '
        'hgDocumentVehicle.Panel
        '
        Me.hgDocumentVehicle.Panel.Controls.Add(Me.hgVehicleInfo)
        Me.hgDocumentVehicle.Panel.Controls.Add(Me.hgDocumentInfo)
        Me.hgDocumentVehicle.Panel.Controls.Add(Me.KryptonLabel1)
        Me.hgDocumentVehicle.Panel.Controls.Add(Me.KryptonBorderEdge1)
        Me.hgDocumentVehicle.ValuesPrimary.Heading = resources.GetString("resource.ProductNameCipher")
        Me.hgDocumentVehicle.ValuesPrimary.Image = Nothing
        '
        'hgVehicleInfo
        '
        Me.hgVehicleInfo.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnVehicleAdd, Me.btnVehicleEdit, Me.btnVehicleDelete})
        Me.hgVehicleInfo.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgVehicleInfo.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgVehicleInfo, "hgVehicleInfo")
        Me.hgVehicleInfo.Name = "hgVehicleInfo"
        '
        'hgVehicleInfo.Panel
        '
        Me.hgVehicleInfo.Panel.Controls.Add(Me.chkAllVehicle)
        Me.hgVehicleInfo.Panel.Controls.Add(Me.dgVehicleDetail)
        Me.hgVehicleInfo.ValuesPrimary.Heading = resources.GetString("resource.HeaderGroup10.ValuesSecondary.Heading1")
        Me.hgVehicleInfo.ValuesPrimary.Image = Nothing
        '
        'btnVehicleAdd
        '
        resources.ApplyResources(Me.btnVehicleAdd, "btnVehicleAdd")
        Me.btnVehicleAdd.UniqueName = "F24E7AAA75674A9BAA1BC588CE9313BC"
        '
        'btnVehicleEdit
        '
        resources.ApplyResources(Me.btnVehicleEdit, "btnVehicleEdit")
        Me.btnVehicleEdit.UniqueName = "FAAF5F723AA94F8B8A2E9ACAA6B6A04C"
        '
        'btnVehicleDelete
        '
        resources.ApplyResources(Me.btnVehicleDelete, "btnVehicleDelete")
        Me.btnVehicleDelete.UniqueName = "6C6CFD997E2C4FF8AEDB658453F1521C"
        '
        'chkAllVehicle
        '
        resources.ApplyResources(Me.chkAllVehicle, "chkAllVehicle")
        Me.chkAllVehicle.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAllVehicle.Name = "chkAllVehicle"
        Me.chkAllVehicle.Values.Text = resources.GetString("resource.chkAllVehicle.Values.Text")
        '
        'dgVehicleDetail
        '
        Me.dgVehicleDetail.AllowUserToAddRows = False
        Me.dgVehicleDetail.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgVehicleDetail, "dgVehicleDetail")
        Me.dgVehicleDetail.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgVehicleDetail.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgVehicleDetail.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgVehicleDetail.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgVehicleDetail.HideOuterBorders = True
        Me.dgVehicleDetail.Name = "dgVehicleDetail"
        Me.dgVehicleDetail.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgVehicleDetail.StandardTab = True
        Me.dgVehicleDetail.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'hgDocumentInfo
        '
        Me.hgDocumentInfo.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnDocumentAdd, Me.btnDocumentEdit, Me.btnDocumentDelete})
        Me.hgDocumentInfo.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgDocumentInfo.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgDocumentInfo, "hgDocumentInfo")
        Me.hgDocumentInfo.Name = "hgDocumentInfo"
        '
        'hgDocumentInfo.Panel
        '
        Me.hgDocumentInfo.Panel.Controls.Add(Me.chkAll)
        Me.hgDocumentInfo.Panel.Controls.Add(Me.dgDocumentType)
        Me.hgDocumentInfo.ValuesPrimary.Heading = resources.GetString("resource.HeaderGroup10.ValuesSecondary.Heading2")
        Me.hgDocumentInfo.ValuesPrimary.Image = Nothing
        '
        'btnDocumentAdd
        '
        resources.ApplyResources(Me.btnDocumentAdd, "btnDocumentAdd")
        Me.btnDocumentAdd.UniqueName = "F24E7AAA75674A9BAA1BC588CE9313BC"
        '
        'btnDocumentEdit
        '
        resources.ApplyResources(Me.btnDocumentEdit, "btnDocumentEdit")
        Me.btnDocumentEdit.UniqueName = "FAAF5F723AA94F8B8A2E9ACAA6B6A04C"
        '
        'btnDocumentDelete
        '
        resources.ApplyResources(Me.btnDocumentDelete, "btnDocumentDelete")
        Me.btnDocumentDelete.UniqueName = "6C6CFD997E2C4FF8AEDB658453F1521C"
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Values.Text = resources.GetString("resource.chkAll.Values.Text")
        '
        'dgDocumentType
        '
        Me.dgDocumentType.AllowUserToAddRows = False
        Me.dgDocumentType.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgDocumentType, "dgDocumentType")
        Me.dgDocumentType.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgDocumentType.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgDocumentType.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDocumentType.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDocumentType.HideOuterBorders = True
        Me.dgDocumentType.Name = "dgDocumentType"
        Me.dgDocumentType.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgDocumentType.StandardTab = True
        Me.dgDocumentType.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'KryptonLabel1
        '
        resources.ApplyResources(Me.KryptonLabel1, "KryptonLabel1")
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.StateCommon.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonLabel1.Values.Text = resources.GetString("resource.kryptonLabel1.Values.Text4")
        '
        'KryptonBorderEdge1
        '
        resources.ApplyResources(Me.KryptonBorderEdge1, "KryptonBorderEdge1")
        Me.KryptonBorderEdge1.Name = "KryptonBorderEdge1"
        '
        'timerSwipeCard
        '
        Me.timerSwipeCard.Interval = 10
        '
        'GuestCheckInForm
        '
        Me.AcceptButton = Me.btnNext
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgSummary)
        Me.Controls.Add(Me.hgGuestInfo)
        Me.Controls.Add(Me.hgGuestInstruction)
        Me.Controls.Add(Me.hgButtons)
        Me.Controls.Add(Me.hgStay)
        Me.Controls.Add(Me.hgUnitOperation)
        Me.Controls.Add(Me.hgDocumentVehicle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "rd"
        Me.ShowInTaskbar = False
        Me.cmsEmail.ResumeLayout(False)
        Me.cmsPhoneNo.ResumeLayout(False)
        Me.cmsAddress.ResumeLayout(False)
        CType(Me.hgGuestInstruction.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestInstruction.Panel.ResumeLayout(False)
        CType(Me.hgGuestInstruction, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestInstruction.ResumeLayout(False)
        CType(Me.picLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgSummary.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSummary.Panel.ResumeLayout(False)
        CType(Me.hgSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSummary.ResumeLayout(False)
        CType(Me.dgSummary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgGuestInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestInfo.Panel.ResumeLayout(False)
        Me.hgGuestInfo.Panel.PerformLayout()
        CType(Me.hgGuestInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestInfo.ResumeLayout(False)
        CType(Me.cboPrimary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbGuestPicture.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGuestPicture.Panel.ResumeLayout(False)
        CType(Me.gbGuestPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGuestPicture.ResumeLayout(False)
        CType(Me.picGuestPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgButtons.Panel.ResumeLayout(False)
        CType(Me.hgButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgButtons.ResumeLayout(False)
        CType(Me.hgStay.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgStay.Panel.ResumeLayout(False)
        Me.hgStay.Panel.PerformLayout()
        CType(Me.hgStay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgStay.ResumeLayout(False)
        CType(Me.hgUnitOperation.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitOperation.Panel.ResumeLayout(False)
        Me.hgUnitOperation.Panel.PerformLayout()
        CType(Me.hgUnitOperation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitOperation.ResumeLayout(False)
        CType(Me.cboMicroUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPlanType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgDocumentVehicle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDocumentVehicle.Panel.ResumeLayout(False)
        Me.hgDocumentVehicle.Panel.PerformLayout()
        CType(Me.hgDocumentVehicle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDocumentVehicle.ResumeLayout(False)
        CType(Me.hgVehicleInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgVehicleInfo.Panel.ResumeLayout(False)
        CType(Me.hgVehicleInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgVehicleInfo.ResumeLayout(False)
        CType(Me.dgVehicleDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgDocumentInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDocumentInfo.Panel.ResumeLayout(False)
        CType(Me.hgDocumentInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDocumentInfo.ResumeLayout(False)
        CType(Me.dgDocumentType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
