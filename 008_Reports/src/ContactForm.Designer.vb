<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ContactForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ContactForm))
        Me.cmsPhoneNo = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmBusinessPhoneNo1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmBusinessPhoneNo2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmBusinessFaxNo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHomePhoneNo1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHomePhoneNo2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHomeFaxNo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMobileNo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOtherPhoneNo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOtherFaxNo = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAddress = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmBusinessAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHomeAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOtherAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.txtCountry = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtZipCode = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.btnGetZipData = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtEmail = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtStreet = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtPhoneNumber = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.chkPrimary = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.cboPrimary = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.txtRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.btnRemark = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.cmsRemark = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnGroup = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.txtGroupName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.chkPrimaryAddress = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.btnFullName = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnPhone = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.btnEmail = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.cmsEmail = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmBusinessEmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHomeEmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOtherEmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAddress = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.chkPrimaryEmail = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkPrimaryPhoneNo = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.lblContactInfo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtFullName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.chkVehicleAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.dgVehicleDetail = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.cmsPhoneNo.SuspendLayout()
        Me.cmsAddress.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMain.Panel.SuspendLayout()
        Me.hgMain.SuspendLayout()
        CType(Me.cboPrimary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsRemark.SuspendLayout()
        Me.cmsEmail.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgVehicleDetail, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.cmsAddress.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmBusinessAdd, Me.tsmHomeAdd, Me.tsmOtherAdd})
        Me.cmsAddress.Name = "cmsPhoneNo"
        resources.ApplyResources(Me.cmsAddress, "cmsAddress")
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
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelAlternate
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
        resources.ApplyResources(Me.hgMain, "hgMain")
        Me.hgMain.HeaderVisibleSecondary = False
        Me.hgMain.Name = "hgMain"
        '
        'hgMain.Panel
        '
        Me.hgMain.Panel.Controls.Add(Me.txtCountry)
        Me.hgMain.Panel.Controls.Add(Me.txtZipCode)
        Me.hgMain.Panel.Controls.Add(Me.txtState)
        Me.hgMain.Panel.Controls.Add(Me.txtCity)
        Me.hgMain.Panel.Controls.Add(Me.txtEmail)
        Me.hgMain.Panel.Controls.Add(Me.txtStreet)
        Me.hgMain.Panel.Controls.Add(Me.txtPhoneNumber)
        Me.hgMain.Panel.Controls.Add(Me.chkPrimary)
        Me.hgMain.Panel.Controls.Add(Me.cboPrimary)
        Me.hgMain.Panel.Controls.Add(Me.txtRemark)
        Me.hgMain.Panel.Controls.Add(Me.btnRemark)
        Me.hgMain.Panel.Controls.Add(Me.btnGroup)
        Me.hgMain.Panel.Controls.Add(Me.txtGroupName)
        Me.hgMain.Panel.Controls.Add(Me.chkPrimaryAddress)
        Me.hgMain.Panel.Controls.Add(Me.btnFullName)
        Me.hgMain.Panel.Controls.Add(Me.btnPhone)
        Me.hgMain.Panel.Controls.Add(Me.btnEmail)
        Me.hgMain.Panel.Controls.Add(Me.btnAddress)
        Me.hgMain.Panel.Controls.Add(Me.chkPrimaryEmail)
        Me.hgMain.Panel.Controls.Add(Me.chkPrimaryPhoneNo)
        Me.hgMain.Panel.Controls.Add(Me.lblContactInfo)
        Me.hgMain.Panel.Controls.Add(Me.txtFullName)
        Me.hgMain.Panel.Controls.Add(Me.PictureBox1)
        Me.hgMain.ValuesPrimary.Heading = resources.GetString("hgMain.ValuesPrimary.Heading")
        Me.hgMain.ValuesPrimary.Image = Nothing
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
        Me.btnGetZipData.UniqueName = "85DF23CE90384A06D5BC103BB891DEDA"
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
        'txtRemark
        '
        Me.txtRemark.AlwaysActive = False
        Me.txtRemark.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'btnRemark
        '
        Me.btnRemark.ContextMenuStrip = Me.cmsRemark
        resources.ApplyResources(Me.btnRemark, "btnRemark")
        Me.btnRemark.Name = "btnRemark"
        Me.btnRemark.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnRemark.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnRemark.Values.Text = resources.GetString("btnRemark.Values.Text")
        '
        'cmsRemark
        '
        resources.ApplyResources(Me.cmsRemark, "cmsRemark")
        Me.cmsRemark.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmGroup})
        Me.cmsRemark.Name = "cmsRemark"
        '
        'tsmGroup
        '
        Me.tsmGroup.Name = "tsmGroup"
        resources.ApplyResources(Me.tsmGroup, "tsmGroup")
        '
        'btnGroup
        '
        resources.ApplyResources(Me.btnGroup, "btnGroup")
        Me.btnGroup.Name = "btnGroup"
        Me.btnGroup.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnGroup.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnGroup.Values.Text = resources.GetString("btnGroup.Values.Text")
        '
        'txtGroupName
        '
        Me.txtGroupName.AlwaysActive = False
        Me.txtGroupName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtGroupName, "txtGroupName")
        Me.txtGroupName.Name = "txtGroupName"
        '
        'chkPrimaryAddress
        '
        Me.chkPrimaryAddress.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimaryAddress, "chkPrimaryAddress")
        Me.chkPrimaryAddress.Name = "chkPrimaryAddress"
        Me.chkPrimaryAddress.TabStop = False
        Me.chkPrimaryAddress.Values.Text = resources.GetString("chkPrimaryAddress.Values.Text")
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
        Me.lblContactInfo.StateCommon.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContactInfo.Values.Text = resources.GetString("lblContactInfo.Values.Text")
        '
        'txtFullName
        '
        Me.txtFullName.AlwaysActive = False
        Me.txtFullName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFullName, "txtFullName")
        Me.txtFullName.Name = "txtFullName"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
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
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Values.Text = resources.GetString("chkAll.Values.Text")
        '
        'ContactForm
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.ContextMenuStrip = Nothing
        Me.Controls.Add(Me.hgMain)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ContactForm"
        Me.ShowInTaskbar = False
        Me.cmsPhoneNo.ResumeLayout(False)
        Me.cmsAddress.ResumeLayout(False)
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.Panel.ResumeLayout(False)
        Me.hgMain.Panel.PerformLayout()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.ResumeLayout(False)
        CType(Me.cboPrimary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsRemark.ResumeLayout(False)
        Me.cmsEmail.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgVehicleDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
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
    Friend WithEvents cmsAddress As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmBusinessAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHomeAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOtherAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents txtFullName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblContactInfo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtPhoneNumber As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtEmail As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtStreet As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkPrimaryPhoneNo As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkPrimaryEmail As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents btnAddress As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents btnEmail As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents btnPhone As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents btnFullName As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents chkPrimaryAddress As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkVehicleAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dgVehicleDetail As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents btnGroup As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents txtGroupName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtRemark As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnRemark As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents cboPrimary As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkPrimary As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents cmsEmail As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmBusinessEmail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHomeEmail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOtherEmail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtCountry As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtZipCode As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtState As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtCity As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnGetZipData As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents cmsRemark As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmGroup As System.Windows.Forms.ToolStripMenuItem
End Class
