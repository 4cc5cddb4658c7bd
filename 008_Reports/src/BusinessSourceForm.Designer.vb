Partial Class BusinessSourceForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BusinessSourceForm))
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.chkActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtAlias = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.tbBusinessSource = New ComponentFactory.Krypton.Navigator.KryptonNavigator
        Me.btnPrepaid = New ComponentFactory.Krypton.Navigator.ButtonSpecNavigator
        Me.btnApplyRate = New ComponentFactory.Krypton.Navigator.ButtonSpecNavigator
        Me.btnIsTaxExempt = New ComponentFactory.Krypton.Navigator.ButtonSpecNavigator
        Me.tbpBusinessSourceDetail = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.hgDocumentInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnDocumentAdd = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnDocumentEdit = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnDocumentDelete = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.chkDocumentAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgDocumentType = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.hgBusinessSourceBasicDetail = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.dtpCreationDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.txtIATANumber = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtDescription = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblAlias = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hdrContactPerson = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtTitle = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtFirstName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtMiddleName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtLastName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtDesignation = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblDesignation = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblIATANumber = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDescription = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCreationDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hdrAddress = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnEdit = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.tbpBusinessDetail = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.lblCrsEngine = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboCrsEngine = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnAddCategory = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.hdrIsCommissionApply = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.chkIsCommissionApply = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.cboCommissionOn = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtOccupancyPer = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.ButtonSpecAny3 = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.txtSalesTaxPer = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.ButtonSpecAny4 = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.txtOpeningBalCommission = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtcommissionDueDays = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtPercentageOnRent = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.ButtonSpecAny1 = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.txtCommissionAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtPercentageOnOtherCharge = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.ButtonSpecAny2 = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.lblSalesTaxPer = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblOccupancyPer = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblOpenningBalCommission = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblcommissionDueDays = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblPercentageRent = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCommissionAmt = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCommissionOn = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblPercentageOnOtherCharge = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hgRate = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.pnlBindwithRack = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.txtTeen = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtPet = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboInfant = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboAdult = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtInfant = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtAdult = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtBaseRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblPet = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.PetComboBox = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblBaseRate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboTeen = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblInfant = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblAdult = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtChild = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboChild = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboBase = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblChild = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblTeen = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.rdoBindWithRake = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.pnlPlanType = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.cboPlanType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.rdoPlanType = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.hdrIsCreditApply = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.chkIsCreditApply = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.txtCreditBalance = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtCreditdays = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtCreditLimit = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtOpeningBalanceCredit = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblCreditBalance = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCreditdays = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCreditLimit = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblOpenningBalanceCredit = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCategory = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.tbBusinessSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbBusinessSource.SuspendLayout()
        CType(Me.tbpBusinessSourceDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpBusinessSourceDetail.SuspendLayout()
        CType(Me.hgDocumentInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDocumentInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgDocumentInfo.Panel.SuspendLayout()
        Me.hgDocumentInfo.SuspendLayout()
        CType(Me.dgDocumentType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgBusinessSourceBasicDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgBusinessSourceBasicDetail.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgBusinessSourceBasicDetail.Panel.SuspendLayout()
        Me.hgBusinessSourceBasicDetail.SuspendLayout()
        CType(Me.hdrContactPerson, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hdrContactPerson.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hdrContactPerson.Panel.SuspendLayout()
        Me.hdrContactPerson.SuspendLayout()
        CType(Me.txtTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hdrAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hdrAddress.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hdrAddress.Panel.SuspendLayout()
        Me.hdrAddress.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbpBusinessDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpBusinessDetail.SuspendLayout()
        CType(Me.cboCrsEngine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hdrIsCommissionApply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hdrIsCommissionApply.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hdrIsCommissionApply.Panel.SuspendLayout()
        Me.hdrIsCommissionApply.SuspendLayout()
        CType(Me.cboCommissionOn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgRate.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgRate.Panel.SuspendLayout()
        Me.hgRate.SuspendLayout()
        CType(Me.pnlBindwithRack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBindwithRack.SuspendLayout()
        CType(Me.cboInfant, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAdult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PetComboBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTeen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboChild, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlPlanType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPlanType.SuspendLayout()
        CType(Me.cboPlanType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hdrIsCreditApply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hdrIsCreditApply.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hdrIsCreditApply.Panel.SuspendLayout()
        Me.hdrIsCreditApply.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSaveClose
        '
        resources.ApplyResources(Me.btnSaveClose, "btnSaveClose")
        Me.btnSaveClose.Name = "btnSaveClose"
        Me.btnSaveClose.Values.Text = resources.GetString("btnSaveClose.Values.Text")
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelCustom1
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
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'chkActive
        '
        resources.ApplyResources(Me.chkActive, "chkActive")
        Me.chkActive.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Values.Text = resources.GetString("chkActive.Values.Text")
        '
        'txtAlias
        '
        Me.txtAlias.AlwaysActive = False
        Me.txtAlias.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAlias, "txtAlias")
        Me.txtAlias.Name = "txtAlias"
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.tbBusinessSource)
        Me.gbMain.Panel.Controls.Add(Me.gbButtons)
        '
        'tbBusinessSource
        '
        Me.tbBusinessSource.AllowTabFocus = False
        Me.tbBusinessSource.Bar.ItemSizing = ComponentFactory.Krypton.Navigator.BarItemSizing.SameWidthAndHeight
        Me.tbBusinessSource.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.StandardProfile
        Me.tbBusinessSource.Button.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Navigator.ButtonSpecNavigator() {Me.btnPrepaid, Me.btnApplyRate, Me.btnIsTaxExempt})
        Me.tbBusinessSource.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tbBusinessSource.Button.CloseButtonShortcut = CType(resources.GetObject("tbBusinessSource.Button.CloseButtonShortcut"), System.Windows.Forms.Keys)
        Me.tbBusinessSource.Button.ContextButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tbBusinessSource.Button.ContextButtonShortcut = CType(resources.GetObject("tbBusinessSource.Button.ContextButtonShortcut"), System.Windows.Forms.Keys)
        resources.ApplyResources(Me.tbBusinessSource, "tbBusinessSource")
        Me.tbBusinessSource.Name = "tbBusinessSource"
        Me.tbBusinessSource.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tbpBusinessSourceDetail, Me.tbpBusinessDetail})
        Me.tbBusinessSource.SelectedIndex = 0
        Me.tbBusinessSource.StateCommon.Panel.Color1 = System.Drawing.Color.White
        Me.tbBusinessSource.StateSelected.Tab.Content.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'btnPrepaid
        '
        resources.ApplyResources(Me.btnPrepaid, "btnPrepaid")
        Me.btnPrepaid.UniqueName = "C5D46FDE005F457917693083CC335CC6"
        '
        'btnApplyRate
        '
        resources.ApplyResources(Me.btnApplyRate, "btnApplyRate")
        Me.btnApplyRate.UniqueName = "8E6E1C41A2FD4997896F5B6A95B0E196"
        '
        'btnIsTaxExempt
        '
        resources.ApplyResources(Me.btnIsTaxExempt, "btnIsTaxExempt")
        Me.btnIsTaxExempt.UniqueName = "AEE2CFDB741147AF8DEED7486249E472"
        '
        'tbpBusinessSourceDetail
        '
        Me.tbpBusinessSourceDetail.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpBusinessSourceDetail.Controls.Add(Me.hgDocumentInfo)
        Me.tbpBusinessSourceDetail.Controls.Add(Me.hgBusinessSourceBasicDetail)
        Me.tbpBusinessSourceDetail.Controls.Add(Me.hdrAddress)
        Me.tbpBusinessSourceDetail.Flags = 65534
        Me.tbpBusinessSourceDetail.LastVisibleSet = True
        Me.tbpBusinessSourceDetail.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpBusinessSourceDetail.Name = "tbpBusinessSourceDetail"
        resources.ApplyResources(Me.tbpBusinessSourceDetail, "tbpBusinessSourceDetail")
        Me.tbpBusinessSourceDetail.UniqueName = "1A43EFF847BB4BC045D8908BCADE3707"
        '
        'hgDocumentInfo
        '
        Me.hgDocumentInfo.AllowButtonSpecToolTips = True
        Me.hgDocumentInfo.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnDocumentAdd, Me.btnDocumentEdit, Me.btnDocumentDelete})
        resources.ApplyResources(Me.hgDocumentInfo, "hgDocumentInfo")
        Me.hgDocumentInfo.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgDocumentInfo.HeaderVisibleSecondary = False
        Me.hgDocumentInfo.Name = "hgDocumentInfo"
        '
        'hgDocumentInfo.Panel
        '
        Me.hgDocumentInfo.Panel.Controls.Add(Me.chkDocumentAll)
        Me.hgDocumentInfo.Panel.Controls.Add(Me.dgDocumentType)
        Me.hgDocumentInfo.ValuesPrimary.Heading = resources.GetString("hgDocumentInfo.ValuesPrimary.Heading")
        Me.hgDocumentInfo.ValuesPrimary.Image = Nothing
        '
        'btnDocumentAdd
        '
        resources.ApplyResources(Me.btnDocumentAdd, "btnDocumentAdd")
        Me.btnDocumentAdd.UniqueName = "CF4E3F9ACC9D4F5F23E26AF9DD44AAF5"
        '
        'btnDocumentEdit
        '
        resources.ApplyResources(Me.btnDocumentEdit, "btnDocumentEdit")
        Me.btnDocumentEdit.UniqueName = "2AE30168DD6E4B3B909466FA0DCC1D2D"
        '
        'btnDocumentDelete
        '
        resources.ApplyResources(Me.btnDocumentDelete, "btnDocumentDelete")
        Me.btnDocumentDelete.UniqueName = "212CE098FB5D4FC6E37F6EC9AD016E7D"
        '
        'chkDocumentAll
        '
        resources.ApplyResources(Me.chkDocumentAll, "chkDocumentAll")
        Me.chkDocumentAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.chkDocumentAll.Name = "chkDocumentAll"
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
        Me.dgDocumentType.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgDocumentType.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgDocumentType.StandardTab = True
        Me.dgDocumentType.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'hgBusinessSourceBasicDetail
        '
        resources.ApplyResources(Me.hgBusinessSourceBasicDetail, "hgBusinessSourceBasicDetail")
        Me.hgBusinessSourceBasicDetail.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgBusinessSourceBasicDetail.HeaderVisibleSecondary = False
        Me.hgBusinessSourceBasicDetail.Name = "hgBusinessSourceBasicDetail"
        '
        'hgBusinessSourceBasicDetail.Panel
        '
        Me.hgBusinessSourceBasicDetail.Panel.Controls.Add(Me.dtpCreationDate)
        Me.hgBusinessSourceBasicDetail.Panel.Controls.Add(Me.txtIATANumber)
        Me.hgBusinessSourceBasicDetail.Panel.Controls.Add(Me.txtAlias)
        Me.hgBusinessSourceBasicDetail.Panel.Controls.Add(Me.txtName)
        Me.hgBusinessSourceBasicDetail.Panel.Controls.Add(Me.txtDescription)
        Me.hgBusinessSourceBasicDetail.Panel.Controls.Add(Me.lblAlias)
        Me.hgBusinessSourceBasicDetail.Panel.Controls.Add(Me.hdrContactPerson)
        Me.hgBusinessSourceBasicDetail.Panel.Controls.Add(Me.lblIATANumber)
        Me.hgBusinessSourceBasicDetail.Panel.Controls.Add(Me.chkActive)
        Me.hgBusinessSourceBasicDetail.Panel.Controls.Add(Me.lblName)
        Me.hgBusinessSourceBasicDetail.Panel.Controls.Add(Me.lblDescription)
        Me.hgBusinessSourceBasicDetail.Panel.Controls.Add(Me.lblCreationDate)
        Me.hgBusinessSourceBasicDetail.ValuesPrimary.Heading = resources.GetString("hgBusinessSourceBasicDetail.ValuesPrimary.Heading")
        Me.hgBusinessSourceBasicDetail.ValuesPrimary.Image = Nothing
        '
        'dtpCreationDate
        '
        Me.dtpCreationDate.AlwaysActive = False
        Me.dtpCreationDate.CalendarTodayDate = Date.Today
        Me.dtpCreationDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpCreationDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpCreationDate, "dtpCreationDate")
        Me.dtpCreationDate.Name = "dtpCreationDate"
        '
        'txtIATANumber
        '
        Me.txtIATANumber.AlwaysActive = False
        Me.txtIATANumber.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtIATANumber, "txtIATANumber")
        Me.txtIATANumber.Name = "txtIATANumber"
        '
        'txtName
        '
        Me.txtName.AlwaysActive = False
        Me.txtName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtName, "txtName")
        Me.txtName.Name = "txtName"
        '
        'txtDescription
        '
        Me.txtDescription.AlwaysActive = False
        Me.txtDescription.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        '
        'lblAlias
        '
        resources.ApplyResources(Me.lblAlias, "lblAlias")
        Me.lblAlias.Name = "lblAlias"
        Me.lblAlias.Values.Text = resources.GetString("lblAlias.Values.Text")
        '
        'hdrContactPerson
        '
        Me.hdrContactPerson.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hdrContactPerson.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hdrContactPerson, "hdrContactPerson")
        Me.hdrContactPerson.Name = "hdrContactPerson"
        '
        'hdrContactPerson.Panel
        '
        Me.hdrContactPerson.Panel.Controls.Add(Me.txtTitle)
        Me.hdrContactPerson.Panel.Controls.Add(Me.txtFirstName)
        Me.hdrContactPerson.Panel.Controls.Add(Me.txtMiddleName)
        Me.hdrContactPerson.Panel.Controls.Add(Me.txtLastName)
        Me.hdrContactPerson.Panel.Controls.Add(Me.txtDesignation)
        Me.hdrContactPerson.Panel.Controls.Add(Me.lblDesignation)
        Me.hdrContactPerson.ValuesPrimary.Heading = resources.GetString("hdrContactPerson.ValuesPrimary.Heading")
        Me.hdrContactPerson.ValuesPrimary.Image = Nothing
        '
        'txtTitle
        '
        Me.txtTitle.AlwaysActive = False
        Me.txtTitle.DropDownWidth = 121
        Me.txtTitle.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtTitle.Items.AddRange(New Object() {resources.GetString("txtTitle.Items"), resources.GetString("txtTitle.Items1"), resources.GetString("txtTitle.Items2"), resources.GetString("txtTitle.Items3"), resources.GetString("txtTitle.Items4"), resources.GetString("txtTitle.Items5")})
        resources.ApplyResources(Me.txtTitle, "txtTitle")
        Me.txtTitle.Name = "txtTitle"
        '
        'txtFirstName
        '
        Me.txtFirstName.AlwaysActive = False
        Me.txtFirstName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFirstName, "txtFirstName")
        Me.txtFirstName.Name = "txtFirstName"
        '
        'txtMiddleName
        '
        Me.txtMiddleName.AlwaysActive = False
        Me.txtMiddleName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtMiddleName, "txtMiddleName")
        Me.txtMiddleName.Name = "txtMiddleName"
        '
        'txtLastName
        '
        Me.txtLastName.AlwaysActive = False
        Me.txtLastName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtLastName, "txtLastName")
        Me.txtLastName.Name = "txtLastName"
        '
        'txtDesignation
        '
        Me.txtDesignation.AlwaysActive = False
        Me.txtDesignation.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDesignation, "txtDesignation")
        Me.txtDesignation.Name = "txtDesignation"
        '
        'lblDesignation
        '
        resources.ApplyResources(Me.lblDesignation, "lblDesignation")
        Me.lblDesignation.Name = "lblDesignation"
        Me.lblDesignation.Values.Text = resources.GetString("lblDesignation.Values.Text")
        '
        'lblIATANumber
        '
        resources.ApplyResources(Me.lblIATANumber, "lblIATANumber")
        Me.lblIATANumber.Name = "lblIATANumber"
        Me.lblIATANumber.Values.Text = resources.GetString("lblIATANumber.Values.Text")
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        Me.lblName.Values.Text = resources.GetString("lblName.Values.Text")
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Values.Text = resources.GetString("lblDescription.Values.Text")
        '
        'lblCreationDate
        '
        resources.ApplyResources(Me.lblCreationDate, "lblCreationDate")
        Me.lblCreationDate.Name = "lblCreationDate"
        Me.lblCreationDate.Values.Text = resources.GetString("lblCreationDate.Values.Text")
        '
        'hdrAddress
        '
        Me.hdrAddress.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnAdd, Me.btnEdit, Me.btnDelete})
        resources.ApplyResources(Me.hdrAddress, "hdrAddress")
        Me.hdrAddress.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hdrAddress.HeaderVisibleSecondary = False
        Me.hdrAddress.Name = "hdrAddress"
        '
        'hdrAddress.Panel
        '
        Me.hdrAddress.Panel.Controls.Add(Me.chkAll)
        Me.hdrAddress.Panel.Controls.Add(Me.dgList)
        Me.hdrAddress.ValuesPrimary.Heading = resources.GetString("hdrAddress.ValuesPrimary.Heading")
        Me.hdrAddress.ValuesPrimary.Image = Nothing
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.UniqueName = "835C4F644AA24065C7DA5ADF2103C06E"
        '
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.UniqueName = "3EA49FA63654492CCE8E7B255492DE4F"
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.UniqueName = "98E4B8614EEE4D9987F296D46D04B584"
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.chkAll.Name = "chkAll"
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgList, "dgList")
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.HideOuterBorders = True
        Me.dgList.Name = "dgList"
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StandardTab = True
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'tbpBusinessDetail
        '
        Me.tbpBusinessDetail.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpBusinessDetail.Controls.Add(Me.lblCrsEngine)
        Me.tbpBusinessDetail.Controls.Add(Me.cboCrsEngine)
        Me.tbpBusinessDetail.Controls.Add(Me.cboCategory)
        Me.tbpBusinessDetail.Controls.Add(Me.hdrIsCommissionApply)
        Me.tbpBusinessDetail.Controls.Add(Me.hgRate)
        Me.tbpBusinessDetail.Controls.Add(Me.hdrIsCreditApply)
        Me.tbpBusinessDetail.Controls.Add(Me.lblCategory)
        Me.tbpBusinessDetail.Flags = 65534
        Me.tbpBusinessDetail.LastVisibleSet = True
        Me.tbpBusinessDetail.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpBusinessDetail.Name = "tbpBusinessDetail"
        resources.ApplyResources(Me.tbpBusinessDetail, "tbpBusinessDetail")
        Me.tbpBusinessDetail.UniqueName = "63569EADCC244EBECD2A53E14844C71A"
        '
        'lblCrsEngine
        '
        resources.ApplyResources(Me.lblCrsEngine, "lblCrsEngine")
        Me.lblCrsEngine.Name = "lblCrsEngine"
        Me.lblCrsEngine.Values.Text = resources.GetString("lblCrsEngine.Values.Text")
        '
        'cboCrsEngine
        '
        Me.cboCrsEngine.AlwaysActive = False
        Me.cboCrsEngine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCrsEngine.DropDownWidth = 56
        Me.cboCrsEngine.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCrsEngine, "cboCrsEngine")
        Me.cboCrsEngine.Name = "cboCrsEngine"
        '
        'cboCategory
        '
        Me.cboCategory.AlwaysActive = False
        Me.cboCategory.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnAddCategory})
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.DropDownWidth = 134
        Me.cboCategory.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCategory, "cboCategory")
        Me.cboCategory.Name = "cboCategory"
        '
        'btnAddCategory
        '
        resources.ApplyResources(Me.btnAddCategory, "btnAddCategory")
        Me.btnAddCategory.UniqueName = "84E125D1ADB1421078D688A06BB03A79"
        '
        'hdrIsCommissionApply
        '
        Me.hdrIsCommissionApply.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.chkIsCommissionApply})
        Me.hdrIsCommissionApply.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hdrIsCommissionApply.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hdrIsCommissionApply, "hdrIsCommissionApply")
        Me.hdrIsCommissionApply.Name = "hdrIsCommissionApply"
        '
        'hdrIsCommissionApply.Panel
        '
        Me.hdrIsCommissionApply.Panel.Controls.Add(Me.cboCommissionOn)
        Me.hdrIsCommissionApply.Panel.Controls.Add(Me.txtOccupancyPer)
        Me.hdrIsCommissionApply.Panel.Controls.Add(Me.txtSalesTaxPer)
        Me.hdrIsCommissionApply.Panel.Controls.Add(Me.txtOpeningBalCommission)
        Me.hdrIsCommissionApply.Panel.Controls.Add(Me.txtcommissionDueDays)
        Me.hdrIsCommissionApply.Panel.Controls.Add(Me.txtPercentageOnRent)
        Me.hdrIsCommissionApply.Panel.Controls.Add(Me.txtCommissionAmt)
        Me.hdrIsCommissionApply.Panel.Controls.Add(Me.txtPercentageOnOtherCharge)
        Me.hdrIsCommissionApply.Panel.Controls.Add(Me.lblSalesTaxPer)
        Me.hdrIsCommissionApply.Panel.Controls.Add(Me.lblOccupancyPer)
        Me.hdrIsCommissionApply.Panel.Controls.Add(Me.lblOpenningBalCommission)
        Me.hdrIsCommissionApply.Panel.Controls.Add(Me.lblcommissionDueDays)
        Me.hdrIsCommissionApply.Panel.Controls.Add(Me.lblPercentageRent)
        Me.hdrIsCommissionApply.Panel.Controls.Add(Me.lblCommissionAmt)
        Me.hdrIsCommissionApply.Panel.Controls.Add(Me.lblCommissionOn)
        Me.hdrIsCommissionApply.Panel.Controls.Add(Me.lblPercentageOnOtherCharge)
        Me.hdrIsCommissionApply.ValuesPrimary.Heading = resources.GetString("hdrIsCommissionApply.ValuesPrimary.Heading")
        Me.hdrIsCommissionApply.ValuesPrimary.Image = Nothing
        '
        'chkIsCommissionApply
        '
        resources.ApplyResources(Me.chkIsCommissionApply, "chkIsCommissionApply")
        Me.chkIsCommissionApply.UniqueName = "8E1BA56F31C546097A7A61332C368F88"
        '
        'cboCommissionOn
        '
        Me.cboCommissionOn.AlwaysActive = False
        Me.cboCommissionOn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCommissionOn.DropDownWidth = 56
        Me.cboCommissionOn.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCommissionOn, "cboCommissionOn")
        Me.cboCommissionOn.Name = "cboCommissionOn"
        '
        'txtOccupancyPer
        '
        Me.txtOccupancyPer.AlwaysActive = False
        Me.txtOccupancyPer.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.ButtonSpecAny3})
        Me.txtOccupancyPer.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtOccupancyPer, "txtOccupancyPer")
        Me.txtOccupancyPer.Name = "txtOccupancyPer"
        '
        'ButtonSpecAny3
        '
        resources.ApplyResources(Me.ButtonSpecAny3, "ButtonSpecAny3")
        Me.ButtonSpecAny3.UniqueName = "FBE4696F286D48AF4362A5AD73CC1CBA"
        '
        'txtSalesTaxPer
        '
        Me.txtSalesTaxPer.AlwaysActive = False
        Me.txtSalesTaxPer.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.ButtonSpecAny4})
        Me.txtSalesTaxPer.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtSalesTaxPer, "txtSalesTaxPer")
        Me.txtSalesTaxPer.Name = "txtSalesTaxPer"
        '
        'ButtonSpecAny4
        '
        resources.ApplyResources(Me.ButtonSpecAny4, "ButtonSpecAny4")
        Me.ButtonSpecAny4.UniqueName = "84A1B5C3BDB749A0CFE025BF0187E4A7"
        '
        'txtOpeningBalCommission
        '
        Me.txtOpeningBalCommission.AlwaysActive = False
        Me.txtOpeningBalCommission.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtOpeningBalCommission, "txtOpeningBalCommission")
        Me.txtOpeningBalCommission.Name = "txtOpeningBalCommission"
        '
        'txtcommissionDueDays
        '
        Me.txtcommissionDueDays.AlwaysActive = False
        Me.txtcommissionDueDays.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtcommissionDueDays, "txtcommissionDueDays")
        Me.txtcommissionDueDays.Name = "txtcommissionDueDays"
        '
        'txtPercentageOnRent
        '
        Me.txtPercentageOnRent.AlwaysActive = False
        Me.txtPercentageOnRent.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.ButtonSpecAny1})
        Me.txtPercentageOnRent.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPercentageOnRent, "txtPercentageOnRent")
        Me.txtPercentageOnRent.Name = "txtPercentageOnRent"
        '
        'ButtonSpecAny1
        '
        resources.ApplyResources(Me.ButtonSpecAny1, "ButtonSpecAny1")
        Me.ButtonSpecAny1.UniqueName = "7D5303A240B6493C97A644F7B7594A13"
        '
        'txtCommissionAmt
        '
        Me.txtCommissionAmt.AlwaysActive = False
        Me.txtCommissionAmt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCommissionAmt, "txtCommissionAmt")
        Me.txtCommissionAmt.Name = "txtCommissionAmt"
        '
        'txtPercentageOnOtherCharge
        '
        Me.txtPercentageOnOtherCharge.AlwaysActive = False
        Me.txtPercentageOnOtherCharge.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.ButtonSpecAny2})
        Me.txtPercentageOnOtherCharge.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPercentageOnOtherCharge, "txtPercentageOnOtherCharge")
        Me.txtPercentageOnOtherCharge.Name = "txtPercentageOnOtherCharge"
        '
        'ButtonSpecAny2
        '
        resources.ApplyResources(Me.ButtonSpecAny2, "ButtonSpecAny2")
        Me.ButtonSpecAny2.UniqueName = "B0D86CE5C5874801759B71E851BF07EB"
        '
        'lblSalesTaxPer
        '
        resources.ApplyResources(Me.lblSalesTaxPer, "lblSalesTaxPer")
        Me.lblSalesTaxPer.Name = "lblSalesTaxPer"
        Me.lblSalesTaxPer.Values.Text = resources.GetString("lblSalesTaxPer.Values.Text")
        '
        'lblOccupancyPer
        '
        resources.ApplyResources(Me.lblOccupancyPer, "lblOccupancyPer")
        Me.lblOccupancyPer.Name = "lblOccupancyPer"
        Me.lblOccupancyPer.Values.Text = resources.GetString("lblOccupancyPer.Values.Text")
        '
        'lblOpenningBalCommission
        '
        resources.ApplyResources(Me.lblOpenningBalCommission, "lblOpenningBalCommission")
        Me.lblOpenningBalCommission.Name = "lblOpenningBalCommission"
        Me.lblOpenningBalCommission.Values.Text = resources.GetString("lblOpenningBalCommission.Values.Text")
        '
        'lblcommissionDueDays
        '
        resources.ApplyResources(Me.lblcommissionDueDays, "lblcommissionDueDays")
        Me.lblcommissionDueDays.Name = "lblcommissionDueDays"
        Me.lblcommissionDueDays.Values.Text = resources.GetString("lblcommissionDueDays.Values.Text")
        '
        'lblPercentageRent
        '
        resources.ApplyResources(Me.lblPercentageRent, "lblPercentageRent")
        Me.lblPercentageRent.Name = "lblPercentageRent"
        Me.lblPercentageRent.Values.Text = resources.GetString("lblPercentageRent.Values.Text")
        '
        'lblCommissionAmt
        '
        resources.ApplyResources(Me.lblCommissionAmt, "lblCommissionAmt")
        Me.lblCommissionAmt.Name = "lblCommissionAmt"
        Me.lblCommissionAmt.Values.Text = resources.GetString("lblCommissionAmt.Values.Text")
        '
        'lblCommissionOn
        '
        resources.ApplyResources(Me.lblCommissionOn, "lblCommissionOn")
        Me.lblCommissionOn.Name = "lblCommissionOn"
        Me.lblCommissionOn.Values.Text = resources.GetString("lblCommissionOn.Values.Text")
        '
        'lblPercentageOnOtherCharge
        '
        resources.ApplyResources(Me.lblPercentageOnOtherCharge, "lblPercentageOnOtherCharge")
        Me.lblPercentageOnOtherCharge.Name = "lblPercentageOnOtherCharge"
        Me.lblPercentageOnOtherCharge.Values.Text = resources.GetString("lblPercentageOnOtherCharge.Values.Text")
        '
        'hgRate
        '
        Me.hgRate.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgRate.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgRate, "hgRate")
        Me.hgRate.Name = "hgRate"
        '
        'hgRate.Panel
        '
        Me.hgRate.Panel.Controls.Add(Me.pnlBindwithRack)
        Me.hgRate.Panel.Controls.Add(Me.rdoBindWithRake)
        Me.hgRate.Panel.Controls.Add(Me.pnlPlanType)
        Me.hgRate.Panel.Controls.Add(Me.rdoPlanType)
        Me.hgRate.ValuesPrimary.Heading = resources.GetString("hgRate.ValuesPrimary.Heading")
        Me.hgRate.ValuesPrimary.Image = Nothing
        '
        'pnlBindwithRack
        '
        Me.pnlBindwithRack.Controls.Add(Me.txtTeen)
        Me.pnlBindwithRack.Controls.Add(Me.txtPet)
        Me.pnlBindwithRack.Controls.Add(Me.cboInfant)
        Me.pnlBindwithRack.Controls.Add(Me.cboAdult)
        Me.pnlBindwithRack.Controls.Add(Me.txtInfant)
        Me.pnlBindwithRack.Controls.Add(Me.txtAdult)
        Me.pnlBindwithRack.Controls.Add(Me.txtBaseRate)
        Me.pnlBindwithRack.Controls.Add(Me.lblPet)
        Me.pnlBindwithRack.Controls.Add(Me.PetComboBox)
        Me.pnlBindwithRack.Controls.Add(Me.lblBaseRate)
        Me.pnlBindwithRack.Controls.Add(Me.cboTeen)
        Me.pnlBindwithRack.Controls.Add(Me.lblInfant)
        Me.pnlBindwithRack.Controls.Add(Me.lblAdult)
        Me.pnlBindwithRack.Controls.Add(Me.txtChild)
        Me.pnlBindwithRack.Controls.Add(Me.cboChild)
        Me.pnlBindwithRack.Controls.Add(Me.cboBase)
        Me.pnlBindwithRack.Controls.Add(Me.lblChild)
        Me.pnlBindwithRack.Controls.Add(Me.lblTeen)
        resources.ApplyResources(Me.pnlBindwithRack, "pnlBindwithRack")
        Me.pnlBindwithRack.Name = "pnlBindwithRack"
        Me.pnlBindwithRack.PanelBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelRibbonForm
        '
        'txtTeen
        '
        Me.txtTeen.AlwaysActive = False
        Me.txtTeen.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTeen, "txtTeen")
        Me.txtTeen.Name = "txtTeen"
        '
        'txtPet
        '
        Me.txtPet.AlwaysActive = False
        Me.txtPet.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPet, "txtPet")
        Me.txtPet.Name = "txtPet"
        '
        'cboInfant
        '
        Me.cboInfant.AlwaysActive = False
        Me.cboInfant.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInfant.DropDownWidth = 56
        Me.cboInfant.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboInfant, "cboInfant")
        Me.cboInfant.Name = "cboInfant"
        '
        'cboAdult
        '
        Me.cboAdult.AlwaysActive = False
        Me.cboAdult.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdult.DropDownWidth = 56
        Me.cboAdult.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboAdult, "cboAdult")
        Me.cboAdult.Name = "cboAdult"
        '
        'txtInfant
        '
        Me.txtInfant.AlwaysActive = False
        Me.txtInfant.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtInfant, "txtInfant")
        Me.txtInfant.Name = "txtInfant"
        '
        'txtAdult
        '
        Me.txtAdult.AlwaysActive = False
        Me.txtAdult.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAdult, "txtAdult")
        Me.txtAdult.Name = "txtAdult"
        '
        'txtBaseRate
        '
        Me.txtBaseRate.AlwaysActive = False
        Me.txtBaseRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtBaseRate, "txtBaseRate")
        Me.txtBaseRate.Name = "txtBaseRate"
        '
        'lblPet
        '
        resources.ApplyResources(Me.lblPet, "lblPet")
        Me.lblPet.Name = "lblPet"
        Me.lblPet.Values.Text = resources.GetString("lblPet.Values.Text")
        '
        'PetComboBox
        '
        Me.PetComboBox.AlwaysActive = False
        Me.PetComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PetComboBox.DropDownWidth = 56
        Me.PetComboBox.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.PetComboBox, "cboPet")
        Me.PetComboBox.Name = "cboPet"
        '
        'lblBaseRate
        '
        resources.ApplyResources(Me.lblBaseRate, "lblBaseRate")
        Me.lblBaseRate.Name = "lblBaseRate"
        Me.lblBaseRate.Values.Text = resources.GetString("lblBaseRate.Values.Text")
        '
        'cboTeen
        '
        Me.cboTeen.AlwaysActive = False
        Me.cboTeen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeen.DropDownWidth = 56
        Me.cboTeen.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboTeen, "cboTeen")
        Me.cboTeen.Name = "cboTeen"
        '
        'lblInfant
        '
        resources.ApplyResources(Me.lblInfant, "lblInfant")
        Me.lblInfant.Name = "lblInfant"
        Me.lblInfant.Values.Text = resources.GetString("lblInfant.Values.Text")
        '
        'lblAdult
        '
        resources.ApplyResources(Me.lblAdult, "lblAdult")
        Me.lblAdult.Name = "lblAdult"
        Me.lblAdult.Values.Text = resources.GetString("lblAdult.Values.Text")
        '
        'txtChild
        '
        Me.txtChild.AlwaysActive = False
        Me.txtChild.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtChild, "txtChild")
        Me.txtChild.Name = "txtChild"
        '
        'cboChild
        '
        Me.cboChild.AlwaysActive = False
        Me.cboChild.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChild.DropDownWidth = 56
        Me.cboChild.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboChild, "cboChild")
        Me.cboChild.Name = "cboChild"
        '
        'cboBase
        '
        Me.cboBase.AlwaysActive = False
        Me.cboBase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBase.DropDownWidth = 56
        Me.cboBase.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBase, "cboBase")
        Me.cboBase.Name = "cboBase"
        '
        'lblChild
        '
        resources.ApplyResources(Me.lblChild, "lblChild")
        Me.lblChild.Name = "lblChild"
        Me.lblChild.Values.Text = resources.GetString("lblChild.Values.Text")
        '
        'lblTeen
        '
        resources.ApplyResources(Me.lblTeen, "lblTeen")
        Me.lblTeen.Name = "lblTeen"
        Me.lblTeen.Values.Text = resources.GetString("lblTeen.Values.Text")
        '
        'rdoBindWithRake
        '
        resources.ApplyResources(Me.rdoBindWithRake, "rdoBindWithRake")
        Me.rdoBindWithRake.Name = "rdoBindWithRake"
        Me.rdoBindWithRake.Values.Text = resources.GetString("rdoBindWithRake.Values.Text")
        '
        'pnlPlanType
        '
        Me.pnlPlanType.Controls.Add(Me.cboPlanType)
        resources.ApplyResources(Me.pnlPlanType, "pnlPlanType")
        Me.pnlPlanType.Name = "pnlPlanType"
        Me.pnlPlanType.PanelBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelRibbonForm
        '
        'cboPlanType
        '
        Me.cboPlanType.AlwaysActive = False
        Me.cboPlanType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlanType.DropDownWidth = 229
        Me.cboPlanType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboPlanType, "cboPlanType")
        Me.cboPlanType.Name = "cboPlanType"
        '
        'rdoPlanType
        '
        resources.ApplyResources(Me.rdoPlanType, "rdoPlanType")
        Me.rdoPlanType.Name = "rdoPlanType"
        Me.rdoPlanType.Values.Text = resources.GetString("rdoPlanType.Values.Text")
        '
        'hdrIsCreditApply
        '
        Me.hdrIsCreditApply.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.chkIsCreditApply})
        Me.hdrIsCreditApply.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hdrIsCreditApply.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hdrIsCreditApply, "hdrIsCreditApply")
        Me.hdrIsCreditApply.Name = "hdrIsCreditApply"
        '
        'hdrIsCreditApply.Panel
        '
        Me.hdrIsCreditApply.Panel.Controls.Add(Me.txtCreditBalance)
        Me.hdrIsCreditApply.Panel.Controls.Add(Me.txtCreditdays)
        Me.hdrIsCreditApply.Panel.Controls.Add(Me.txtCreditLimit)
        Me.hdrIsCreditApply.Panel.Controls.Add(Me.txtOpeningBalanceCredit)
        Me.hdrIsCreditApply.Panel.Controls.Add(Me.lblCreditBalance)
        Me.hdrIsCreditApply.Panel.Controls.Add(Me.lblCreditdays)
        Me.hdrIsCreditApply.Panel.Controls.Add(Me.lblCreditLimit)
        Me.hdrIsCreditApply.Panel.Controls.Add(Me.lblOpenningBalanceCredit)
        Me.hdrIsCreditApply.ValuesPrimary.Heading = resources.GetString("hdrIsCreditApply.ValuesPrimary.Heading")
        Me.hdrIsCreditApply.ValuesPrimary.Image = Nothing
        '
        'chkIsCreditApply
        '
        resources.ApplyResources(Me.chkIsCreditApply, "chkIsCreditApply")
        Me.chkIsCreditApply.UniqueName = "6366E7AAC46346723AE51C4529AA3319"
        '
        'txtCreditBalance
        '
        Me.txtCreditBalance.AlwaysActive = False
        Me.txtCreditBalance.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCreditBalance, "txtCreditBalance")
        Me.txtCreditBalance.Name = "txtCreditBalance"
        Me.txtCreditBalance.TabStop = False
        '
        'txtCreditdays
        '
        Me.txtCreditdays.AlwaysActive = False
        Me.txtCreditdays.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCreditdays, "txtCreditdays")
        Me.txtCreditdays.Name = "txtCreditdays"
        '
        'txtCreditLimit
        '
        Me.txtCreditLimit.AlwaysActive = False
        Me.txtCreditLimit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCreditLimit, "txtCreditLimit")
        Me.txtCreditLimit.Name = "txtCreditLimit"
        '
        'txtOpeningBalanceCredit
        '
        Me.txtOpeningBalanceCredit.AlwaysActive = False
        Me.txtOpeningBalanceCredit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtOpeningBalanceCredit, "txtOpeningBalanceCredit")
        Me.txtOpeningBalanceCredit.Name = "txtOpeningBalanceCredit"
        '
        'lblCreditBalance
        '
        resources.ApplyResources(Me.lblCreditBalance, "lblCreditBalance")
        Me.lblCreditBalance.Name = "lblCreditBalance"
        Me.lblCreditBalance.Values.Text = resources.GetString("lblCreditBalance.Values.Text")
        '
        'lblCreditdays
        '
        resources.ApplyResources(Me.lblCreditdays, "lblCreditdays")
        Me.lblCreditdays.Name = "lblCreditdays"
        Me.lblCreditdays.Values.Text = resources.GetString("lblCreditdays.Values.Text")
        '
        'lblCreditLimit
        '
        resources.ApplyResources(Me.lblCreditLimit, "lblCreditLimit")
        Me.lblCreditLimit.Name = "lblCreditLimit"
        Me.lblCreditLimit.Values.Text = resources.GetString("lblCreditLimit.Values.Text")
        '
        'lblOpenningBalanceCredit
        '
        resources.ApplyResources(Me.lblOpenningBalanceCredit, "lblOpenningBalanceCredit")
        Me.lblOpenningBalanceCredit.Name = "lblOpenningBalanceCredit"
        Me.lblOpenningBalanceCredit.Values.Text = resources.GetString("lblOpenningBalanceCredit.Values.Text")
        '
        'lblCategory
        '
        resources.ApplyResources(Me.lblCategory, "lblCategory")
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Values.Text = resources.GetString("lblCategory.Values.Text")
        '
        'BusinessSourceForm
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BusinessSource"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.tbBusinessSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbBusinessSource.ResumeLayout(False)
        CType(Me.tbpBusinessSourceDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpBusinessSourceDetail.ResumeLayout(False)
        CType(Me.hgDocumentInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDocumentInfo.Panel.ResumeLayout(False)
        CType(Me.hgDocumentInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDocumentInfo.ResumeLayout(False)
        CType(Me.dgDocumentType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgBusinessSourceBasicDetail.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBusinessSourceBasicDetail.Panel.ResumeLayout(False)
        Me.hgBusinessSourceBasicDetail.Panel.PerformLayout()
        CType(Me.hgBusinessSourceBasicDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBusinessSourceBasicDetail.ResumeLayout(False)
        CType(Me.hdrContactPerson.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hdrContactPerson.Panel.ResumeLayout(False)
        Me.hdrContactPerson.Panel.PerformLayout()
        CType(Me.hdrContactPerson, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hdrContactPerson.ResumeLayout(False)
        CType(Me.txtTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hdrAddress.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hdrAddress.Panel.ResumeLayout(False)
        CType(Me.hdrAddress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hdrAddress.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbpBusinessDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpBusinessDetail.ResumeLayout(False)
        Me.tbpBusinessDetail.PerformLayout()
        CType(Me.cboCrsEngine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hdrIsCommissionApply.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hdrIsCommissionApply.Panel.ResumeLayout(False)
        Me.hdrIsCommissionApply.Panel.PerformLayout()
        CType(Me.hdrIsCommissionApply, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hdrIsCommissionApply.ResumeLayout(False)
        CType(Me.cboCommissionOn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgRate.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgRate.Panel.ResumeLayout(False)
        Me.hgRate.Panel.PerformLayout()
        CType(Me.hgRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgRate.ResumeLayout(False)
        CType(Me.pnlBindwithRack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBindwithRack.ResumeLayout(False)
        Me.pnlBindwithRack.PerformLayout()
        CType(Me.cboInfant, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAdult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PetComboBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTeen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboChild, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlPlanType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPlanType.ResumeLayout(False)
        CType(Me.cboPlanType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hdrIsCreditApply.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hdrIsCreditApply.Panel.ResumeLayout(False)
        Me.hdrIsCreditApply.Panel.PerformLayout()
        CType(Me.hdrIsCreditApply, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hdrIsCreditApply.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
