Imports System.ComponentModel
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Workspace
Imports ComponentFactory.Krypton.Ribbon
Imports ComponentFactory.Krypton.Docking
Imports ZALDETIA.Controls


Partial Class PaymentForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PaymentForm2))
        Me.timerSwipeCard = New System.Windows.Forms.Timer(Me._components)
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnCCAuthToSale = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnBifurcation = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnUpdate = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.txtGuestName = New ZALDETIAPaymentGateway.pgTextBox(Me._components)
        Me.lblRemark = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblGuestName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboCurrencySign = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtTotalAmtPaid = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtReceiptNo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboDeposit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtExchangeRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.dtpPaymentDate = New System.Windows.Forms.DateTimePicker
        Me.txtCurrencyAmtPaid = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblTotalAmt = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblExRate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblAmtPaid = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.chkDeposit = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.lblReceiptNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.pnlLagends = New System.Windows.Forms.Panel
        Me.lblSale = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCCAuth = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblAuth = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCCAuthColor = New System.Windows.Forms.Label
        Me.lblSaleColor = New System.Windows.Forms.Label
        Me.lblAuthColor = New System.Windows.Forms.Label
        Me.tabPaymentType = New ComponentFactory.Krypton.Navigator.KryptonNavigator
        Me.tpgPayType = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.chkAuthorize = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtAuthorizeNo = New ZALDETIAPaymentGateway.pgTextBox(Me._components)
        Me.lblAuthorizedNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtCardValidTill = New ZALDETIAPaymentGateway.pgMaskedTextBox(Me._components)
        Me.lblValidTill = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.btnSwipeCard = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.cboCreditCard = New ZALDETIAPaymentGateway.pgComboBox(Me._components)
        Me.lblCardNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblPayType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboPayType = New ZALDETIAPaymentGateway.pgComboBox(Me._components)
        Me.tpgDirectBilling = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.cboBusinessSource = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblAccName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.tpgUnit = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.txtRefUnitName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtRefGuestName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnSearch = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblRefGuest = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblRefUnitName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.KryptonLabel5 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.KryptonLabel7 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.KryptonLabel6 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.gbMiddle = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.dgAmtPaid = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.cmsCreditCardRefund = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsCreditCardRefund = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me._components)
        Me.txtSwipeCard = New ZALDETIAPaymentGateway.pgTextBox(Me._components)
        Me.cmsAddOflinePayment = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsOfflinePayment = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.cboCurrencySign, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDeposit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLagends.SuspendLayout()
        CType(Me.tabPaymentType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPaymentType.SuspendLayout()
        CType(Me.tpgPayType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgPayType.SuspendLayout()
        CType(Me.tpgDirectBilling, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgDirectBilling.SuspendLayout()
        CType(Me.cboBusinessSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tpgUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgUnit.SuspendLayout()
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMiddle.Panel.SuspendLayout()
        Me.gbMiddle.SuspendLayout()
        CType(Me.dgAmtPaid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsCreditCardRefund.SuspendLayout()
        Me.cmsAddOflinePayment.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelClient
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnCCAuthToSale)
        Me.gbButtons.Panel.Controls.Add(Me.btnBifurcation)
        Me.gbButtons.Panel.Controls.Add(Me.btnDelete)
        Me.gbButtons.Panel.Controls.Add(Me.btnUpdate)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'btnCCAuthToSale
        '
        resources.ApplyResources(Me.btnCCAuthToSale, "btnCCAuthToSale")
        Me.btnCCAuthToSale.Name = "btnCCAuthToSale"
        Me.btnCCAuthToSale.Values.Text = resources.GetString("btnCCAuthToSale.Values.Text")
        '
        'btnBifurcation
        '
        resources.ApplyResources(Me.btnBifurcation, "btnBifurcation")
        Me.btnBifurcation.Name = "btnBifurcation"
        Me.btnBifurcation.Values.Text = resources.GetString("btnBifurcation.Values.Text")
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Values.Text = resources.GetString("btnDelete.Values.Text")
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Values.Text = resources.GetString("btnUpdate.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'gbTop
        '
        resources.ApplyResources(Me.gbTop, "gbTop")
        Me.gbTop.HeaderVisibleSecondary = false
        Me.gbTop.Name = "gbTop"
        '
        'gbTop.Panel
        '
        Me.gbTop.Panel.Controls.Add(Me.btnAdd)
        Me.gbTop.Panel.Controls.Add(Me.txtGuestName)
        Me.gbTop.Panel.Controls.Add(Me.lblRemark)
        Me.gbTop.Panel.Controls.Add(Me.txtRemark)
        Me.gbTop.Panel.Controls.Add(Me.lblGuestName)
        Me.gbTop.Panel.Controls.Add(Me.cboCurrencySign)
        Me.gbTop.Panel.Controls.Add(Me.txtTotalAmtPaid)
        Me.gbTop.Panel.Controls.Add(Me.txtReceiptNo)
        Me.gbTop.Panel.Controls.Add(Me.cboDeposit)
        Me.gbTop.Panel.Controls.Add(Me.txtExchangeRate)
        Me.gbTop.Panel.Controls.Add(Me.dtpPaymentDate)
        Me.gbTop.Panel.Controls.Add(Me.txtCurrencyAmtPaid)
        Me.gbTop.Panel.Controls.Add(Me.lblTotalAmt)
        Me.gbTop.Panel.Controls.Add(Me.lblExRate)
        Me.gbTop.Panel.Controls.Add(Me.lblAmtPaid)
        Me.gbTop.Panel.Controls.Add(Me.chkDeposit)
        Me.gbTop.Panel.Controls.Add(Me.lblReceiptNo)
        Me.gbTop.Panel.Controls.Add(Me.lblDate)
        Me.gbTop.Panel.Controls.Add(Me.pnlLagends)
        Me.gbTop.Panel.Controls.Add(Me.tabPaymentType)
        Me.gbTop.StateNormal.HeaderPrimary.Content.LongText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.gbTop.ValuesPrimary.Description = resources.GetString("gbTop.ValuesPrimary.Description")
        Me.gbTop.ValuesPrimary.Heading = resources.GetString("gbTop.ValuesPrimary.Heading")
        Me.gbTop.ValuesPrimary.Image = CType(resources.GetObject("gbTop.ValuesPrimary.Image"), System.Drawing.Image)
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Values.Text = resources.GetString("btnAdd.Values.Text")
        '
        'txtGuestName
        '
        Me.txtGuestName.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.None
        Me.txtGuestName.ControlGroup = ""
        Me.txtGuestName.IsFirstNameFirst = false
        resources.ApplyResources(Me.txtGuestName, "txtGuestName")
        Me.txtGuestName.Name = "txtGuestName"
        Me.txtGuestName.SwipeString = ""
        Me.txtGuestName.SwipeStringProcessInterval = 2000
        Me.txtGuestName.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.Text
        '
        'lblRemark
        '
        resources.ApplyResources(Me.lblRemark, "lblRemark")
        Me.lblRemark.Name = "lblRemark"
        Me.lblRemark.Values.Text = resources.GetString("lblRemark.Values.Text")
        '
        'txtRemark
        '
        Me.txtRemark.AlwaysActive = false
        Me.txtRemark.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'lblGuestName
        '
        resources.ApplyResources(Me.lblGuestName, "lblGuestName")
        Me.lblGuestName.Name = "lblGuestName"
        Me.lblGuestName.Values.Text = resources.GetString("lblGuestName.Values.Text")
        '
        'cboCurrencySign
        '
        Me.cboCurrencySign.AlwaysActive = false
        Me.cboCurrencySign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCurrencySign.DropDownWidth = 112
        Me.cboCurrencySign.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCurrencySign, "cboCurrencySign")
        Me.cboCurrencySign.Name = "cboCurrencySign"
        '
        'txtTotalAmtPaid
        '
        Me.txtTotalAmtPaid.AlwaysActive = false
        Me.txtTotalAmtPaid.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalAmtPaid, "txtTotalAmtPaid")
        Me.txtTotalAmtPaid.Name = "txtTotalAmtPaid"
        Me.txtTotalAmtPaid.ReadOnly = true
        '
        'txtReceiptNo
        '
        Me.txtReceiptNo.AlwaysActive = false
        Me.txtReceiptNo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtReceiptNo, "txtReceiptNo")
        Me.txtReceiptNo.Name = "txtReceiptNo"
        '
        'cboDeposit
        '
        Me.cboDeposit.AlwaysActive = false
        Me.cboDeposit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDeposit.DropDownWidth = 112
        Me.cboDeposit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboDeposit, "cboDeposit")
        Me.cboDeposit.Name = "cboDeposit"
        '
        'txtExchangeRate
        '
        Me.txtExchangeRate.AlwaysActive = false
        Me.txtExchangeRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtExchangeRate, "txtExchangeRate")
        Me.txtExchangeRate.Name = "txtExchangeRate"
        Me.txtExchangeRate.ReadOnly = true
        '
        'dtpPaymentDate
        '
        Me.dtpPaymentDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpPaymentDate, "dtpPaymentDate")
        Me.dtpPaymentDate.Name = "dtpPaymentDate"
        '
        'txtCurrencyAmtPaid
        '
        Me.txtCurrencyAmtPaid.AlwaysActive = false
        Me.txtCurrencyAmtPaid.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCurrencyAmtPaid, "txtCurrencyAmtPaid")
        Me.txtCurrencyAmtPaid.Name = "txtCurrencyAmtPaid"
        '
        'lblTotalAmt
        '
        resources.ApplyResources(Me.lblTotalAmt, "lblTotalAmt")
        Me.lblTotalAmt.Name = "lblTotalAmt"
        Me.lblTotalAmt.Values.Text = resources.GetString("lblTotalAmt.Values.Text")
        '
        'lblExRate
        '
        resources.ApplyResources(Me.lblExRate, "lblExRate")
        Me.lblExRate.Name = "lblExRate"
        Me.lblExRate.Values.Text = resources.GetString("lblExRate.Values.Text")
        '
        'lblAmtPaid
        '
        resources.ApplyResources(Me.lblAmtPaid, "lblAmtPaid")
        Me.lblAmtPaid.Name = "lblAmtPaid"
        Me.lblAmtPaid.Values.Text = resources.GetString("lblAmtPaid.Values.Text")
        '
        'chkDeposit
        '
        resources.ApplyResources(Me.chkDeposit, "chkDeposit")
        Me.chkDeposit.Name = "chkDeposit"
        Me.chkDeposit.Values.Text = resources.GetString("chkDeposit.Values.Text")
        '
        'lblReceiptNo
        '
        resources.ApplyResources(Me.lblReceiptNo, "lblReceiptNo")
        Me.lblReceiptNo.Name = "lblReceiptNo"
        Me.lblReceiptNo.Values.Text = resources.GetString("lblReceiptNo.Values.Text")
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Values.Text = resources.GetString("lblDate.Values.Text")
        '
        'pnlLagends
        '
        Me.pnlLagends.BackColor = System.Drawing.Color.Transparent
        Me.pnlLagends.Controls.Add(Me.lblSale)
        Me.pnlLagends.Controls.Add(Me.lblCCAuth)
        Me.pnlLagends.Controls.Add(Me.lblAuth)
        Me.pnlLagends.Controls.Add(Me.lblCCAuthColor)
        Me.pnlLagends.Controls.Add(Me.lblSaleColor)
        Me.pnlLagends.Controls.Add(Me.lblAuthColor)
        resources.ApplyResources(Me.pnlLagends, "pnlLagends")
        Me.pnlLagends.Name = "pnlLagends"
        '
        'lblSale
        '
        resources.ApplyResources(Me.lblSale, "lblSale")
        Me.lblSale.Name = "lblSale"
        Me.lblSale.StateNormal.ShortText.Font = New System.Drawing.Font("Arial Unicode MS", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSale.Values.Text = resources.GetString("lblSale.Values.Text")
        '
        'lblCCAuth
        '
        resources.ApplyResources(Me.lblCCAuth, "lblCCAuth")
        Me.lblCCAuth.Name = "lblCCAuth"
        Me.lblCCAuth.StateNormal.ShortText.Font = New System.Drawing.Font("Arial Unicode MS", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCCAuth.Values.Text = resources.GetString("lblCCAuth.Values.Text")
        '
        'lblAuth
        '
        resources.ApplyResources(Me.lblAuth, "lblAuth")
        Me.lblAuth.Name = "lblAuth"
        Me.lblAuth.StateNormal.ShortText.Font = New System.Drawing.Font("Arial Unicode MS", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAuth.Values.Text = resources.GetString("lblAuth.Values.Text")
        '
        'lblCCAuthColor
        '
        Me.lblCCAuthColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(16, Byte), Integer))
        Me.lblCCAuthColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblCCAuthColor, "lblCCAuthColor")
        Me.lblCCAuthColor.Name = "lblCCAuthColor"
        '
        'lblSaleColor
        '
        Me.lblSaleColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(35, Byte), Integer))
        Me.lblSaleColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblSaleColor, "lblSaleColor")
        Me.lblSaleColor.Name = "lblSaleColor"
        '
        'lblAuthColor
        '
        Me.lblAuthColor.BackColor = System.Drawing.Color.Blue
        Me.lblAuthColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblAuthColor, "lblAuthColor")
        Me.lblAuthColor.Name = "lblAuthColor"
        '
        'tabPaymentType
        '
        Me.tabPaymentType.AllowPageReorder = false
        Me.tabPaymentType.AllowTabFocus = false
        Me.tabPaymentType.Bar.ItemMinimumSize = New System.Drawing.Size(80, 20)
        Me.tabPaymentType.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.OneNote
        Me.tabPaymentType.Button.ButtonDisplayLogic = ComponentFactory.Krypton.Navigator.ButtonDisplayLogic.None
        Me.tabPaymentType.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tabPaymentType.Button.CloseButtonShortcut = CType(resources.GetObject("tabPaymentType.Button.CloseButtonShortcut"), System.Windows.Forms.Keys)
        resources.ApplyResources(Me.tabPaymentType, "tabPaymentType")
        Me.tabPaymentType.Name = "tabPaymentType"
        Me.tabPaymentType.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tpgPayType, Me.tpgDirectBilling, Me.tpgUnit})
        Me.tabPaymentType.SelectedIndex = 0
        Me.tabPaymentType.StateCommon.Panel.Color1 = System.Drawing.Color.White
        Me.tabPaymentType.StateSelected.Tab.Content.ShortText.Font = New System.Drawing.Font("Arial Unicode MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'tpgPayType
        '
        Me.tpgPayType.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tpgPayType.Controls.Add(Me.chkAuthorize)
        Me.tpgPayType.Controls.Add(Me.txtAuthorizeNo)
        Me.tpgPayType.Controls.Add(Me.lblAuthorizedNo)
        Me.tpgPayType.Controls.Add(Me.txtCardValidTill)
        Me.tpgPayType.Controls.Add(Me.lblValidTill)
        Me.tpgPayType.Controls.Add(Me.btnSwipeCard)
        Me.tpgPayType.Controls.Add(Me.cboCreditCard)
        Me.tpgPayType.Controls.Add(Me.lblCardNo)
        Me.tpgPayType.Controls.Add(Me.lblPayType)
        Me.tpgPayType.Controls.Add(Me.cboPayType)
        Me.tpgPayType.Flags = 65535
        Me.tpgPayType.LastVisibleSet = true
        Me.tpgPayType.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tpgPayType.Name = "tpgPayType"
        resources.ApplyResources(Me.tpgPayType, "tpgPayType")
        Me.tpgPayType.UniqueName = "03AFDC42C4A24A19C0184E4BE34CA61A"
        '
        'chkAuthorize
        '
        resources.ApplyResources(Me.chkAuthorize, "chkAuthorize")
        Me.chkAuthorize.Name = "chkAuthorize"
        Me.chkAuthorize.Values.Text = resources.GetString("chkAuthorize.Values.Text")
        '
        'txtAuthorizeNo
        '
        Me.txtAuthorizeNo.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.None
        Me.txtAuthorizeNo.ControlGroup = ""
        Me.txtAuthorizeNo.IsFirstNameFirst = false
        resources.ApplyResources(Me.txtAuthorizeNo, "txtAuthorizeNo")
        Me.txtAuthorizeNo.Name = "txtAuthorizeNo"
        Me.txtAuthorizeNo.SwipeString = ""
        Me.txtAuthorizeNo.SwipeStringProcessInterval = 2000
        Me.txtAuthorizeNo.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.Text
        '
        'lblAuthorizedNo
        '
        resources.ApplyResources(Me.lblAuthorizedNo, "lblAuthorizedNo")
        Me.lblAuthorizedNo.Name = "lblAuthorizedNo"
        Me.lblAuthorizedNo.Values.Text = resources.GetString("lblAuthorizedNo.Values.Text")
        '
        'txtCardValidTill
        '
        Me.txtCardValidTill.ControlGroup = ""
        resources.ApplyResources(Me.txtCardValidTill, "txtCardValidTill")
        Me.txtCardValidTill.Name = "txtCardValidTill"
        Me.txtCardValidTill.Seperator = ZALDETIAPaymentGateway.pgMaskedTextBox.Seperators.FwdSlash
        '
        'lblValidTill
        '
        resources.ApplyResources(Me.lblValidTill, "lblValidTill")
        Me.lblValidTill.Name = "lblValidTill"
        Me.lblValidTill.Values.Text = resources.GetString("lblValidTill.Values.Text")
        '
        'btnSwipeCard
        '
        resources.ApplyResources(Me.btnSwipeCard, "btnSwipeCard")
        Me.btnSwipeCard.Name = "btnSwipeCard"
        Me.btnSwipeCard.Values.Image = CType(resources.GetObject("btnSwipeCard.Values.Image"), System.Drawing.Image)
        Me.btnSwipeCard.Values.Text = resources.GetString("btnSwipeCard.Values.Text")
        '
        'cboCreditCard
        '
        Me.cboCreditCard.CardType = ZALDETIAPaymentGateway.pgComboBox.CardTypes.None
        Me.cboCreditCard.ComboBoxType = ZALDETIAPaymentGateway.pgComboBox.ComboBoxTypes.CardType
        Me.cboCreditCard.ControlGroup = ""
        Me.cboCreditCard.FormattingEnabled = true
        Me.cboCreditCard.IsFirstNameFirst = false
        resources.ApplyResources(Me.cboCreditCard, "cboCreditCard")
        Me.cboCreditCard.Name = "cboCreditCard"
        '
        'lblCardNo
        '
        resources.ApplyResources(Me.lblCardNo, "lblCardNo")
        Me.lblCardNo.Name = "lblCardNo"
        Me.lblCardNo.Values.Text = resources.GetString("lblCardNo.Values.Text")
        '
        'lblPayType
        '
        resources.ApplyResources(Me.lblPayType, "lblPayType")
        Me.lblPayType.Name = "lblPayType"
        Me.lblPayType.Values.Text = resources.GetString("lblPayType.Values.Text")
        '
        'cboPayType
        '
        Me.cboPayType.CardType = ZALDETIAPaymentGateway.pgComboBox.CardTypes.None
        Me.cboPayType.ComboBoxType = ZALDETIAPaymentGateway.pgComboBox.ComboBoxTypes.None
        Me.cboPayType.ControlGroup = ""
        Me.cboPayType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPayType.FormattingEnabled = true
        Me.cboPayType.IsFirstNameFirst = false
        resources.ApplyResources(Me.cboPayType, "cboPayType")
        Me.cboPayType.Name = "cboPayType"
        '
        'tpgDirectBilling
        '
        Me.tpgDirectBilling.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tpgDirectBilling.Controls.Add(Me.cboBusinessSource)
        Me.tpgDirectBilling.Controls.Add(Me.lblAccName)
        Me.tpgDirectBilling.Flags = 65535
        Me.tpgDirectBilling.LastVisibleSet = true
        Me.tpgDirectBilling.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tpgDirectBilling.Name = "tpgDirectBilling"
        resources.ApplyResources(Me.tpgDirectBilling, "tpgDirectBilling")
        Me.tpgDirectBilling.UniqueName = "2A991A4CAF5DA69109038548E82DC15A"
        '
        'cboBusinessSource
        '
        Me.cboBusinessSource.AlwaysActive = false
        Me.cboBusinessSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBusinessSource.DropDownWidth = 112
        Me.cboBusinessSource.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBusinessSource, "cboBusinessSource")
        Me.cboBusinessSource.Name = "cboBusinessSource"
        '
        'lblAccName
        '
        resources.ApplyResources(Me.lblAccName, "lblAccName")
        Me.lblAccName.Name = "lblAccName"
        Me.lblAccName.Values.Text = resources.GetString("lblAccName.Values.Text")
        '
        'tpgUnit
        '
        Me.tpgUnit.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tpgUnit.Controls.Add(Me.txtRefUnitName)
        Me.tpgUnit.Controls.Add(Me.txtRefGuestName)
        Me.tpgUnit.Controls.Add(Me.btnSearch)
        Me.tpgUnit.Controls.Add(Me.lblRefGuest)
        Me.tpgUnit.Controls.Add(Me.lblRefUnitName)
        Me.tpgUnit.Flags = 65535
        Me.tpgUnit.LastVisibleSet = true
        Me.tpgUnit.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tpgUnit.Name = "tpgUnit"
        resources.ApplyResources(Me.tpgUnit, "tpgUnit")
        Me.tpgUnit.UniqueName = "104CFC01A5665875AB0948240DA96DBC"
        '
        'txtRefUnitName
        '
        Me.txtRefUnitName.AlwaysActive = false
        Me.txtRefUnitName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRefUnitName, "txtRefUnitName")
        Me.txtRefUnitName.Name = "txtRefUnitName"
        Me.txtRefUnitName.ReadOnly = true
        '
        'txtRefGuestName
        '
        Me.txtRefGuestName.AlwaysActive = false
        Me.txtRefGuestName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRefGuestName, "txtRefGuestName")
        Me.txtRefGuestName.Name = "txtRefGuestName"
        Me.txtRefGuestName.ReadOnly = true
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Values.Text = resources.GetString("btnSearch.Values.Text")
        '
        'lblRefGuest
        '
        resources.ApplyResources(Me.lblRefGuest, "lblRefGuest")
        Me.lblRefGuest.Name = "lblRefGuest"
        Me.lblRefGuest.Values.Text = resources.GetString("lblRefGuest.Values.Text")
        '
        'lblRefUnitName
        '
        resources.ApplyResources(Me.lblRefUnitName, "lblRefUnitName")
        Me.lblRefUnitName.Name = "lblRefUnitName"
        Me.lblRefUnitName.Values.Text = resources.GetString("lblRefUnitName.Values.Text")
        '
        'KryptonLabel5
        '
        resources.ApplyResources(Me.KryptonLabel5, "KryptonLabel5")
        Me.KryptonLabel5.Name = "KryptonLabel5"
        Me.KryptonLabel5.Values.Text = resources.GetString("KryptonLabel5.Values.Text")
        '
        'KryptonLabel7
        '
        resources.ApplyResources(Me.KryptonLabel7, "KryptonLabel7")
        Me.KryptonLabel7.Name = "KryptonLabel7"
        Me.KryptonLabel7.Values.Text = resources.GetString("KryptonLabel7.Values.Text")
        '
        'KryptonLabel6
        '
        resources.ApplyResources(Me.KryptonLabel6, "KryptonLabel6")
        Me.KryptonLabel6.Name = "KryptonLabel6"
        Me.KryptonLabel6.Values.Text = resources.GetString("KryptonLabel6.Values.Text")
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(16, Byte), Integer))
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(35, Byte), Integer))
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Blue
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'gbMiddle
        '
        resources.ApplyResources(Me.gbMiddle, "gbMiddle")
        Me.gbMiddle.HeaderVisiblePrimary = false
        Me.gbMiddle.Name = "gbMiddle"
        '
        'gbMiddle.Panel
        '
        Me.gbMiddle.Panel.Controls.Add(Me.dgAmtPaid)
        Me.gbMiddle.ValuesPrimary.Image = Nothing
        Me.gbMiddle.ValuesSecondary.Description = resources.GetString("gbMiddle.ValuesSecondary.Description")
        Me.gbMiddle.ValuesSecondary.Heading = resources.GetString("gbMiddle.ValuesSecondary.Heading")
        '
        'dgAmtPaid
        '
        Me.dgAmtPaid.AllowUserToAddRows = false
        Me.dgAmtPaid.AllowUserToDeleteRows = false
        Me.dgAmtPaid.ContextMenuStrip = Me.cmsCreditCardRefund
        resources.ApplyResources(Me.dgAmtPaid, "dgAmtPaid")
        Me.dgAmtPaid.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgAmtPaid.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgAmtPaid.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgAmtPaid.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgAmtPaid.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgAmtPaid.Name = "dgAmtPaid"
        Me.dgAmtPaid.RowHeadersVisible = false
        Me.dgAmtPaid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgAmtPaid.StandardTab = true
        Me.dgAmtPaid.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'cmsCreditCardRefund
        '
        resources.ApplyResources(Me.cmsCreditCardRefund, "cmsCreditCardRefund")
        Me.cmsCreditCardRefund.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsCreditCardRefund})
        Me.cmsCreditCardRefund.Name = "cmsCreditCardRefund"
        '
        'tsCreditCardRefund
        '
        Me.tsCreditCardRefund.Name = "tsCreditCardRefund"
        resources.ApplyResources(Me.tsCreditCardRefund, "tsCreditCardRefund")
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 1500
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ToolTipTitle = resources.GetString("ToolTip1.ToolTipTitle")
        '
        'txtSwipeCard
        '
        Me.txtSwipeCard.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.None
        Me.txtSwipeCard.ControlGroup = ""
        Me.txtSwipeCard.IsFirstNameFirst = false
        resources.ApplyResources(Me.txtSwipeCard, "txtSwipeCard")
        Me.txtSwipeCard.Name = "txtSwipeCard"
        Me.txtSwipeCard.SwipeString = ""
        Me.txtSwipeCard.SwipeStringProcessInterval = 2000
        Me.txtSwipeCard.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.Text
        '
        'cmsAddOflinePayment
        '
        resources.ApplyResources(Me.cmsAddOflinePayment, "cmsAddOflinePayment")
        Me.cmsAddOflinePayment.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsOfflinePayment})
        Me.cmsAddOflinePayment.Name = "cmsAddOflinePayment"
        '
        'tsOfflinePayment
        '
        Me.tsOfflinePayment.Name = "tsOfflinePayment"
        resources.ApplyResources(Me.tsOfflinePayment, "tsOfflinePayment")
        '
        'PaymentForm2
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbMiddle)
        Me.Controls.Add(Me.gbTop)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.txtSwipeCard)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "PaymentForm2"
        Me.ShowInTaskbar = false
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(false)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(false)
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(false)
        Me.gbTop.Panel.PerformLayout
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.ResumeLayout(false)
        CType(Me.cboCurrencySign, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDeposit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLagends.ResumeLayout(false)
        Me.pnlLagends.PerformLayout
        CType(Me.tabPaymentType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPaymentType.ResumeLayout(false)
        CType(Me.tpgPayType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgPayType.ResumeLayout(false)
        Me.tpgPayType.PerformLayout
        CType(Me.tpgDirectBilling, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgDirectBilling.ResumeLayout(false)
        Me.tpgDirectBilling.PerformLayout
        CType(Me.cboBusinessSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tpgUnit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgUnit.ResumeLayout(false)
        Me.tpgUnit.PerformLayout
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.Panel.ResumeLayout(false)
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.ResumeLayout(false)
        CType(Me.dgAmtPaid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsCreditCardRefund.ResumeLayout(false)
        Me.cmsAddOflinePayment.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
End Class
