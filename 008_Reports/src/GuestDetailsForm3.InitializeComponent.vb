#Region "Imports"

Imports ZALDETIA.Libraries
Imports ZALDETIA.Libraries.FormattingTextBox
Imports ComponentFactory.Krypton.Toolkit
Imports Ionic.Zip
Imports System.ComponentModel

#End Region

Partial Public Class GuestDetailsForm3
    Inherits KryptonForm

#Region "Methods"

    'Required by the Windows Form Designer
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GuestDetailsForm3))
        Me.cmsPhoneNo = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsmBusinessPhoneNo1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmBusinessPhoneNo2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmBusinessFaxNo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHomePhoneNo1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHomePhoneNo2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHomeFaxNo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMobileNo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOtherPhoneNo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOtherFaxNo = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAddress = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsmBusinessAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHomeAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOtherAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsEmail = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsmBusinessEmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHomeEmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOtherEmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnGuestSearchShared = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnGuestSwipe = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnGuestScanID = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnGuestScanPassport = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnGuestSignature = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.lnkCopyOtherAddress = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel()
        Me.lnkCopyHomeAddress = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel()
        Me.lnkCopyBusinessAddress = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel()
        Me.lblCopyAddressShared = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtCountry = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtZipCode = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.btnGetZipData = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.btnContactCategory = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgDNR = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.dgDNR = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.pnlTop = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.NoRadioButton = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.lnkDNRReason = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel()
        Me.rdbtnYesWarnning = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.rdbtnYes = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.txtEmail = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtStreet = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtPhoneNumber = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.chkPrimary = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.cboPrimary = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.chkPrimaryAddress = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.btnCompany = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnFullName = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnPhone = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.btnEmail = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.btnAddress = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.chkPrimaryEmail = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkPrimaryPhoneNo = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.lblContactInfo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtCompanyName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtFullName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.cboContactCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.btnAddContactCategory = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        Me.picGuestPicture = New System.Windows.Forms.PictureBox()
        Me.hgVehicleInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnVehicleAdd = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnVehicleEdit = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnVehicleDelete = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.chkVehicleAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.dgVehicleDetail = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.hgDocumentInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnDocumentAdd = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnDocumentEdit = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnDocumentDelete = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.dgDocumentType = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.timerSwipeCard = New System.Windows.Forms.Timer(Me._components)
        Me.txtSwipeCard = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.cmsPhoneNo.SuspendLayout()
        Me.cmsAddress.SuspendLayout()
        Me.cmsEmail.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMain.Panel.SuspendLayout()
        Me.hgMain.SuspendLayout()
        CType(Me.hgDNR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDNR.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgDNR.Panel.SuspendLayout()
        Me.hgDNR.SuspendLayout()
        CType(Me.dgDNR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.cboPrimary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboContactCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGuestPicture, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundLowProfile
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnSaveClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
        '
        'btnSaveClose
        '
        resources.ApplyResources(Me.btnSaveClose, "btnSaveClose")
        Me.btnSaveClose.Name = "btnSaveClose"
        Me.btnSaveClose.Values.Text = resources.GetString("btnSaveClose.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'hgMain
        '
        Me.hgMain.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnGuestSearchShared, Me.btnGuestSwipe, Me.btnGuestScanID, Me.btnGuestScanPassport, Me.btnGuestSignature})
        resources.ApplyResources(Me.hgMain, "hgMain")
        Me.hgMain.HeaderVisibleSecondary = False
        Me.hgMain.Name = "hgMain"
        '
        'hgMain.Panel
        '
        Me.hgMain.Panel.Controls.Add(Me.lnkCopyOtherAddress)
        Me.hgMain.Panel.Controls.Add(Me.lnkCopyHomeAddress)
        Me.hgMain.Panel.Controls.Add(Me.lnkCopyBusinessAddress)
        Me.hgMain.Panel.Controls.Add(Me.lblCopyAddressShared)
        Me.hgMain.Panel.Controls.Add(Me.txtCountry)
        Me.hgMain.Panel.Controls.Add(Me.txtZipCode)
        Me.hgMain.Panel.Controls.Add(Me.txtState)
        Me.hgMain.Panel.Controls.Add(Me.txtCity)
        Me.hgMain.Panel.Controls.Add(Me.btnContactCategory)
        Me.hgMain.Panel.Controls.Add(Me.hgDNR)
        Me.hgMain.Panel.Controls.Add(Me.txtEmail)
        Me.hgMain.Panel.Controls.Add(Me.txtStreet)
        Me.hgMain.Panel.Controls.Add(Me.txtPhoneNumber)
        Me.hgMain.Panel.Controls.Add(Me.chkPrimary)
        Me.hgMain.Panel.Controls.Add(Me.cboPrimary)
        Me.hgMain.Panel.Controls.Add(Me.chkPrimaryAddress)
        Me.hgMain.Panel.Controls.Add(Me.btnCompany)
        Me.hgMain.Panel.Controls.Add(Me.btnFullName)
        Me.hgMain.Panel.Controls.Add(Me.btnPhone)
        Me.hgMain.Panel.Controls.Add(Me.btnEmail)
        Me.hgMain.Panel.Controls.Add(Me.btnAddress)
        Me.hgMain.Panel.Controls.Add(Me.chkPrimaryEmail)
        Me.hgMain.Panel.Controls.Add(Me.chkPrimaryPhoneNo)
        Me.hgMain.Panel.Controls.Add(Me.lblContactInfo)
        Me.hgMain.Panel.Controls.Add(Me.txtCompanyName)
        Me.hgMain.Panel.Controls.Add(Me.txtFullName)
        Me.hgMain.Panel.Controls.Add(Me.cboContactCategory)
        Me.hgMain.Panel.Controls.Add(Me.picGuestPicture)
        Me.hgMain.Panel.Controls.Add(Me.hgVehicleInfo)
        Me.hgMain.Panel.Controls.Add(Me.hgDocumentInfo)
        Me.hgMain.ValuesPrimary.Heading = resources.GetString("hgMain.ValuesPrimary.Heading")
        Me.hgMain.ValuesPrimary.Image = Nothing
        '
        'btnGuestSearchShared
        '
        resources.ApplyResources(Me.btnGuestSearchShared, "btnGuestSearchShared")
        Me.btnGuestSearchShared.UniqueName = "45E41E1EB7C344BA1D3F06DB4FC85601"
        '
        'btnGuestSwipe
        '
        resources.ApplyResources(Me.btnGuestSwipe, "btnGuestSwipe")
        Me.btnGuestSwipe.UniqueName = "CA7BB31FC5374C0E548B41AA52B28752"
        '
        'btnGuestScanID
        '
        resources.ApplyResources(Me.btnGuestScanID, "btnGuestScanID")
        Me.btnGuestScanID.UniqueName = "837D66A0B2304A7FD7296C99B9359C02"
        '
        'btnGuestScanPassport
        '
        resources.ApplyResources(Me.btnGuestScanPassport, "btnGuestScanPassport")
        Me.btnGuestScanPassport.UniqueName = "4730DB32B50A45B0A6B38BCC80453CE5"
        '
        'btnGuestSignature
        '
        resources.ApplyResources(Me.btnGuestSignature, "btnGuestSignature")
        Me.btnGuestSignature.UniqueName = "0CBBF3DA5E2643EB97B230E26DA028DC"
        '
        'lnkCopyOtherAddress
        '
        resources.ApplyResources(Me.lnkCopyOtherAddress, "lnkCopyOtherAddress")
        Me.lnkCopyOtherAddress.Name = "lnkCopyOtherAddress"
        Me.lnkCopyOtherAddress.Values.Text = resources.GetString("lnkCopyOtherAddress.Values.Text")
        '
        'lnkCopyHomeAddress
        '
        resources.ApplyResources(Me.lnkCopyHomeAddress, "lnkCopyHomeAddress")
        Me.lnkCopyHomeAddress.Name = "lnkCopyHomeAddress"
        Me.lnkCopyHomeAddress.Values.Text = resources.GetString("lnkCopyHomeAddress.Values.Text")
        '
        'lnkCopyBusinessAddress
        '
        resources.ApplyResources(Me.lnkCopyBusinessAddress, "lnkCopyBusinessAddress")
        Me.lnkCopyBusinessAddress.Name = "lnkCopyBusinessAddress"
        Me.lnkCopyBusinessAddress.Values.Text = resources.GetString("lnkCopyBusinessAddress.Values.Text")
        '
        'lblCopyAddressShared
        '
        resources.ApplyResources(Me.lblCopyAddressShared, "lblCopyAddressShared")
        Me.lblCopyAddressShared.Name = "lblCopyAddressShared"
        Me.lblCopyAddressShared.StateCommon.ShortText.Font = New System.Drawing.Font("lblCopyAddressShared.StateCommon.ShortText.Font", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyAddressShared.Values.Text = resources.GetString("lblCopyAddressShared.Values.Text")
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
        Me.btnGetZipData.UniqueName = "EE3377486BC040EE9249682B125AF1C9"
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
        'btnContactCategory
        '
        resources.ApplyResources(Me.btnContactCategory, "btnContactCategory")
        Me.btnContactCategory.Name = "btnContactCategory"
        Me.btnContactCategory.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnContactCategory.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnContactCategory.Values.Text = resources.GetString("btnContactCategory.Values.Text")
        '
        'hgDNR
        '
        Me.hgDNR.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgDNR.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgDNR, "hgDNR")
        Me.hgDNR.Name = "hgDNR"
        '
        'hgDNR.Panel
        '
        Me.hgDNR.Panel.Controls.Add(Me.dgDNR)
        Me.hgDNR.Panel.Controls.Add(Me.pnlTop)
        Me.hgDNR.ValuesPrimary.Heading = resources.GetString("hgDNR.ValuesPrimary.Heading")
        Me.hgDNR.ValuesPrimary.Image = Nothing
        '
        'dgDNR
        '
        Me.dgDNR.AllowUserToAddRows = False
        Me.dgDNR.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgDNR, "dgDNR")
        Me.dgDNR.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgDNR.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgDNR.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDNR.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDNR.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDNR.Name = "dgDNR"
        Me.dgDNR.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgDNR.StandardTab = True
        Me.dgDNR.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.NoRadioButton)
        Me.pnlTop.Controls.Add(Me.lnkDNRReason)
        Me.pnlTop.Controls.Add(Me.rdbtnYesWarnning)
        Me.pnlTop.Controls.Add(Me.rdbtnYes)
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.StateCommon.Color1 = System.Drawing.Color.White
        '
        'NoRadioButton
        '
        resources.ApplyResources(Me.NoRadioButton, "rdbtnNo")
        Me.NoRadioButton.Name = "rdbtnNo"
        Me.NoRadioButton.Values.Text = resources.GetString("rdbtnNo.Values.Text")
        '
        'lnkDNRReason
        '
        resources.ApplyResources(Me.lnkDNRReason, "lnkDNRReason")
        Me.lnkDNRReason.Name = "lnkDNRReason"
        Me.lnkDNRReason.Values.Text = resources.GetString("lnkDNRReason.Values.Text")
        '
        'rdbtnYesWarnning
        '
        resources.ApplyResources(Me.rdbtnYesWarnning, "rdbtnYesWarnning")
        Me.rdbtnYesWarnning.Name = "rdbtnYesWarnning"
        Me.rdbtnYesWarnning.Values.Text = resources.GetString("rdbtnYesWarnning.Values.Text")
        '
        'rdbtnYes
        '
        resources.ApplyResources(Me.rdbtnYes, "rdbtnYes")
        Me.rdbtnYes.Name = "rdbtnYes"
        Me.rdbtnYes.Values.Text = resources.GetString("rdbtnYes.Values.Text")
        '
        'txtEmail
        '
        Me.txtEmail.AlwaysActive = False
        Me.txtEmail.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtEmail, "txtEmail")
        Me.txtEmail.Name = "txtEmail"
        '
        'txtStreet
        '
        Me.txtStreet.AlwaysActive = False
        Me.txtStreet.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtStreet, "txtStreet")
        Me.txtStreet.Name = "txtStreet"
        '
        'txtPhoneNumber
        '
        Me.txtPhoneNumber.AlwaysActive = False
        Me.txtPhoneNumber.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPhoneNumber, "txtPhoneNumber")
        Me.txtPhoneNumber.Name = "txtPhoneNumber"
        '
        'chkPrimary
        '
        Me.chkPrimary.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimary, "chkPrimary")
        Me.chkPrimary.Name = "chkPrimary"
        Me.chkPrimary.Values.Text = resources.GetString("chkPrimary.Values.Text")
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
        'chkPrimaryAddress
        '
        Me.chkPrimaryAddress.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimaryAddress, "chkPrimaryAddress")
        Me.chkPrimaryAddress.Name = "chkPrimaryAddress"
        Me.chkPrimaryAddress.TabStop = False
        Me.chkPrimaryAddress.Values.Text = resources.GetString("chkPrimaryAddress.Values.Text")
        '
        'btnCompany
        '
        resources.ApplyResources(Me.btnCompany, "btnCompany")
        Me.btnCompany.Name = "btnCompany"
        Me.btnCompany.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnCompany.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnCompany.Values.Text = resources.GetString("btnCompany.Values.Text")
        '
        'btnFullName
        '
        resources.ApplyResources(Me.btnFullName, "btnFullName")
        Me.btnFullName.Name = "btnFullName"
        Me.btnFullName.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnFullName.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnFullName.Values.Text = resources.GetString("btnFullName.Values.Text")
        '
        'btnPhone
        '
        Me.btnPhone.ContextMenuStrip = Me.cmsPhoneNo
        resources.ApplyResources(Me.btnPhone, "btnPhone")
        Me.btnPhone.Name = "btnPhone"
        Me.btnPhone.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnPhone.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnPhone.Values.Text = resources.GetString("btnPhone.Values.Text")
        '
        'btnEmail
        '
        Me.btnEmail.ContextMenuStrip = Me.cmsEmail
        resources.ApplyResources(Me.btnEmail, "btnEmail")
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnEmail.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnEmail.Values.Text = resources.GetString("btnEmail.Values.Text")
        '
        'btnAddress
        '
        Me.btnAddress.ContextMenuStrip = Me.cmsAddress
        resources.ApplyResources(Me.btnAddress, "btnAddress")
        Me.btnAddress.Name = "btnAddress"
        Me.btnAddress.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnAddress.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnAddress.Values.Text = resources.GetString("btnAddress.Values.Text")
        '
        'chkPrimaryEmail
        '
        Me.chkPrimaryEmail.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimaryEmail, "chkPrimaryEmail")
        Me.chkPrimaryEmail.Name = "chkPrimaryEmail"
        Me.chkPrimaryEmail.TabStop = False
        Me.chkPrimaryEmail.Values.Text = resources.GetString("chkPrimaryEmail.Values.Text")
        '
        'chkPrimaryPhoneNo
        '
        Me.chkPrimaryPhoneNo.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimaryPhoneNo, "chkPrimaryPhoneNo")
        Me.chkPrimaryPhoneNo.Name = "chkPrimaryPhoneNo"
        Me.chkPrimaryPhoneNo.TabStop = False
        Me.chkPrimaryPhoneNo.Values.Text = resources.GetString("chkPrimaryPhoneNo.Values.Text")
        '
        'lblContactInfo
        '
        resources.ApplyResources(Me.lblContactInfo, "lblContactInfo")
        Me.lblContactInfo.Name = "lblContactInfo"
        Me.lblContactInfo.StateCommon.ShortText.Font = New System.Drawing.Font("lblContactInfo.StateCommon.ShortText.Font", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContactInfo.Values.Text = resources.GetString("lblContactInfo.Values.Text")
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
        'cboContactCategory
        '
        Me.cboContactCategory.AlwaysActive = False
        Me.cboContactCategory.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnAddContactCategory})
        Me.cboContactCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContactCategory.DropDownWidth = 121
        Me.cboContactCategory.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboContactCategory, "cboContactCategory")
        Me.cboContactCategory.Name = "cboContactCategory"
        '
        'btnAddContactCategory
        '
        resources.ApplyResources(Me.btnAddContactCategory, "btnAddContactCategory")
        Me.btnAddContactCategory.UniqueName = "38D7D0DB49A74A2B8AC4CE89BC4B218B"
        '
        'picGuestPicture
        '
        Me.picGuestPicture.BackColor = System.Drawing.Color.White
        Me.picGuestPicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picGuestPicture, "picGuestPicture")
        Me.picGuestPicture.Name = "picGuestPicture"
        Me.picGuestPicture.TabStop = False
        '
        'hgVehicleInfo
        '
        Me.hgVehicleInfo.AllowButtonSpecToolTips = True
        Me.hgVehicleInfo.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnVehicleAdd, Me.btnVehicleEdit, Me.btnVehicleDelete})
        Me.hgVehicleInfo.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgVehicleInfo.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgVehicleInfo, "hgVehicleInfo")
        Me.hgVehicleInfo.Name = "hgVehicleInfo"
        '
        'hgVehicleInfo.Panel
        '
        Me.hgVehicleInfo.Panel.Controls.Add(Me.chkVehicleAll)
        Me.hgVehicleInfo.Panel.Controls.Add(Me.dgVehicleDetail)
        Me.hgVehicleInfo.ValuesPrimary.Heading = resources.GetString("hgVehicleInfo.ValuesPrimary.Heading")
        Me.hgVehicleInfo.ValuesPrimary.Image = Nothing
        '
        'btnVehicleAdd
        '
        resources.ApplyResources(Me.btnVehicleAdd, "btnVehicleAdd")
        Me.btnVehicleAdd.UniqueName = "F0BEF25D8FFE465CA2898593C37D0DD5"
        '
        'btnVehicleEdit
        '
        resources.ApplyResources(Me.btnVehicleEdit, "btnVehicleEdit")
        Me.btnVehicleEdit.UniqueName = "EB8E62BE1B9B405A94EB0D141F29AA5E"
        '
        'btnVehicleDelete
        '
        resources.ApplyResources(Me.btnVehicleDelete, "btnVehicleDelete")
        Me.btnVehicleDelete.UniqueName = "B967218749384857822262AC60F634AD"
        '
        'chkVehicleAll
        '
        resources.ApplyResources(Me.chkVehicleAll, "chkVehicleAll")
        Me.chkVehicleAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkVehicleAll.Name = "chkVehicleAll"
        Me.chkVehicleAll.Values.Text = resources.GetString("chkVehicleAll.Values.Text")
        '
        'dgVehicleDetail
        '
        Me.dgVehicleDetail.AllowUserToAddRows = False
        Me.dgVehicleDetail.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgVehicleDetail, "dgVehicleDetail")
        Me.dgVehicleDetail.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgVehicleDetail.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgVehicleDetail.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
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
        Me.hgDocumentInfo.AllowButtonSpecToolTips = True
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
        Me.hgDocumentInfo.ValuesPrimary.Heading = resources.GetString("hgDocumentInfo.ValuesPrimary.Heading")
        Me.hgDocumentInfo.ValuesPrimary.Image = Nothing
        '
        'btnDocumentAdd
        '
        resources.ApplyResources(Me.btnDocumentAdd, "btnDocumentAdd")
        Me.btnDocumentAdd.UniqueName = "47871A5F45F34242B81E4FAA8A111FFF"
        '
        'btnDocumentEdit
        '
        resources.ApplyResources(Me.btnDocumentEdit, "btnDocumentEdit")
        Me.btnDocumentEdit.UniqueName = "A7B50FAE9DEC41BBA045AD5BDCCC1111"
        '
        'btnDocumentDelete
        '
        resources.ApplyResources(Me.btnDocumentDelete, "btnDocumentDelete")
        Me.btnDocumentDelete.UniqueName = "277957703CF3434A8053927F7E3F4C0C"
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Values.Text = resources.GetString("chkAll.Values.Text")
        '
        'dgDocumentType
        '
        Me.dgDocumentType.AllowUserToAddRows = False
        Me.dgDocumentType.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgDocumentType, "dgDocumentType")
        Me.dgDocumentType.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgDocumentType.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgDocumentType.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDocumentType.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDocumentType.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDocumentType.HideOuterBorders = True
        Me.dgDocumentType.Name = "dgDocumentType"
        Me.dgDocumentType.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgDocumentType.StandardTab = True
        Me.dgDocumentType.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'txtSwipeCard
        '
        resources.ApplyResources(Me.txtSwipeCard, "txtSwipeCard")
        Me.txtSwipeCard.Name = "txtSwipeCard"
        '
        'GuestDetailsForm3
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgMain)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.txtSwipeCard)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "la"
        Me.ShowInTaskbar = False
        Me.cmsPhoneNo.ResumeLayout(False)
        Me.cmsAddress.ResumeLayout(False)
        Me.cmsEmail.ResumeLayout(False)
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.Panel.ResumeLayout(False)
        Me.hgMain.Panel.PerformLayout()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.ResumeLayout(False)
        CType(Me.hgDNR.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDNR.Panel.ResumeLayout(False)
        CType(Me.hgDNR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDNR.ResumeLayout(False)
        CType(Me.dgDNR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.cboPrimary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboContactCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGuestPicture, System.ComponentModel.ISupportInitialize).EndInit()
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
        Me.PerformLayout()

    End Sub


#End Region

End Class
