Partial Class GuestDetailsForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GuestDetailsForm2))
        Me.hgButtons = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnBack = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnNext = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgGuestInstruction = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.picLeft = New System.Windows.Forms.PictureBox()
        Me.hgGuestInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnGuestSearch = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnGuestSwipe = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnGuestScanID = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnGuestScanPassport = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnGuestSignature = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.txtCountry = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtZipCode = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.btnGetZipData = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.chkPrimary = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.cboPrimary = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblExpiryDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.dtpExpiryDate = New System.Windows.Forms.DateTimePicker()
        Me.txtRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.btnRemark = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.cmsRemark = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsmGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCheckIn = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCheckOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmInHouse = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPayment = New System.Windows.Forms.ToolStripMenuItem()
        Me.gbGuestPicture = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.picGuestPicture = New System.Windows.Forms.PictureBox()
        Me.txtEmail = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtPhoneNumber = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.cboBusinessSourceCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.btnBusinessSource = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnGroup = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnFullName = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnPhone = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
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
        Me.btnEmail = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.cmsEmail = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsmEmail1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmEmail2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmEmail3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAddress = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.cmsAddress = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsmBusinessAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHomeAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOtherAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkPrimaryEmail = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkPrimaryPhoneNo = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.txtStreet = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblContactInfo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtGroupName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtFullName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.chkPrimaryAddress = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.hgStayInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.ButtonSpecHeaderGroup1 = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.dtpInDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpInTime = New System.Windows.Forms.DateTimePicker()
        Me.nduNoOfDays = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.nduNoOfHours = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.dtpOutDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpOutTime = New System.Windows.Forms.DateTimePicker()
        Me.lblGroupInDateTime = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblNoofDays = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblGroupOutDateTime = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        CType(Me.hgButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgButtons.Panel.SuspendLayout()
        Me.hgButtons.SuspendLayout()
        CType(Me.hgGuestInstruction, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGuestInstruction.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGuestInstruction.Panel.SuspendLayout()
        Me.hgGuestInstruction.SuspendLayout()
        CType(Me.picLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGuestInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGuestInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGuestInfo.Panel.SuspendLayout()
        Me.hgGuestInfo.SuspendLayout()
        CType(Me.cboPrimary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsRemark.SuspendLayout()
        CType(Me.gbGuestPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbGuestPicture.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGuestPicture.Panel.SuspendLayout()
        Me.gbGuestPicture.SuspendLayout()
        CType(Me.picGuestPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBusinessSourceCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsPhoneNo.SuspendLayout()
        Me.cmsEmail.SuspendLayout()
        Me.cmsAddress.SuspendLayout()
        CType(Me.hgStayInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgStayInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgStayInfo.Panel.SuspendLayout()
        Me.hgStayInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'hgButtons
        '
        resources.ApplyResources(Me.hgButtons, Global.Reports.ResourceStrings.StringTable.GetString2(155832))
        Me.hgButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.hgButtons.HeaderVisiblePrimary = False
        Me.hgButtons.HeaderVisibleSecondary = False
        Me.hgButtons.Name = Global.Reports.ResourceStrings.StringTable.GetString2(155836)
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
        resources.ApplyResources(Me.btnBack, Global.Reports.ResourceStrings.StringTable.GetString2(155840))
        Me.btnBack.Name = Global.Reports.ResourceStrings.StringTable.GetString2(155844)
        Me.btnBack.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(155848))
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, Global.Reports.ResourceStrings.StringTable.GetString2(155852))
        Me.btnClose.Name = Global.Reports.ResourceStrings.StringTable.GetString2(155856)
        Me.btnClose.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(155860))
        '
        'btnNext
        '
        resources.ApplyResources(Me.btnNext, Global.Reports.ResourceStrings.StringTable.GetString2(155864))
        Me.btnNext.Name = Global.Reports.ResourceStrings.StringTable.GetString2(155868)
        Me.btnNext.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(155872))
        '
        'hgGuestInstruction
        '
        resources.ApplyResources(Me.hgGuestInstruction, Global.Reports.ResourceStrings.StringTable.GetString2(155876))
        Me.hgGuestInstruction.HeaderVisiblePrimary = False
        Me.hgGuestInstruction.HeaderVisibleSecondary = False
        Me.hgGuestInstruction.Name = Global.Reports.ResourceStrings.StringTable.GetString2(155880)
        '
        'hgGuestInstruction.Panel
        '
        Me.hgGuestInstruction.Panel.Controls.Add(Me.picLeft)
        Me.hgGuestInstruction.ValuesPrimary.Image = Nothing
        '
        'picLeft
        '
        Me.picLeft.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.picLeft, Global.Reports.ResourceStrings.StringTable.GetString2(155884))
        Me.picLeft.ErrorImage = Nothing
        Me.picLeft.InitialImage = Nothing
        Me.picLeft.Name = Global.Reports.ResourceStrings.StringTable.GetString2(155888)
        Me.picLeft.TabStop = False
        '
        'hgGuestInfo
        '
        Me.hgGuestInfo.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnGuestSearch, Me.btnGuestSwipe, Me.btnGuestScanID, Me.btnGuestScanPassport, Me.btnGuestSignature})
        Me.hgGuestInfo.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgGuestInfo.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgGuestInfo, Global.Reports.ResourceStrings.StringTable.GetString2(155892))
        Me.hgGuestInfo.Name = Global.Reports.ResourceStrings.StringTable.GetString2(155896)
        '
        'hgGuestInfo.Panel
        '
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtCountry)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtZipCode)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtState)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtCity)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimary)
        Me.hgGuestInfo.Panel.Controls.Add(Me.cboPrimary)
        Me.hgGuestInfo.Panel.Controls.Add(Me.lblExpiryDate)
        Me.hgGuestInfo.Panel.Controls.Add(Me.dtpExpiryDate)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtRemark)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnRemark)
        Me.hgGuestInfo.Panel.Controls.Add(Me.gbGuestPicture)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtEmail)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtPhoneNumber)
        Me.hgGuestInfo.Panel.Controls.Add(Me.cboBusinessSourceCategory)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnBusinessSource)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnGroup)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnFullName)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnPhone)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnEmail)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnAddress)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimaryEmail)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimaryPhoneNo)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtStreet)
        Me.hgGuestInfo.Panel.Controls.Add(Me.lblContactInfo)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtGroupName)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtFullName)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimaryAddress)
        Me.hgGuestInfo.ValuesPrimary.Heading = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(155900))
        Me.hgGuestInfo.ValuesPrimary.Image = Nothing
        '
        'btnGuestSearch
        '
        resources.ApplyResources(Me.btnGuestSearch, Global.Reports.ResourceStrings.StringTable.GetString2(155904))
        Me.btnGuestSearch.UniqueName = Global.Reports.ResourceStrings.StringTable.GetString2(155908)
        '
        'btnGuestSwipe
        '
        resources.ApplyResources(Me.btnGuestSwipe, Global.Reports.ResourceStrings.StringTable.GetString2(155912))
        Me.btnGuestSwipe.UniqueName = Global.Reports.ResourceStrings.StringTable.GetString2(155916)
        '
        'btnGuestScanID
        '
        resources.ApplyResources(Me.btnGuestScanID, Global.Reports.ResourceStrings.StringTable.GetString2(155920))
        Me.btnGuestScanID.UniqueName = Global.Reports.ResourceStrings.StringTable.GetString2(155924)
        '
        'btnGuestScanPassport
        '
        resources.ApplyResources(Me.btnGuestScanPassport, Global.Reports.ResourceStrings.StringTable.GetString2(155928))
        Me.btnGuestScanPassport.UniqueName = Global.Reports.ResourceStrings.StringTable.GetString2(155932)
        '
        'btnGuestSignature
        '
        resources.ApplyResources(Me.btnGuestSignature, Global.Reports.ResourceStrings.StringTable.GetString2(155936))
        Me.btnGuestSignature.UniqueName = Global.Reports.ResourceStrings.StringTable.GetString2(155940)
        '
        'txtCountry
        '
        Me.txtCountry.AlwaysActive = False
        Me.txtCountry.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCountry, Global.Reports.ResourceStrings.StringTable.GetString2(155944))
        Me.txtCountry.Name = Global.Reports.ResourceStrings.StringTable.GetString2(155948)
        '
        'txtZipCode
        '
        Me.txtZipCode.AlwaysActive = False
        Me.txtZipCode.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnGetZipData})
        Me.txtZipCode.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtZipCode, Global.Reports.ResourceStrings.StringTable.GetString2(155952))
        Me.txtZipCode.Name = Global.Reports.ResourceStrings.StringTable.GetString2(155956)
        '
        'btnGetZipData
        '
        resources.ApplyResources(Me.btnGetZipData, Global.Reports.ResourceStrings.StringTable.GetString2(155960))
        Me.btnGetZipData.UniqueName = Global.Reports.ResourceStrings.StringTable.GetString2(155964)
        '
        'txtState
        '
        Me.txtState.AlwaysActive = False
        Me.txtState.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtState, Global.Reports.ResourceStrings.StringTable.GetString2(155968))
        Me.txtState.Name = Global.Reports.ResourceStrings.StringTable.GetString2(155972)
        '
        'txtCity
        '
        Me.txtCity.AlwaysActive = False
        Me.txtCity.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCity, Global.Reports.ResourceStrings.StringTable.GetString2(155976))
        Me.txtCity.Name = Global.Reports.ResourceStrings.StringTable.GetString2(155980)
        '
        'chkPrimary
        '
        Me.chkPrimary.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimary, Global.Reports.ResourceStrings.StringTable.GetString2(155984))
        Me.chkPrimary.Name = Global.Reports.ResourceStrings.StringTable.GetString2(155988)
        Me.chkPrimary.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(155992))
        '
        'cboPrimary
        '
        Me.cboPrimary.AlwaysActive = False
        Me.cboPrimary.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboPrimary.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboPrimary.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrimary.DropDownWidth = 132
        Me.cboPrimary.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboPrimary, Global.Reports.ResourceStrings.StringTable.GetString2(155996))
        Me.cboPrimary.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156000)
        '
        'lblExpiryDate
        '
        resources.ApplyResources(Me.lblExpiryDate, Global.Reports.ResourceStrings.StringTable.GetString2(156004))
        Me.lblExpiryDate.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156008)
        Me.lblExpiryDate.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(156012))
        '
        'dtpExpiryDate
        '
        Me.dtpExpiryDate.Checked = False
        resources.ApplyResources(Me.dtpExpiryDate, Global.Reports.ResourceStrings.StringTable.GetString2(156016))
        Me.dtpExpiryDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpExpiryDate.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156020)
        Me.dtpExpiryDate.ShowCheckBox = True
        Me.dtpExpiryDate.Value = New Date(2007, 8, 7, 0, 0, 0, 0)
        '
        'txtRemark
        '
        Me.txtRemark.AlwaysActive = False
        Me.txtRemark.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRemark, Global.Reports.ResourceStrings.StringTable.GetString2(156024))
        Me.txtRemark.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156028)
        '
        'btnRemark
        '
        Me.btnRemark.ContextMenuStrip = Me.cmsRemark
        resources.ApplyResources(Me.btnRemark, Global.Reports.ResourceStrings.StringTable.GetString2(156032))
        Me.btnRemark.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156036)
        Me.btnRemark.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnRemark.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnRemark.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(156040))
        '
        'cmsRemark
        '
        resources.ApplyResources(Me.cmsRemark, Global.Reports.ResourceStrings.StringTable.GetString2(156044))
        Me.cmsRemark.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmGroup, Me.tsmCheckIn, Me.tsmCheckOut, Me.tsmInHouse, Me.tsmPayment})
        Me.cmsRemark.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156048)
        '
        'tsmGroup
        '
        Me.tsmGroup.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156052)
        resources.ApplyResources(Me.tsmGroup, Global.Reports.ResourceStrings.StringTable.GetString2(156056))
        '
        'tsmCheckIn
        '
        Me.tsmCheckIn.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156060)
        resources.ApplyResources(Me.tsmCheckIn, Global.Reports.ResourceStrings.StringTable.GetString2(156064))
        '
        'tsmCheckOut
        '
        Me.tsmCheckOut.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156068)
        resources.ApplyResources(Me.tsmCheckOut, Global.Reports.ResourceStrings.StringTable.GetString2(156072))
        '
        'tsmInHouse
        '
        Me.tsmInHouse.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156076)
        resources.ApplyResources(Me.tsmInHouse, Global.Reports.ResourceStrings.StringTable.GetString2(156080))
        '
        'tsmPayment
        '
        Me.tsmPayment.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156084)
        resources.ApplyResources(Me.tsmPayment, Global.Reports.ResourceStrings.StringTable.GetString2(156088))
        '
        'gbGuestPicture
        '
        resources.ApplyResources(Me.gbGuestPicture, Global.Reports.ResourceStrings.StringTable.GetString2(156092))
        Me.gbGuestPicture.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156096)
        '
        'gbGuestPicture.Panel
        '
        Me.gbGuestPicture.Panel.Controls.Add(Me.picGuestPicture)
        '
        'picGuestPicture
        '
        Me.picGuestPicture.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.picGuestPicture, Global.Reports.ResourceStrings.StringTable.GetString2(156100))
        Me.picGuestPicture.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156104)
        Me.picGuestPicture.TabStop = False
        '
        'txtEmail
        '
        Me.txtEmail.AlwaysActive = False
        Me.txtEmail.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtEmail, Global.Reports.ResourceStrings.StringTable.GetString2(156108))
        Me.txtEmail.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156112)
        '
        'txtPhoneNumber
        '
        Me.txtPhoneNumber.AlwaysActive = False
        Me.txtPhoneNumber.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPhoneNumber, Global.Reports.ResourceStrings.StringTable.GetString2(156116))
        Me.txtPhoneNumber.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156120)
        '
        'cboBusinessSourceCategory
        '
        Me.cboBusinessSourceCategory.AlwaysActive = False
        Me.cboBusinessSourceCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBusinessSourceCategory.DropDownWidth = 132
        Me.cboBusinessSourceCategory.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBusinessSourceCategory, Global.Reports.ResourceStrings.StringTable.GetString2(156124))
        Me.cboBusinessSourceCategory.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156128)
        '
        'btnBusinessSource
        '
        resources.ApplyResources(Me.btnBusinessSource, Global.Reports.ResourceStrings.StringTable.GetString2(156132))
        Me.btnBusinessSource.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156136)
        Me.btnBusinessSource.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnBusinessSource.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnBusinessSource.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(156140))
        '
        'btnGroup
        '
        resources.ApplyResources(Me.btnGroup, Global.Reports.ResourceStrings.StringTable.GetString2(156144))
        Me.btnGroup.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156148)
        Me.btnGroup.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnGroup.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnGroup.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(156152))
        '
        'btnFullName
        '
        resources.ApplyResources(Me.btnFullName, Global.Reports.ResourceStrings.StringTable.GetString2(156156))
        Me.btnFullName.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156160)
        Me.btnFullName.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnFullName.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnFullName.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(156164))
        '
        'btnPhone
        '
        Me.btnPhone.ContextMenuStrip = Me.cmsPhoneNo
        resources.ApplyResources(Me.btnPhone, Global.Reports.ResourceStrings.StringTable.GetString2(156168))
        Me.btnPhone.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156172)
        Me.btnPhone.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnPhone.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnPhone.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(156176))
        '
        'cmsPhoneNo
        '
        resources.ApplyResources(Me.cmsPhoneNo, Global.Reports.ResourceStrings.StringTable.GetString2(156180))
        Me.cmsPhoneNo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmBusinessPhoneNo1, Me.tsmBusinessPhoneNo2, Me.tsmBusinessFaxNo, Me.tsmHomePhoneNo1, Me.tsmHomePhoneNo2, Me.tsmHomeFaxNo, Me.tsmMobileNo, Me.tsmOtherPhoneNo, Me.tsmOtherFaxNo})
        Me.cmsPhoneNo.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156184)
        '
        'tsmBusinessPhoneNo1
        '
        Me.tsmBusinessPhoneNo1.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156188)
        resources.ApplyResources(Me.tsmBusinessPhoneNo1, Global.Reports.ResourceStrings.StringTable.GetString2(156192))
        '
        'tsmBusinessPhoneNo2
        '
        Me.tsmBusinessPhoneNo2.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156196)
        resources.ApplyResources(Me.tsmBusinessPhoneNo2, Global.Reports.ResourceStrings.StringTable.GetString2(156200))
        '
        'tsmBusinessFaxNo
        '
        Me.tsmBusinessFaxNo.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156204)
        resources.ApplyResources(Me.tsmBusinessFaxNo, Global.Reports.ResourceStrings.StringTable.GetString2(156208))
        '
        'tsmHomePhoneNo1
        '
        Me.tsmHomePhoneNo1.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156212)
        resources.ApplyResources(Me.tsmHomePhoneNo1, Global.Reports.ResourceStrings.StringTable.GetString2(156216))
        '
        'tsmHomePhoneNo2
        '
        Me.tsmHomePhoneNo2.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156220)
        resources.ApplyResources(Me.tsmHomePhoneNo2, Global.Reports.ResourceStrings.StringTable.GetString2(156224))
        '
        'tsmHomeFaxNo
        '
        Me.tsmHomeFaxNo.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156228)
        resources.ApplyResources(Me.tsmHomeFaxNo, Global.Reports.ResourceStrings.StringTable.GetString2(156232))
        '
        'tsmMobileNo
        '
        Me.tsmMobileNo.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156236)
        resources.ApplyResources(Me.tsmMobileNo, Global.Reports.ResourceStrings.StringTable.GetString2(156240))
        '
        'tsmOtherPhoneNo
        '
        Me.tsmOtherPhoneNo.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156244)
        resources.ApplyResources(Me.tsmOtherPhoneNo, Global.Reports.ResourceStrings.StringTable.GetString2(156248))
        '
        'tsmOtherFaxNo
        '
        Me.tsmOtherFaxNo.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156252)
        resources.ApplyResources(Me.tsmOtherFaxNo, Global.Reports.ResourceStrings.StringTable.GetString2(156256))
        '
        'btnEmail
        '
        Me.btnEmail.ContextMenuStrip = Me.cmsEmail
        resources.ApplyResources(Me.btnEmail, Global.Reports.ResourceStrings.StringTable.GetString2(156260))
        Me.btnEmail.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156264)
        Me.btnEmail.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnEmail.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnEmail.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(156268))
        '
        'cmsEmail
        '
        resources.ApplyResources(Me.cmsEmail, Global.Reports.ResourceStrings.StringTable.GetString2(156272))
        Me.cmsEmail.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmEmail1, Me.tsmEmail2, Me.tsmEmail3})
        Me.cmsEmail.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156276)
        '
        'tsmEmail1
        '
        Me.tsmEmail1.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156280)
        resources.ApplyResources(Me.tsmEmail1, Global.Reports.ResourceStrings.StringTable.GetString2(156284))
        '
        'tsmEmail2
        '
        Me.tsmEmail2.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156288)
        resources.ApplyResources(Me.tsmEmail2, Global.Reports.ResourceStrings.StringTable.GetString2(156292))
        '
        'tsmEmail3
        '
        Me.tsmEmail3.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156296)
        resources.ApplyResources(Me.tsmEmail3, Global.Reports.ResourceStrings.StringTable.GetString2(156300))
        '
        'btnAddress
        '
        Me.btnAddress.ContextMenuStrip = Me.cmsAddress
        resources.ApplyResources(Me.btnAddress, Global.Reports.ResourceStrings.StringTable.GetString2(156304))
        Me.btnAddress.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156308)
        Me.btnAddress.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnAddress.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnAddress.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(156312))
        '
        'cmsAddress
        '
        resources.ApplyResources(Me.cmsAddress, Global.Reports.ResourceStrings.StringTable.GetString2(156316))
        Me.cmsAddress.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmBusinessAdd, Me.tsmHomeAdd, Me.tsmOtherAdd})
        Me.cmsAddress.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156320)
        '
        'tsmBusinessAdd
        '
        Me.tsmBusinessAdd.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156324)
        resources.ApplyResources(Me.tsmBusinessAdd, Global.Reports.ResourceStrings.StringTable.GetString2(156328))
        '
        'tsmHomeAdd
        '
        Me.tsmHomeAdd.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156332)
        resources.ApplyResources(Me.tsmHomeAdd, Global.Reports.ResourceStrings.StringTable.GetString2(156336))
        '
        'tsmOtherAdd
        '
        Me.tsmOtherAdd.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156340)
        resources.ApplyResources(Me.tsmOtherAdd, Global.Reports.ResourceStrings.StringTable.GetString2(156344))
        '
        'chkPrimaryEmail
        '
        Me.chkPrimaryEmail.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimaryEmail, Global.Reports.ResourceStrings.StringTable.GetString2(156348))
        Me.chkPrimaryEmail.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156352)
        Me.chkPrimaryEmail.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(156356))
        '
        'chkPrimaryPhoneNo
        '
        Me.chkPrimaryPhoneNo.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimaryPhoneNo, Global.Reports.ResourceStrings.StringTable.GetString2(156360))
        Me.chkPrimaryPhoneNo.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156364)
        Me.chkPrimaryPhoneNo.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(156368))
        '
        'txtStreet
        '
        Me.txtStreet.AlwaysActive = False
        Me.txtStreet.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtStreet, Global.Reports.ResourceStrings.StringTable.GetString2(156372))
        Me.txtStreet.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156376)
        '
        'lblContactInfo
        '
        resources.ApplyResources(Me.lblContactInfo, Global.Reports.ResourceStrings.StringTable.GetString2(156380))
        Me.lblContactInfo.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156384)
        Me.lblContactInfo.StateCommon.ShortText.Font = New System.Drawing.Font(Global.Reports.ResourceStrings.StringTable.GetString2(156388), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContactInfo.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(156392))
        '
        'txtGroupName
        '
        Me.txtGroupName.AlwaysActive = False
        Me.txtGroupName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtGroupName, Global.Reports.ResourceStrings.StringTable.GetString2(156396))
        Me.txtGroupName.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156400)
        '
        'txtFullName
        '
        Me.txtFullName.AlwaysActive = False
        Me.txtFullName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFullName, Global.Reports.ResourceStrings.StringTable.GetString2(156404))
        Me.txtFullName.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156408)
        '
        'chkPrimaryAddress
        '
        Me.chkPrimaryAddress.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimaryAddress, Global.Reports.ResourceStrings.StringTable.GetString2(156412))
        Me.chkPrimaryAddress.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156416)
        Me.chkPrimaryAddress.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(156420))
        '
        'hgStayInfo
        '
        Me.hgStayInfo.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.ButtonSpecHeaderGroup1})
        Me.hgStayInfo.HeaderPositionSecondary = ComponentFactory.Krypton.Toolkit.VisualOrientation.Top
        Me.hgStayInfo.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgStayInfo.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgStayInfo, Global.Reports.ResourceStrings.StringTable.GetString2(156424))
        Me.hgStayInfo.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156428)
        '
        'hgStayInfo.Panel
        '
        Me.hgStayInfo.Panel.Controls.Add(Me.dtpInDate)
        Me.hgStayInfo.Panel.Controls.Add(Me.dtpInTime)
        Me.hgStayInfo.Panel.Controls.Add(Me.nduNoOfDays)
        Me.hgStayInfo.Panel.Controls.Add(Me.nduNoOfHours)
        Me.hgStayInfo.Panel.Controls.Add(Me.dtpOutDate)
        Me.hgStayInfo.Panel.Controls.Add(Me.dtpOutTime)
        Me.hgStayInfo.Panel.Controls.Add(Me.lblGroupInDateTime)
        Me.hgStayInfo.Panel.Controls.Add(Me.lblNoofDays)
        Me.hgStayInfo.Panel.Controls.Add(Me.lblGroupOutDateTime)
        Me.hgStayInfo.ValuesPrimary.Heading = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(156432))
        Me.hgStayInfo.ValuesPrimary.Image = Nothing
        Me.hgStayInfo.ValuesSecondary.Description = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(156436))
        '
        'ButtonSpecHeaderGroup1
        '
        resources.ApplyResources(Me.ButtonSpecHeaderGroup1, Global.Reports.ResourceStrings.StringTable.GetString2(156440))
        Me.ButtonSpecHeaderGroup1.UniqueName = Global.Reports.ResourceStrings.StringTable.GetString2(156444)
        '
        'dtpInDate
        '
        resources.ApplyResources(Me.dtpInDate, Global.Reports.ResourceStrings.StringTable.GetString2(156448))
        Me.dtpInDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpInDate.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156452)
        Me.dtpInDate.Value = New Date(2007, 8, 7, 0, 0, 0, 0)
        '
        'dtpInTime
        '
        resources.ApplyResources(Me.dtpInTime, Global.Reports.ResourceStrings.StringTable.GetString2(156456))
        Me.dtpInTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpInTime.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156460)
        Me.dtpInTime.ShowUpDown = True
        Me.dtpInTime.Value = New Date(2007, 8, 17, 0, 0, 0, 0)
        '
        'nduNoOfDays
        '
        Me.nduNoOfDays.AlwaysActive = False
        Me.nduNoOfDays.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduNoOfDays, Global.Reports.ResourceStrings.StringTable.GetString2(156464))
        Me.nduNoOfDays.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nduNoOfDays.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nduNoOfDays.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156468)
        Me.nduNoOfDays.ReadOnly = True
        Me.nduNoOfDays.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nduNoOfHours
        '
        Me.nduNoOfHours.AlwaysActive = False
        Me.nduNoOfHours.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduNoOfHours, Global.Reports.ResourceStrings.StringTable.GetString2(156472))
        Me.nduNoOfHours.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nduNoOfHours.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156476)
        Me.nduNoOfHours.ReadOnly = True
        Me.nduNoOfHours.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'dtpOutDate
        '
        resources.ApplyResources(Me.dtpOutDate, Global.Reports.ResourceStrings.StringTable.GetString2(156480))
        Me.dtpOutDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpOutDate.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156484)
        Me.dtpOutDate.Value = New Date(2007, 8, 7, 0, 0, 0, 0)
        '
        'dtpOutTime
        '
        resources.ApplyResources(Me.dtpOutTime, Global.Reports.ResourceStrings.StringTable.GetString2(156488))
        Me.dtpOutTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpOutTime.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156492)
        Me.dtpOutTime.ShowUpDown = True
        Me.dtpOutTime.Value = New Date(2008, 4, 25, 0, 0, 0, 0)
        '
        'lblGroupInDateTime
        '
        resources.ApplyResources(Me.lblGroupInDateTime, Global.Reports.ResourceStrings.StringTable.GetString2(156496))
        Me.lblGroupInDateTime.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156500)
        Me.lblGroupInDateTime.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(156504))
        '
        'lblNoofDays
        '
        resources.ApplyResources(Me.lblNoofDays, Global.Reports.ResourceStrings.StringTable.GetString2(156508))
        Me.lblNoofDays.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156512)
        Me.lblNoofDays.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(156516))
        '
        'lblGroupOutDateTime
        '
        resources.ApplyResources(Me.lblGroupOutDateTime, Global.Reports.ResourceStrings.StringTable.GetString2(156520))
        Me.lblGroupOutDateTime.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156524)
        Me.lblGroupOutDateTime.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(156528))
        '
        'GuestDetailsForm2
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, Global.Reports.ResourceStrings.StringTable.GetString2(156532))
        Me.Controls.Add(Me.hgStayInfo)
        Me.Controls.Add(Me.hgGuestInfo)
        Me.Controls.Add(Me.hgGuestInstruction)
        Me.Controls.Add(Me.hgButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = Global.Reports.ResourceStrings.StringTable.GetString2(156536)
        Me.ShowInTaskbar = False
        CType(Me.hgButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgButtons.Panel.ResumeLayout(False)
        CType(Me.hgButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgButtons.ResumeLayout(False)
        CType(Me.hgGuestInstruction.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestInstruction.Panel.ResumeLayout(False)
        CType(Me.hgGuestInstruction, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestInstruction.ResumeLayout(False)
        CType(Me.picLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgGuestInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestInfo.Panel.ResumeLayout(False)
        Me.hgGuestInfo.Panel.PerformLayout()
        CType(Me.hgGuestInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestInfo.ResumeLayout(False)
        CType(Me.cboPrimary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsRemark.ResumeLayout(False)
        CType(Me.gbGuestPicture.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGuestPicture.Panel.ResumeLayout(False)
        CType(Me.gbGuestPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGuestPicture.ResumeLayout(False)
        CType(Me.picGuestPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBusinessSourceCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsPhoneNo.ResumeLayout(False)
        Me.cmsEmail.ResumeLayout(False)
        Me.cmsAddress.ResumeLayout(False)
        CType(Me.hgStayInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgStayInfo.Panel.ResumeLayout(False)
        Me.hgStayInfo.Panel.PerformLayout()
        CType(Me.hgStayInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgStayInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private _components As System.ComponentModel.IContainer
    Friend WithEvents hgButtons As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnBack As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnNext As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgGuestInstruction As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents picLeft As System.Windows.Forms.PictureBox
    Friend WithEvents hgGuestInfo As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnGuestSearch As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnGuestSwipe As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnGuestScanID As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnGuestScanPassport As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnGuestSignature As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents txtCountry As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtZipCode As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnGetZipData As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents txtState As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtCity As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkPrimary As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents cboPrimary As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblExpiryDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpExpiryDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtRemark As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnRemark As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents cmsRemark As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCheckIn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCheckOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmInHouse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPayment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gbGuestPicture As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents picGuestPicture As System.Windows.Forms.PictureBox
    Friend WithEvents txtEmail As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtPhoneNumber As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboBusinessSourceCategory As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents btnBusinessSource As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnGroup As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnFullName As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnPhone As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents cmsPhoneNo As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmBusinessPhoneNo1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmBusinessPhoneNo2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmBusinessFaxNo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHomePhoneNo1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHomePhoneNo2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHomeFaxNo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmMobileNo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOtherPhoneNo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOtherFaxNo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEmail As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents cmsEmail As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmEmail1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmEmail2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmEmail3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAddress As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents cmsAddress As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmBusinessAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHomeAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOtherAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkPrimaryEmail As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkPrimaryPhoneNo As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtStreet As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblContactInfo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtGroupName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtFullName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkPrimaryAddress As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents hgStayInfo As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents ButtonSpecHeaderGroup1 As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents dtpInDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpInTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents nduNoOfDays As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents nduNoOfHours As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents dtpOutDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpOutTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblGroupInDateTime As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblNoofDays As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblGroupOutDateTime As ComponentFactory.Krypton.Toolkit.KryptonLabel

End Class
