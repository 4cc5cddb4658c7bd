<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GuestListDialog
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GuestListDialog))
        Me.hgGuestList = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.hgGuestInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnCompany = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnFullName = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.cboGuestCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblGuestCategory = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.hgDocumentInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.dgDocumentType = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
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
        Me.chkPrimaryAddress = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.btnPhone = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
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
        Me.btnEmail = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.cmsEmail = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmBusinessEmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHomeEmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOtherEmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAddress = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.cmsAddress = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmBusinessAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHomeAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOtherAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkPrimaryEmail = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkPrimaryPhoneNo = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.lblContactInfo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtCompanyName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtFullName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.picGuestPicture = New System.Windows.Forms.PictureBox()
        Me.KryptonGroup1 = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnNewGuest = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        CType(Me.hgGuestList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGuestList.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGuestList.Panel.SuspendLayout()
        Me.hgGuestList.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGuestInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGuestInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGuestInfo.Panel.SuspendLayout()
        Me.hgGuestInfo.SuspendLayout()
        CType(Me.cboGuestCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDocumentInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDocumentInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgDocumentInfo.Panel.SuspendLayout()
        Me.hgDocumentInfo.SuspendLayout()
        CType(Me.dgDocumentType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPrimary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsPhoneNo.SuspendLayout()
        Me.cmsEmail.SuspendLayout()
        Me.cmsAddress.SuspendLayout()
        CType(Me.picGuestPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonGroup1.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonGroup1.Panel.SuspendLayout()
        Me.KryptonGroup1.SuspendLayout()
        Me.SuspendLayout()
        '
        'hgGuestList
        '
        resources.ApplyResources(Me.hgGuestList, "hgGuestList")
        Me.hgGuestList.Name = "hgGuestList"
        Me.hgGuestList.Panel.Controls.Add(Me.dgList)
        Me.hgGuestList.ValuesPrimary.Heading = resources.GetString("hgGuestList.ValuesPrimary.Heading")
        Me.hgGuestList.ValuesPrimary.Image = Nothing
        Me.hgGuestList.ValuesSecondary.Heading = resources.GetString("hgGuestList.ValuesSecondary.Heading")
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        Me.dgList.AllowUserToResizeRows = False
        Me.dgList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        resources.ApplyResources(Me.dgList, "dgList")
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.MultiSelect = False
        Me.dgList.Name = "dgList"
        Me.dgList.RowHeadersVisible = False
        Me.dgList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgList.StateCommon.BackStyle = CType(40, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        '
        'hgGuestInfo
        '
        resources.ApplyResources(Me.hgGuestInfo, "hgGuestInfo")
        Me.hgGuestInfo.HeaderVisibleSecondary = False
        Me.hgGuestInfo.Name = "hgGuestInfo"
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnCompany)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnFullName)
        Me.hgGuestInfo.Panel.Controls.Add(Me.cboGuestCategory)
        Me.hgGuestInfo.Panel.Controls.Add(Me.lblGuestCategory)
        Me.hgGuestInfo.Panel.Controls.Add(Me.hgDocumentInfo)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtCountry)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtZipCode)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtState)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtCity)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtEmail)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtStreet)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtPhoneNumber)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimary)
        Me.hgGuestInfo.Panel.Controls.Add(Me.cboPrimary)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimaryAddress)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnPhone)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnEmail)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnAddress)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimaryEmail)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimaryPhoneNo)
        Me.hgGuestInfo.Panel.Controls.Add(Me.lblContactInfo)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtCompanyName)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtFullName)
        Me.hgGuestInfo.Panel.Controls.Add(Me.picGuestPicture)
        Me.hgGuestInfo.ValuesPrimary.Heading = resources.GetString("hgGuestInfo.ValuesPrimary.Heading")
        Me.hgGuestInfo.ValuesPrimary.Image = Nothing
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
        'cboGuestCategory
        '
        Me.cboGuestCategory.AlwaysActive = False
        Me.cboGuestCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGuestCategory.DropDownWidth = 121
        Me.cboGuestCategory.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboGuestCategory, "cboGuestCategory")
        Me.cboGuestCategory.Name = "cboGuestCategory"
        '
        'lblGuestCategory
        '
        resources.ApplyResources(Me.lblGuestCategory, "lblGuestCategory")
        Me.lblGuestCategory.Name = "lblGuestCategory"
        Me.lblGuestCategory.Values.Text = resources.GetString("lblGuestCategory.Values.Text")
        '
        'hgDocumentInfo
        '
        Me.hgDocumentInfo.AllowButtonSpecToolTips = True
        Me.hgDocumentInfo.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgDocumentInfo.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgDocumentInfo, "hgDocumentInfo")
        Me.hgDocumentInfo.Name = "hgDocumentInfo"
        Me.hgDocumentInfo.Panel.Controls.Add(Me.dgDocumentType)
        Me.hgDocumentInfo.ValuesPrimary.Heading = resources.GetString("hgDocumentInfo.ValuesPrimary.Heading")
        Me.hgDocumentInfo.ValuesPrimary.Image = Nothing
        '
        'dgDocumentType
        '
        Me.dgDocumentType.AllowUserToAddRows = False
        Me.dgDocumentType.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgDocumentType, "dgDocumentType")
        Me.dgDocumentType.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgDocumentType.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgDocumentType.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDocumentType.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDocumentType.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDocumentType.HideOuterBorders = True
        Me.dgDocumentType.Name = "dgDocumentType"
        Me.dgDocumentType.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgDocumentType.StandardTab = True
        Me.dgDocumentType.StateNormal.Background.Color1 = System.Drawing.Color.White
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
        Me.btnGetZipData.UniqueName = "48AF8D0930864612390118CABCC272A3"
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
        'chkPrimaryAddress
        '
        Me.chkPrimaryAddress.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimaryAddress, "chkPrimaryAddress")
        Me.chkPrimaryAddress.Name = "chkPrimaryAddress"
        Me.chkPrimaryAddress.TabStop = False
        Me.chkPrimaryAddress.Values.Text = resources.GetString("chkPrimaryAddress.Values.Text")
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
        Me.lblContactInfo.StateCommon.ShortText.Font = New System.Drawing.Font(Resources2.StringTable.GetString2(197284), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        'picGuestPicture
        '
        Me.picGuestPicture.BackColor = System.Drawing.Color.White
        Me.picGuestPicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picGuestPicture, "picGuestPicture")
        Me.picGuestPicture.Name = "picGuestPicture"
        Me.picGuestPicture.TabStop = False
        '
        'KryptonGroup1
        '
        resources.ApplyResources(Me.KryptonGroup1, "KryptonGroup1")
        Me.KryptonGroup1.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.KryptonGroup1.Name = "KryptonGroup1"
        Me.KryptonGroup1.Panel.Controls.Add(Me.btnCancel)
        Me.KryptonGroup1.Panel.Controls.Add(Me.btnOK)
        Me.KryptonGroup1.Panel.Controls.Add(Me.btnNewGuest)
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Values.Text = resources.GetString("btnOK.Values.Text")
        '
        'btnNewGuest
        '
        resources.ApplyResources(Me.btnNewGuest, "btnNewGuest")
        Me.btnNewGuest.Name = "btnNewGuest"
        Me.btnNewGuest.Values.Text = resources.GetString("btnNewGuest.Values.Text")
        '
        'GuestListDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.hgGuestInfo)
        Me.Controls.Add(Me.hgGuestList)
        Me.Controls.Add(Me.KryptonGroup1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GuestListDialog"
        Me.ShowInTaskbar = False
        CType(Me.hgGuestList.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestList.Panel.ResumeLayout(False)
        CType(Me.hgGuestList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestList.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgGuestInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestInfo.Panel.ResumeLayout(False)
        Me.hgGuestInfo.Panel.PerformLayout()
        CType(Me.hgGuestInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestInfo.ResumeLayout(False)
        CType(Me.cboGuestCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgDocumentInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDocumentInfo.Panel.ResumeLayout(False)
        CType(Me.hgDocumentInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDocumentInfo.ResumeLayout(False)
        CType(Me.dgDocumentType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPrimary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsPhoneNo.ResumeLayout(False)
        Me.cmsEmail.ResumeLayout(False)
        Me.cmsAddress.ResumeLayout(False)
        CType(Me.picGuestPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KryptonGroup1.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonGroup1.Panel.ResumeLayout(False)
        CType(Me.KryptonGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonGroup1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents hgGuestList As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents hgGuestInfo As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents txtCountry As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtZipCode As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnGetZipData As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents txtState As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtCity As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtEmail As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtStreet As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtPhoneNumber As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkPrimary As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents cboPrimary As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkPrimaryAddress As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents btnPhone As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents btnEmail As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents btnAddress As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents chkPrimaryEmail As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkPrimaryPhoneNo As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblContactInfo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtCompanyName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtFullName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboGuestCategory As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents picGuestPicture As System.Windows.Forms.PictureBox
    Friend WithEvents hgDocumentInfo As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgDocumentType As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents lblGuestCategory As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonGroup1 As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnNewGuest As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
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
    Friend WithEvents cmsEmail As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmBusinessEmail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHomeEmail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOtherEmail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCompany As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnFullName As ComponentFactory.Krypton.Toolkit.KryptonButton
End Class
