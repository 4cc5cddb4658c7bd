<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CardPaymentForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CardPaymentForm))
        Me.timerSwipeCard = New System.Windows.Forms.Timer(Me.components)
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lblRefund = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.chkShowDelPayment = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.txtGuestName = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        Me.btnBifurcation = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnUpdate = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.cboCreditCard = New ZALDETIAPaymentGateway.pgComboBox(Me.components)
        Me.cboPayType = New ZALDETIAPaymentGateway.pgComboBox(Me.components)
        Me.txtAuthorizeNo = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        Me.cboInvoiceNo = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.txtRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.cboCurrencySign = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.txtTotalAmtPaid = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtReceiptNo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtExchangeRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.dtpPaymentDate = New System.Windows.Forms.DateTimePicker()
        Me.txtCurrencyAmtPaid = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.txtCardNo = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        Me.lblInvoiceNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btnSwipeCard = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.lblRemark = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblValidTill = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblAuthorizedNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblCardNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblPayType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblTotalAmt = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblExRate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblAmtPaid = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblReceiptNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel5 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel7 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel6 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.gbMiddle = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.cmsCreditCardRefund = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsCreditCardRefund = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolTipActive = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtSwipeCard = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        Me.cmsAddOflinePayment = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsOfflinePayment = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtCardValidTill = New ZALDETIAPaymentGateway.pgMaskedTextBox(Me.components)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.cboInvoiceNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCurrencySign, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMiddle.Panel.SuspendLayout()
        Me.gbMiddle.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsCreditCardRefund.SuspendLayout()
        Me.cmsAddOflinePayment.SuspendLayout()
        Me.SuspendLayout()
        '
        'timerSwipeCard
        '
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.FormClient
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.lblRefund)
        Me.gbButtons.Panel.Controls.Add(Me.chkShowDelPayment)
        Me.gbButtons.Panel.Controls.Add(Me.txtGuestName)
        Me.gbButtons.Panel.Controls.Add(Me.btnBifurcation)
        Me.gbButtons.Panel.Controls.Add(Me.btnDelete)
        Me.gbButtons.Panel.Controls.Add(Me.btnUpdate)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'lblRefund
        '
        resources.ApplyResources(Me.lblRefund, "lblRefund")
        Me.lblRefund.Name = "lblRefund"
        Me.lblRefund.StateCommon.ShortText.Color1 = System.Drawing.Color.Red
        Me.lblRefund.StateNormal.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRefund.Values.Text = resources.GetString("resource.Text")
        '
        'chkShowDelPayment
        '
        resources.ApplyResources(Me.chkShowDelPayment, "chkShowDelPayment")
        Me.chkShowDelPayment.Name = "chkShowDelPayment"
        Me.chkShowDelPayment.Values.Text = resources.GetString("resource.Text1")
        '
        'txtGuestName
        '
        Me.txtGuestName.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.Other
        Me.txtGuestName.ControlGroup = ""
        Me.txtGuestName.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtGuestName, "txtGuestName")
        Me.txtGuestName.Name = "txtGuestName"
        Me.txtGuestName.SwipeString = ""
        Me.txtGuestName.SwipeStringProcessInterval = 2000
        Me.txtGuestName.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.Text
        '
        'btnBifurcation
        '
        resources.ApplyResources(Me.btnBifurcation, "btnBifurcation")
        Me.btnBifurcation.Name = "btnBifurcation"
        Me.btnBifurcation.Values.Text = resources.GetString("resource.Text2")
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Values.Text = resources.GetString("resource.Text3")
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Values.Text = resources.GetString("resource.Text4")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("resource.Text5")
        '
        'gbTop
        '
        resources.ApplyResources(Me.gbTop, "gbTop")
        Me.gbTop.HeaderVisibleSecondary = False
        Me.gbTop.Name = "gbTop"
        '
        'gbTop.Panel
        '
        Me.gbTop.Panel.Controls.Add(Me.txtCardValidTill)
        Me.gbTop.Panel.Controls.Add(Me.cboCreditCard)
        Me.gbTop.Panel.Controls.Add(Me.cboPayType)
        Me.gbTop.Panel.Controls.Add(Me.txtAuthorizeNo)
        Me.gbTop.Panel.Controls.Add(Me.cboInvoiceNo)
        Me.gbTop.Panel.Controls.Add(Me.txtRemark)
        Me.gbTop.Panel.Controls.Add(Me.cboCurrencySign)
        Me.gbTop.Panel.Controls.Add(Me.txtTotalAmtPaid)
        Me.gbTop.Panel.Controls.Add(Me.txtReceiptNo)
        Me.gbTop.Panel.Controls.Add(Me.txtExchangeRate)
        Me.gbTop.Panel.Controls.Add(Me.dtpPaymentDate)
        Me.gbTop.Panel.Controls.Add(Me.txtCurrencyAmtPaid)
        Me.gbTop.Panel.Controls.Add(Me.btnAdd)
        Me.gbTop.Panel.Controls.Add(Me.txtCardNo)
        Me.gbTop.Panel.Controls.Add(Me.lblInvoiceNo)
        Me.gbTop.Panel.Controls.Add(Me.btnSwipeCard)
        Me.gbTop.Panel.Controls.Add(Me.lblRemark)
        Me.gbTop.Panel.Controls.Add(Me.lblValidTill)
        Me.gbTop.Panel.Controls.Add(Me.lblAuthorizedNo)
        Me.gbTop.Panel.Controls.Add(Me.lblCardNo)
        Me.gbTop.Panel.Controls.Add(Me.lblPayType)
        Me.gbTop.Panel.Controls.Add(Me.lblTotalAmt)
        Me.gbTop.Panel.Controls.Add(Me.lblExRate)
        Me.gbTop.Panel.Controls.Add(Me.lblAmtPaid)
        Me.gbTop.Panel.Controls.Add(Me.lblReceiptNo)
        Me.gbTop.Panel.Controls.Add(Me.lblDate)
        Me.gbTop.StateNormal.HeaderPrimary.Content.LongText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.gbTop.ValuesPrimary.Description = resources.GetString("resource.Text6")
        Me.gbTop.ValuesPrimary.Heading = resources.GetString("resource.Text7")
        Me.gbTop.ValuesPrimary.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        '
        'cboCreditCard
        '
        Me.cboCreditCard.CardType = ZALDETIAPaymentGateway.pgComboBox.CardTypes.Other
        Me.cboCreditCard.ComboBoxType = ZALDETIAPaymentGateway.pgComboBox.ComboBoxTypes.Text
        Me.cboCreditCard.ControlGroup = ""
        Me.cboCreditCard.FormattingEnabled = True
        Me.cboCreditCard.IsFirstNameFirst = False
        resources.ApplyResources(Me.cboCreditCard, "cboCreditCard")
        Me.cboCreditCard.Name = "cboCreditCard"
        '
        'cboPayType
        '
        Me.cboPayType.CardType = ZALDETIAPaymentGateway.pgComboBox.CardTypes.Other
        Me.cboPayType.ComboBoxType = ZALDETIAPaymentGateway.pgComboBox.ComboBoxTypes.Text
        Me.cboPayType.ControlGroup = ""
        Me.cboPayType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPayType.FormattingEnabled = True
        Me.cboPayType.IsFirstNameFirst = False
        resources.ApplyResources(Me.cboPayType, "cboPayType")
        Me.cboPayType.Name = "cboPayType"
        '
        'txtAuthorizeNo
        '
        Me.txtAuthorizeNo.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.Other
        Me.txtAuthorizeNo.ControlGroup = ""
        Me.txtAuthorizeNo.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtAuthorizeNo, "txtAuthorizeNo")
        Me.txtAuthorizeNo.Name = "txtAuthorizeNo"
        Me.txtAuthorizeNo.SwipeString = ""
        Me.txtAuthorizeNo.SwipeStringProcessInterval = 2000
        Me.txtAuthorizeNo.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.Text
        '
        'cboInvoiceNo
        '
        Me.cboInvoiceNo.AlwaysActive = False
        Me.cboInvoiceNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInvoiceNo.DropDownWidth = 119
        Me.cboInvoiceNo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboInvoiceNo, "cboInvoiceNo")
        Me.cboInvoiceNo.Name = "cboInvoiceNo"
        Me.toolTipActive.SetToolTip(Me.cboInvoiceNo, resources.GetString("cboInvoiceNo.ToolTip"))
        '
        'txtRemark
        '
        Me.txtRemark.AlwaysActive = False
        Me.txtRemark.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'cboCurrencySign
        '
        Me.cboCurrencySign.AlwaysActive = False
        Me.cboCurrencySign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCurrencySign.DropDownWidth = 112
        Me.cboCurrencySign.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCurrencySign, "cboCurrencySign")
        Me.cboCurrencySign.Name = "cboCurrencySign"
        '
        'txtTotalAmtPaid
        '
        Me.txtTotalAmtPaid.AlwaysActive = False
        Me.txtTotalAmtPaid.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalAmtPaid, "txtTotalAmtPaid")
        Me.txtTotalAmtPaid.Name = "txtTotalAmtPaid"
        Me.txtTotalAmtPaid.ReadOnly = True
        '
        'txtReceiptNo
        '
        Me.txtReceiptNo.AlwaysActive = False
        Me.txtReceiptNo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtReceiptNo, "txtReceiptNo")
        Me.txtReceiptNo.Name = "txtReceiptNo"
        '
        'txtExchangeRate
        '
        Me.txtExchangeRate.AlwaysActive = False
        Me.txtExchangeRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtExchangeRate, "txtExchangeRate")
        Me.txtExchangeRate.Name = "txtExchangeRate"
        Me.txtExchangeRate.ReadOnly = True
        '
        'dtpPaymentDate
        '
        Me.dtpPaymentDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpPaymentDate, "dtpPaymentDate")
        Me.dtpPaymentDate.Name = "dtpPaymentDate"
        '
        'txtCurrencyAmtPaid
        '
        Me.txtCurrencyAmtPaid.AlwaysActive = False
        Me.txtCurrencyAmtPaid.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCurrencyAmtPaid, "txtCurrencyAmtPaid")
        Me.txtCurrencyAmtPaid.Name = "txtCurrencyAmtPaid"
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnAdd.Values.Text = resources.GetString("resource.Text8")
        '
        'txtCardNo
        '
        Me.txtCardNo.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.Other
        Me.txtCardNo.ControlGroup = ""
        Me.txtCardNo.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtCardNo, "txtCardNo")
        Me.txtCardNo.Name = "txtCardNo"
        Me.txtCardNo.SwipeString = ""
        Me.txtCardNo.SwipeStringProcessInterval = 2000
        Me.txtCardNo.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.Text
        '
        'lblInvoiceNo
        '
        resources.ApplyResources(Me.lblInvoiceNo, "lblInvoiceNo")
        Me.lblInvoiceNo.Name = "lblInvoiceNo"
        Me.lblInvoiceNo.Values.Text = resources.GetString("resource.Text9")
        '
        'btnSwipeCard
        '
        resources.ApplyResources(Me.btnSwipeCard, "btnSwipeCard")
        Me.btnSwipeCard.Name = "btnSwipeCard"
        Me.btnSwipeCard.Values.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        Me.btnSwipeCard.Values.Text = resources.GetString("resource.Text10")
        '
        'lblRemark
        '
        resources.ApplyResources(Me.lblRemark, "lblRemark")
        Me.lblRemark.Name = "lblRemark"
        Me.lblRemark.Values.Text = resources.GetString("resource.Text11")
        '
        'lblValidTill
        '
        resources.ApplyResources(Me.lblValidTill, "lblValidTill")
        Me.lblValidTill.Name = "lblValidTill"
        Me.lblValidTill.Values.Text = resources.GetString("resource.Text12")
        '
        'lblAuthorizedNo
        '
        resources.ApplyResources(Me.lblAuthorizedNo, "lblAuthorizedNo")
        Me.lblAuthorizedNo.Name = "lblAuthorizedNo"
        Me.lblAuthorizedNo.Values.Text = resources.GetString("resource.Text13")
        '
        'lblCardNo
        '
        resources.ApplyResources(Me.lblCardNo, "lblCardNo")
        Me.lblCardNo.Name = "lblCardNo"
        Me.lblCardNo.Values.Text = resources.GetString("resource.Text14")
        '
        'lblPayType
        '
        resources.ApplyResources(Me.lblPayType, "lblPayType")
        Me.lblPayType.Name = "lblPayType"
        Me.lblPayType.Values.Text = resources.GetString("resource.Text15")
        '
        'lblTotalAmt
        '
        resources.ApplyResources(Me.lblTotalAmt, "lblTotalAmt")
        Me.lblTotalAmt.Name = "lblTotalAmt"
        Me.lblTotalAmt.Values.Text = resources.GetString("resource.Text16")
        '
        'lblExRate
        '
        resources.ApplyResources(Me.lblExRate, "lblExRate")
        Me.lblExRate.Name = "lblExRate"
        Me.lblExRate.Values.Text = resources.GetString("resource.Text17")
        '
        'lblAmtPaid
        '
        resources.ApplyResources(Me.lblAmtPaid, "lblAmtPaid")
        Me.lblAmtPaid.Name = "lblAmtPaid"
        Me.lblAmtPaid.Values.Text = resources.GetString("resource.Text18")
        '
        'lblReceiptNo
        '
        resources.ApplyResources(Me.lblReceiptNo, "lblReceiptNo")
        Me.lblReceiptNo.Name = "lblReceiptNo"
        Me.lblReceiptNo.Values.Text = resources.GetString("resource.Text19")
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Values.Text = resources.GetString("resource.Text20")
        '
        'KryptonLabel5
        '
        resources.ApplyResources(Me.KryptonLabel5, "KryptonLabel5")
        Me.KryptonLabel5.Name = "KryptonLabel5"
        Me.KryptonLabel5.Values.Text = resources.GetString("resource.Text21")
        '
        'KryptonLabel7
        '
        resources.ApplyResources(Me.KryptonLabel7, "KryptonLabel7")
        Me.KryptonLabel7.Name = "KryptonLabel7"
        Me.KryptonLabel7.Values.Text = resources.GetString("resource.Text22")
        '
        'KryptonLabel6
        '
        resources.ApplyResources(Me.KryptonLabel6, "KryptonLabel6")
        Me.KryptonLabel6.Name = "KryptonLabel6"
        Me.KryptonLabel6.Values.Text = resources.GetString("resource.Text23")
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
        Me.gbMiddle.HeaderVisiblePrimary = False
        Me.gbMiddle.Name = "gbMiddle"
        '
        'gbMiddle.Panel
        '
        Me.gbMiddle.Panel.Controls.Add(Me.dgList)
        Me.gbMiddle.ValuesPrimary.Image = Nothing
        Me.gbMiddle.ValuesSecondary.Description = resources.GetString("resource.Text24")
        Me.gbMiddle.ValuesSecondary.Heading = resources.GetString("resource.Text25")
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        Me.dgList.ContextMenuStrip = Me.cmsCreditCardRefund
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
        'txtSwipeCard
        '
        Me.txtSwipeCard.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.Other
        Me.txtSwipeCard.ControlGroup = ""
        Me.txtSwipeCard.IsFirstNameFirst = False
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
        'txtCardValidTill
        '
        Me.txtCardValidTill.ControlGroup = ""
        resources.ApplyResources(Me.txtCardValidTill, "txtCardValidTill")
        Me.txtCardValidTill.Name = "txtCardValidTill"
        Me.txtCardValidTill.Seperator = ZALDETIAPaymentGateway.pgMaskedTextBox.Seperators.Slash
        '
        'CardPaymentForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbMiddle)
        Me.Controls.Add(Me.gbTop)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.txtSwipeCard)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CardPaymentForm"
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
        CType(Me.cboInvoiceNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCurrencySign, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.Panel.ResumeLayout(False)
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsCreditCardRefund.ResumeLayout(False)
        Me.cmsAddOflinePayment.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents timerSwipeCard As System.Windows.Forms.Timer
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnUpdate As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnBifurcation As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents KryptonLabel5 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel7 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel6 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblReceiptNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAmtPaid As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblExRate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblTotalAmt As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtCurrencyAmtPaid As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents dtpPaymentDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtExchangeRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtReceiptNo As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtTotalAmtPaid As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboCurrencySign As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtRemark As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblRemark As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbMiddle As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnSwipeCard As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblValidTill As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAuthorizedNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCardNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblPayType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents lblInvoiceNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboInvoiceNo As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents toolTipActive As System.Windows.Forms.ToolTip
    Friend WithEvents txtCardNo As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents txtAuthorizeNo As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents txtGuestName As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents txtSwipeCard As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents cboPayType As ZALDETIAPaymentGateway.pgComboBox
    Friend WithEvents cboCreditCard As ZALDETIAPaymentGateway.pgComboBox
    Friend WithEvents chkShowDelPayment As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents cmsCreditCardRefund As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsCreditCardRefund As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblRefund As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents cmsAddOflinePayment As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsOfflinePayment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtCardValidTill As ZALDETIAPaymentGateway.pgMaskedTextBox
End Class
