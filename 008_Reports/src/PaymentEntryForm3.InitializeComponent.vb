Imports ZALDETIA.Libraries
Imports ComponentFactory.Krypton.Toolkit
Imports System.Data.SqlClient
Imports System.Text
Imports ZALDETIAPaymentGateway


Partial Public Class PaymentEntryForm3
    Inherits KryptonForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PaymentEntryForm3))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lblRefund = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btnCCAuthToSale = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.cmsDeletePayment = New ComponentFactory.Krypton.Toolkit.KryptonContextMenu()
        Me.kcmCalender = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuMonthCalendar()
        Me.KryptonContextMenuSeparator1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.btnUpdate = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.txtGuestName = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        Me.txtRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.cboCurrencySign = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.txtTotalAmtPaid = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtReceiptNo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.cboDeposit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.txtExchangeRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.dtpPaymentDate = New System.Windows.Forms.DateTimePicker()
        Me.txtCurrencyAmtPaid = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.btnRefund = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.chkIsDisplayOnFolio = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.lblRemark = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblGuestName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblTotalAmt = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblExRate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblAmtPaid = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.chkDeposit = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.lblReceiptNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.pnlLagends = New System.Windows.Forms.Panel()
        Me.lblSale = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblCCAuth = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblAuth = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblCCAuthColor = New System.Windows.Forms.Label()
        Me.lblSaleColor = New System.Windows.Forms.Label()
        Me.lblAuthColor = New System.Windows.Forms.Label()
        Me.tabPaymentType = New ComponentFactory.Krypton.Navigator.KryptonNavigator()
        Me.tpgPayType = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.chkAuthorize = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.txtAuthorizeNo = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        Me.lblAuthorizedNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtCardValidTill = New ZALDETIAPaymentGateway.pgMaskedTextBox(Me.components)
        Me.lblValidTill = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btnSwipeCard = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.cboCreditCard = New ZALDETIAPaymentGateway.pgComboBox(Me.components)
        Me.lblCardNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblPayType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboPayType = New ZALDETIAPaymentGateway.pgComboBox(Me.components)
        Me.txtCardNo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.tpgDirectBilling = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.cboBusinessSource = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblAccName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.tpgUnit = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.txtRefUnitName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtRefGuestName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.btnSearch = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.lblRefGuest = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblRefUnitName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel5 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel7 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel6 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.gbMiddle = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.dgAmtPaid = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.cmsCreditCardRefund = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsCreditCardRefund = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtSwipeCard = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        Me.cmsAddOflinePayment = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsOfflinePayment = New System.Windows.Forms.ToolStripMenuItem()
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
        resources.ApplyResources(Me.gbButtons, Resources2.StringTable.GetString2(108256))
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = Resources2.StringTable.GetString2(108260)
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.lblRefund)
        Me.gbButtons.Panel.Controls.Add(Me.btnCCAuthToSale)
        Me.gbButtons.Panel.Controls.Add(Me.btnDelete)
        Me.gbButtons.Panel.Controls.Add(Me.btnUpdate)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'lblRefund
        '
        resources.ApplyResources(Me.lblRefund, Resources2.StringTable.GetString2(108264))
        Me.lblRefund.Name = Resources2.StringTable.GetString2(108268)
        Me.lblRefund.StateCommon.ShortText.Color1 = System.Drawing.Color.Red
        Me.lblRefund.StateNormal.ShortText.Font = New System.Drawing.Font(Resources2.StringTable.GetString2(108272), 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRefund.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108276))
        '
        'btnCCAuthToSale
        '
        resources.ApplyResources(Me.btnCCAuthToSale, Resources2.StringTable.GetString2(108280))
        Me.btnCCAuthToSale.Name = Resources2.StringTable.GetString2(108284)
        Me.btnCCAuthToSale.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108288))
        '
        'btnDelete
        '
        Me.btnDelete.KryptonContextMenu = Me.cmsDeletePayment
        resources.ApplyResources(Me.btnDelete, Resources2.StringTable.GetString2(108292))
        Me.btnDelete.Name = Resources2.StringTable.GetString2(108296)
        Me.btnDelete.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108300))
        '
        'cmsDeletePayment
        '
        Me.cmsDeletePayment.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmCalender, Me.KryptonContextMenuSeparator1})
        '
        'kcmCalender
        '
        Me.kcmCalender.SelectionEnd = New Date(2011, 2, 22, 0, 0, 0, 0)
        Me.kcmCalender.SelectionStart = New Date(2011, 2, 22, 0, 0, 0, 0)
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, Resources2.StringTable.GetString2(108304))
        Me.btnUpdate.Name = Resources2.StringTable.GetString2(108308)
        Me.btnUpdate.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108312))
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, Resources2.StringTable.GetString2(108316))
        Me.btnClose.Name = Resources2.StringTable.GetString2(108320)
        Me.btnClose.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108324))
        '
        'gbTop
        '
        resources.ApplyResources(Me.gbTop, Resources2.StringTable.GetString2(108328))
        Me.gbTop.HeaderVisibleSecondary = False
        Me.gbTop.Name = Resources2.StringTable.GetString2(108332)
        '
        'gbTop.Panel
        '
        Me.gbTop.Panel.Controls.Add(Me.txtGuestName)
        Me.gbTop.Panel.Controls.Add(Me.txtRemark)
        Me.gbTop.Panel.Controls.Add(Me.cboCurrencySign)
        Me.gbTop.Panel.Controls.Add(Me.txtTotalAmtPaid)
        Me.gbTop.Panel.Controls.Add(Me.txtReceiptNo)
        Me.gbTop.Panel.Controls.Add(Me.cboDeposit)
        Me.gbTop.Panel.Controls.Add(Me.txtExchangeRate)
        Me.gbTop.Panel.Controls.Add(Me.dtpPaymentDate)
        Me.gbTop.Panel.Controls.Add(Me.txtCurrencyAmtPaid)
        Me.gbTop.Panel.Controls.Add(Me.btnAdd)
        Me.gbTop.Panel.Controls.Add(Me.btnRefund)
        Me.gbTop.Panel.Controls.Add(Me.chkIsDisplayOnFolio)
        Me.gbTop.Panel.Controls.Add(Me.lblRemark)
        Me.gbTop.Panel.Controls.Add(Me.lblGuestName)
        Me.gbTop.Panel.Controls.Add(Me.lblTotalAmt)
        Me.gbTop.Panel.Controls.Add(Me.lblExRate)
        Me.gbTop.Panel.Controls.Add(Me.lblAmtPaid)
        Me.gbTop.Panel.Controls.Add(Me.chkDeposit)
        Me.gbTop.Panel.Controls.Add(Me.lblReceiptNo)
        Me.gbTop.Panel.Controls.Add(Me.lblDate)
        Me.gbTop.Panel.Controls.Add(Me.pnlLagends)
        Me.gbTop.Panel.Controls.Add(Me.tabPaymentType)
        Me.gbTop.StateNormal.HeaderPrimary.Content.LongText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.gbTop.ValuesPrimary.Description = resources.GetString(Resources2.StringTable.GetString2(108336))
        Me.gbTop.ValuesPrimary.Heading = resources.GetString(Resources2.StringTable.GetString2(108340))
        Me.gbTop.ValuesPrimary.Image = CType(resources.GetObject(Resources2.StringTable.GetString2(108344)), System.Drawing.Image)
        '
        'txtGuestName
        '
        Me.txtGuestName.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.None
        Me.txtGuestName.ControlGroup = ""
        Me.txtGuestName.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtGuestName, Resources2.StringTable.GetString2(108348))
        Me.txtGuestName.Name = Resources2.StringTable.GetString2(108352)
        Me.txtGuestName.SwipeString = ""
        Me.txtGuestName.SwipeStringProcessInterval = 2000
        Me.txtGuestName.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.None
        '
        'txtRemark
        '
        Me.txtRemark.AlwaysActive = False
        Me.txtRemark.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRemark, Resources2.StringTable.GetString2(108356))
        Me.txtRemark.Name = Resources2.StringTable.GetString2(108360)
        '
        'cboCurrencySign
        '
        Me.cboCurrencySign.AlwaysActive = False
        Me.cboCurrencySign.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCurrencySign.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCurrencySign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCurrencySign.DropDownWidth = 56
        Me.cboCurrencySign.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCurrencySign, Resources2.StringTable.GetString2(108364))
        Me.cboCurrencySign.Name = Resources2.StringTable.GetString2(108368)
        '
        'txtTotalAmtPaid
        '
        Me.txtTotalAmtPaid.AlwaysActive = False
        Me.txtTotalAmtPaid.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalAmtPaid, Resources2.StringTable.GetString2(108372))
        Me.txtTotalAmtPaid.Name = Resources2.StringTable.GetString2(108376)
        Me.txtTotalAmtPaid.ReadOnly = True
        '
        'txtReceiptNo
        '
        Me.txtReceiptNo.AlwaysActive = False
        Me.txtReceiptNo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtReceiptNo, Resources2.StringTable.GetString2(108380))
        Me.txtReceiptNo.Name = Resources2.StringTable.GetString2(108384)
        '
        'cboDeposit
        '
        Me.cboDeposit.AlwaysActive = False
        Me.cboDeposit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboDeposit.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDeposit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDeposit.DropDownWidth = 112
        Me.cboDeposit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboDeposit, Resources2.StringTable.GetString2(108388))
        Me.cboDeposit.Name = Resources2.StringTable.GetString2(108392)
        '
        'txtExchangeRate
        '
        Me.txtExchangeRate.AlwaysActive = False
        Me.txtExchangeRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtExchangeRate, Resources2.StringTable.GetString2(108396))
        Me.txtExchangeRate.Name = Resources2.StringTable.GetString2(108400)
        Me.txtExchangeRate.ReadOnly = True
        '
        'dtpPaymentDate
        '
        Me.dtpPaymentDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        resources.ApplyResources(Me.dtpPaymentDate, Resources2.StringTable.GetString2(108404))
        Me.dtpPaymentDate.Name = Resources2.StringTable.GetString2(108408)
        '
        'txtCurrencyAmtPaid
        '
        Me.txtCurrencyAmtPaid.AlwaysActive = False
        Me.txtCurrencyAmtPaid.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCurrencyAmtPaid, Resources2.StringTable.GetString2(108412))
        Me.txtCurrencyAmtPaid.Name = Resources2.StringTable.GetString2(108416)
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, Resources2.StringTable.GetString2(108420))
        Me.btnAdd.Name = Resources2.StringTable.GetString2(108424)
        Me.btnAdd.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnAdd.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108428))
        '
        'btnRefund
        '
        resources.ApplyResources(Me.btnRefund, Resources2.StringTable.GetString2(108432))
        Me.btnRefund.Name = Resources2.StringTable.GetString2(108436)
        Me.btnRefund.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnRefund.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108440))
        '
        'chkIsDisplayOnFolio
        '
        resources.ApplyResources(Me.chkIsDisplayOnFolio, Resources2.StringTable.GetString2(108444))
        Me.chkIsDisplayOnFolio.Name = Resources2.StringTable.GetString2(108448)
        Me.chkIsDisplayOnFolio.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108452))
        '
        'lblRemark
        '
        resources.ApplyResources(Me.lblRemark, Resources2.StringTable.GetString2(108456))
        Me.lblRemark.Name = Resources2.StringTable.GetString2(108460)
        Me.lblRemark.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108464))
        '
        'lblGuestName
        '
        resources.ApplyResources(Me.lblGuestName, Resources2.StringTable.GetString2(108468))
        Me.lblGuestName.Name = Resources2.StringTable.GetString2(108472)
        Me.lblGuestName.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108476))
        '
        'lblTotalAmt
        '
        resources.ApplyResources(Me.lblTotalAmt, Resources2.StringTable.GetString2(108480))
        Me.lblTotalAmt.Name = Resources2.StringTable.GetString2(108484)
        Me.lblTotalAmt.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108488))
        '
        'lblExRate
        '
        resources.ApplyResources(Me.lblExRate, Resources2.StringTable.GetString2(108492))
        Me.lblExRate.Name = Resources2.StringTable.GetString2(108496)
        Me.lblExRate.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108500))
        '
        'lblAmtPaid
        '
        resources.ApplyResources(Me.lblAmtPaid, Resources2.StringTable.GetString2(108504))
        Me.lblAmtPaid.Name = Resources2.StringTable.GetString2(108508)
        Me.lblAmtPaid.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108512))
        '
        'chkDeposit
        '
        resources.ApplyResources(Me.chkDeposit, Resources2.StringTable.GetString2(108516))
        Me.chkDeposit.Name = Resources2.StringTable.GetString2(108520)
        Me.chkDeposit.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108524))
        '
        'lblReceiptNo
        '
        resources.ApplyResources(Me.lblReceiptNo, Resources2.StringTable.GetString2(108528))
        Me.lblReceiptNo.Name = Resources2.StringTable.GetString2(108532)
        Me.lblReceiptNo.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108536))
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, Resources2.StringTable.GetString2(108540))
        Me.lblDate.Name = Resources2.StringTable.GetString2(108544)
        Me.lblDate.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108548))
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
        resources.ApplyResources(Me.pnlLagends, Resources2.StringTable.GetString2(108552))
        Me.pnlLagends.Name = Resources2.StringTable.GetString2(108556)
        '
        'lblSale
        '
        resources.ApplyResources(Me.lblSale, Resources2.StringTable.GetString2(108560))
        Me.lblSale.Name = Resources2.StringTable.GetString2(108564)
        Me.lblSale.StateNormal.ShortText.Font = New System.Drawing.Font(Resources2.StringTable.GetString2(108568), 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSale.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108572))
        '
        'lblCCAuth
        '
        resources.ApplyResources(Me.lblCCAuth, Resources2.StringTable.GetString2(108576))
        Me.lblCCAuth.Name = Resources2.StringTable.GetString2(108580)
        Me.lblCCAuth.StateNormal.ShortText.Font = New System.Drawing.Font(Resources2.StringTable.GetString2(108584), 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCCAuth.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108588))
        '
        'lblAuth
        '
        resources.ApplyResources(Me.lblAuth, Resources2.StringTable.GetString2(108592))
        Me.lblAuth.Name = Resources2.StringTable.GetString2(108596)
        Me.lblAuth.StateNormal.ShortText.Font = New System.Drawing.Font(Resources2.StringTable.GetString2(108600), 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAuth.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108604))
        '
        'lblCCAuthColor
        '
        Me.lblCCAuthColor.BackColor = System.Drawing.Color.FromArgb(20, 95, 16)
        Me.lblCCAuthColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblCCAuthColor, Resources2.StringTable.GetString2(108608))
        Me.lblCCAuthColor.Name = Resources2.StringTable.GetString2(108612)
        '
        'lblSaleColor
        '
        Me.lblSaleColor.BackColor = System.Drawing.Color.FromArgb(45, 216, 35)
        Me.lblSaleColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblSaleColor, Resources2.StringTable.GetString2(108616))
        Me.lblSaleColor.Name = Resources2.StringTable.GetString2(108620)
        '
        'lblAuthColor
        '
        Me.lblAuthColor.BackColor = System.Drawing.Color.Blue
        Me.lblAuthColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblAuthColor, Resources2.StringTable.GetString2(108624))
        Me.lblAuthColor.Name = Resources2.StringTable.GetString2(108628)
        '
        'tabPaymentType
        '
        Me.tabPaymentType.AllowPageReorder = False
        Me.tabPaymentType.AllowTabFocus = False
        Me.tabPaymentType.Bar.ItemMinimumSize = New System.Drawing.Size(80, 20)
        Me.tabPaymentType.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.OneNote
        Me.tabPaymentType.Button.ButtonDisplayLogic = ComponentFactory.Krypton.Navigator.ButtonDisplayLogic.None
        Me.tabPaymentType.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tabPaymentType.Button.CloseButtonShortcut = CType(resources.GetObject(Resources2.StringTable.GetString2(108632)), System.Windows.Forms.Keys)
        resources.ApplyResources(Me.tabPaymentType, Resources2.StringTable.GetString2(108636))
        Me.tabPaymentType.Name = Resources2.StringTable.GetString2(108640)
        Me.tabPaymentType.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tpgPayType, Me.tpgDirectBilling, Me.tpgUnit})
        Me.tabPaymentType.SelectedIndex = 0
        Me.tabPaymentType.StateCommon.Panel.Color1 = System.Drawing.Color.White
        Me.tabPaymentType.StateSelected.Tab.Content.ShortText.Font = New System.Drawing.Font(Resources2.StringTable.GetString2(108644), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.tpgPayType.Controls.Add(Me.txtCardNo)
        Me.tpgPayType.Flags = 65535
        Me.tpgPayType.LastVisibleSet = True
        Me.tpgPayType.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tpgPayType.Name = Resources2.StringTable.GetString2(108648)
        resources.ApplyResources(Me.tpgPayType, Resources2.StringTable.GetString2(108652))
        Me.tpgPayType.UniqueName = Resources2.StringTable.GetString2(108656)
        '
        'chkAuthorize
        '
        resources.ApplyResources(Me.chkAuthorize, Resources2.StringTable.GetString2(108660))
        Me.chkAuthorize.Name = Resources2.StringTable.GetString2(108664)
        Me.chkAuthorize.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108668))
        '
        'txtAuthorizeNo
        '
        Me.txtAuthorizeNo.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.None
        Me.txtAuthorizeNo.ControlGroup = ""
        Me.txtAuthorizeNo.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtAuthorizeNo, Resources2.StringTable.GetString2(108672))
        Me.txtAuthorizeNo.Name = Resources2.StringTable.GetString2(108676)
        Me.txtAuthorizeNo.SwipeString = ""
        Me.txtAuthorizeNo.SwipeStringProcessInterval = 2000
        Me.txtAuthorizeNo.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.None
        '
        'lblAuthorizedNo
        '
        resources.ApplyResources(Me.lblAuthorizedNo, Resources2.StringTable.GetString2(108680))
        Me.lblAuthorizedNo.Name = Resources2.StringTable.GetString2(108684)
        Me.lblAuthorizedNo.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108688))
        '
        'txtCardValidTill
        '
        Me.txtCardValidTill.ControlGroup = ""
        resources.ApplyResources(Me.txtCardValidTill, Resources2.StringTable.GetString2(108692))
        Me.txtCardValidTill.Name = Resources2.StringTable.GetString2(108696)
        Me.txtCardValidTill.Seperator = ZALDETIAPaymentGateway.pgMaskedTextBox.Seperators.None
        '
        'lblValidTill
        '
        resources.ApplyResources(Me.lblValidTill, Resources2.StringTable.GetString2(108700))
        Me.lblValidTill.Name = Resources2.StringTable.GetString2(108704)
        Me.lblValidTill.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108708))
        '
        'btnSwipeCard
        '
        resources.ApplyResources(Me.btnSwipeCard, Resources2.StringTable.GetString2(108712))
        Me.btnSwipeCard.Name = Resources2.StringTable.GetString2(108716)
        Me.btnSwipeCard.Values.Image = CType(resources.GetObject(Resources2.StringTable.GetString2(108720)), System.Drawing.Image)
        Me.btnSwipeCard.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108724))
        '
        'cboCreditCard
        '
        Me.cboCreditCard.CardType = ZALDETIAPaymentGateway.pgComboBox.CardTypes.None
        Me.cboCreditCard.ComboBoxType = ZALDETIAPaymentGateway.pgComboBox.ComboBoxTypes.None
        Me.cboCreditCard.ControlGroup = ""
        Me.cboCreditCard.FormattingEnabled = True
        Me.cboCreditCard.IsFirstNameFirst = False
        resources.ApplyResources(Me.cboCreditCard, Resources2.StringTable.GetString2(108728))
        Me.cboCreditCard.Name = Resources2.StringTable.GetString2(108732)
        '
        'lblCardNo
        '
        resources.ApplyResources(Me.lblCardNo, Resources2.StringTable.GetString2(108736))
        Me.lblCardNo.Name = Resources2.StringTable.GetString2(108740)
        Me.lblCardNo.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108744))
        '
        'lblPayType
        '
        resources.ApplyResources(Me.lblPayType, Resources2.StringTable.GetString2(108748))
        Me.lblPayType.Name = Resources2.StringTable.GetString2(108752)
        Me.lblPayType.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108756))
        '
        'cboPayType
        '
        Me.cboPayType.CardType = ZALDETIAPaymentGateway.pgComboBox.CardTypes.None
        Me.cboPayType.ComboBoxType = ZALDETIAPaymentGateway.pgComboBox.ComboBoxTypes.None
        Me.cboPayType.ControlGroup = ""
        Me.cboPayType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPayType.FormattingEnabled = True
        Me.cboPayType.IsFirstNameFirst = False
        resources.ApplyResources(Me.cboPayType, Resources2.StringTable.GetString2(108760))
        Me.cboPayType.Name = Resources2.StringTable.GetString2(108764)
        '
        'txtCardNo
        '
        Me.txtCardNo.AlwaysActive = False
        Me.txtCardNo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCardNo, Resources2.StringTable.GetString2(108768))
        Me.txtCardNo.Name = Resources2.StringTable.GetString2(108772)
        '
        'tpgDirectBilling
        '
        Me.tpgDirectBilling.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tpgDirectBilling.Controls.Add(Me.cboBusinessSource)
        Me.tpgDirectBilling.Controls.Add(Me.lblAccName)
        Me.tpgDirectBilling.Flags = 65535
        Me.tpgDirectBilling.LastVisibleSet = True
        Me.tpgDirectBilling.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tpgDirectBilling.Name = Resources2.StringTable.GetString2(108776)
        resources.ApplyResources(Me.tpgDirectBilling, Resources2.StringTable.GetString2(108780))
        Me.tpgDirectBilling.UniqueName = Resources2.StringTable.GetString2(108784)
        '
        'cboBusinessSource
        '
        Me.cboBusinessSource.AlwaysActive = False
        Me.cboBusinessSource.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboBusinessSource.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboBusinessSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBusinessSource.DropDownWidth = 112
        Me.cboBusinessSource.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBusinessSource, Resources2.StringTable.GetString2(108788))
        Me.cboBusinessSource.Name = Resources2.StringTable.GetString2(108792)
        '
        'lblAccName
        '
        resources.ApplyResources(Me.lblAccName, Resources2.StringTable.GetString2(108796))
        Me.lblAccName.Name = Resources2.StringTable.GetString2(108800)
        Me.lblAccName.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108804))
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
        Me.tpgUnit.LastVisibleSet = True
        Me.tpgUnit.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tpgUnit.Name = Resources2.StringTable.GetString2(108808)
        resources.ApplyResources(Me.tpgUnit, Resources2.StringTable.GetString2(108812))
        Me.tpgUnit.UniqueName = Resources2.StringTable.GetString2(108816)
        '
        'txtRefUnitName
        '
        Me.txtRefUnitName.AlwaysActive = False
        Me.txtRefUnitName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRefUnitName, Resources2.StringTable.GetString2(108820))
        Me.txtRefUnitName.Name = Resources2.StringTable.GetString2(108824)
        Me.txtRefUnitName.ReadOnly = True
        '
        'txtRefGuestName
        '
        Me.txtRefGuestName.AlwaysActive = False
        Me.txtRefGuestName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRefGuestName, Resources2.StringTable.GetString2(108828))
        Me.txtRefGuestName.Name = Resources2.StringTable.GetString2(108832)
        Me.txtRefGuestName.ReadOnly = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, Resources2.StringTable.GetString2(108836))
        Me.btnSearch.Name = Resources2.StringTable.GetString2(108840)
        Me.btnSearch.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnSearch.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108844))
        '
        'lblRefGuest
        '
        resources.ApplyResources(Me.lblRefGuest, Resources2.StringTable.GetString2(108848))
        Me.lblRefGuest.Name = Resources2.StringTable.GetString2(108852)
        Me.lblRefGuest.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108856))
        '
        'lblRefUnitName
        '
        resources.ApplyResources(Me.lblRefUnitName, Resources2.StringTable.GetString2(108860))
        Me.lblRefUnitName.Name = Resources2.StringTable.GetString2(108864)
        Me.lblRefUnitName.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108868))
        '
        'KryptonLabel5
        '
        resources.ApplyResources(Me.KryptonLabel5, Resources2.StringTable.GetString2(108872))
        Me.KryptonLabel5.Name = Resources2.StringTable.GetString2(108876)
        Me.KryptonLabel5.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108880))
        '
        'KryptonLabel7
        '
        resources.ApplyResources(Me.KryptonLabel7, Resources2.StringTable.GetString2(108884))
        Me.KryptonLabel7.Name = Resources2.StringTable.GetString2(108888)
        Me.KryptonLabel7.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108892))
        '
        'KryptonLabel6
        '
        resources.ApplyResources(Me.KryptonLabel6, Resources2.StringTable.GetString2(108896))
        Me.KryptonLabel6.Name = Resources2.StringTable.GetString2(108900)
        Me.KryptonLabel6.Values.Text = resources.GetString(Resources2.StringTable.GetString2(108904))
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(20, 95, 16)
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label1, Resources2.StringTable.GetString2(108908))
        Me.Label1.Name = Resources2.StringTable.GetString2(108912)
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(45, 216, 35)
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label3, Resources2.StringTable.GetString2(108916))
        Me.Label3.Name = Resources2.StringTable.GetString2(108920)
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Blue
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label2, Resources2.StringTable.GetString2(108924))
        Me.Label2.Name = Resources2.StringTable.GetString2(108928)
        '
        'gbMiddle
        '
        resources.ApplyResources(Me.gbMiddle, Resources2.StringTable.GetString2(108932))
        Me.gbMiddle.HeaderVisiblePrimary = False
        Me.gbMiddle.Name = Resources2.StringTable.GetString2(108936)
        '
        'gbMiddle.Panel
        '
        Me.gbMiddle.Panel.Controls.Add(Me.dgAmtPaid)
        Me.gbMiddle.ValuesPrimary.Image = Nothing
        Me.gbMiddle.ValuesSecondary.Description = resources.GetString(Resources2.StringTable.GetString2(108940))
        Me.gbMiddle.ValuesSecondary.Heading = resources.GetString(Resources2.StringTable.GetString2(108944))
        '
        'dgAmtPaid
        '
        Me.dgAmtPaid.AllowUserToAddRows = False
        Me.dgAmtPaid.AllowUserToDeleteRows = False
        Me.dgAmtPaid.ContextMenuStrip = Me.cmsCreditCardRefund
        resources.ApplyResources(Me.dgAmtPaid, Resources2.StringTable.GetString2(108948))
        Me.dgAmtPaid.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgAmtPaid.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgAmtPaid.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgAmtPaid.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgAmtPaid.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgAmtPaid.Name = Resources2.StringTable.GetString2(108952)
        Me.dgAmtPaid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgAmtPaid.StandardTab = True
        Me.dgAmtPaid.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'cmsCreditCardRefund
        '
        resources.ApplyResources(Me.cmsCreditCardRefund, Resources2.StringTable.GetString2(108956))
        Me.cmsCreditCardRefund.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsCreditCardRefund})
        Me.cmsCreditCardRefund.Name = Resources2.StringTable.GetString2(108960)
        '
        'tsCreditCardRefund
        '
        Me.tsCreditCardRefund.Name = Resources2.StringTable.GetString2(108964)
        resources.ApplyResources(Me.tsCreditCardRefund, Resources2.StringTable.GetString2(108968))
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 1500
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ToolTipTitle = Resources2.StringTable.GetString2(108972)
        '
        'txtSwipeCard
        '
        Me.txtSwipeCard.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.None
        Me.txtSwipeCard.ControlGroup = ""
        Me.txtSwipeCard.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtSwipeCard, Resources2.StringTable.GetString2(108976))
        Me.txtSwipeCard.Name = Resources2.StringTable.GetString2(108980)
        Me.txtSwipeCard.SwipeString = ""
        Me.txtSwipeCard.SwipeStringProcessInterval = 2000
        Me.txtSwipeCard.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.None
        '
        'cmsAddOflinePayment
        '
        resources.ApplyResources(Me.cmsAddOflinePayment, Resources2.StringTable.GetString2(108984))
        Me.cmsAddOflinePayment.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsOfflinePayment})
        Me.cmsAddOflinePayment.Name = Resources2.StringTable.GetString2(108988)
        '
        'tsOfflinePayment
        '
        Me.tsOfflinePayment.Name = Resources2.StringTable.GetString2(108992)
        resources.ApplyResources(Me.tsOfflinePayment, Resources2.StringTable.GetString2(108996))
        '
        'PaymentEntryForm3
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, Resources2.StringTable.GetString2(109000))
        Me.Controls.Add(Me.gbMiddle)
        Me.Controls.Add(Me.gbTop)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.txtSwipeCard)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = Resources2.StringTable.GetString2(109004)
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(False)
        Me.gbTop.Panel.PerformLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.ResumeLayout(False)
        CType(Me.cboCurrencySign, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDeposit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLagends.ResumeLayout(False)
        Me.pnlLagends.PerformLayout()
        CType(Me.tabPaymentType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPaymentType.ResumeLayout(False)
        CType(Me.tpgPayType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgPayType.ResumeLayout(False)
        Me.tpgPayType.PerformLayout()
        CType(Me.tpgDirectBilling, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgDirectBilling.ResumeLayout(False)
        Me.tpgDirectBilling.PerformLayout()
        CType(Me.cboBusinessSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tpgUnit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgUnit.ResumeLayout(False)
        Me.tpgUnit.PerformLayout()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.Panel.ResumeLayout(False)
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.ResumeLayout(False)
        CType(Me.dgAmtPaid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsCreditCardRefund.ResumeLayout(False)
        Me.cmsAddOflinePayment.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
