<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaymentEntryForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PaymentEntryForm2))
        Me.hgPayment = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.txtRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtTotalAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtAmtPaid = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.TipLabel = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtTipAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblTotal = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.TaxLabel = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtTax = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblAmount = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblValidTill = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblPayType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblCategory = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblReceiptNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblAuthoNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblCardNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.txtPGPaymentBy = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        Me.txtAuthorizeNo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtReceipt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.cboCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboPaidBy = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker()
        Me.lblPaidBy = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.masktxtValidTill = New ZALDETIAPaymentGateway.pgMaskedTextBox(Me.components)
        Me.txtCardNo = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        Me.cboPayType = New ZALDETIAPaymentGateway.pgComboBox(Me.components)
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        Me.btnSwipeCard = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.txtSwipeCard = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        CType(Me.hgPayment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgPayment.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgPayment.Panel.SuspendLayout()
        Me.hgPayment.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPaidBy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'hgPayment
        '
        Me.hgPayment.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgPayment.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgPayment, "hgPayment")
        Me.hgPayment.Name = "hgPayment"
        '
        'hgPayment.Panel
        '
        Me.hgPayment.Panel.Controls.Add(Me.txtRemark)
        Me.hgPayment.Panel.Controls.Add(Me.txtTotalAmt)
        Me.hgPayment.Panel.Controls.Add(Me.txtAmtPaid)
        Me.hgPayment.Panel.Controls.Add(Me.KryptonLabel1)
        Me.hgPayment.Panel.Controls.Add(Me.TipLabel)
        Me.hgPayment.Panel.Controls.Add(Me.txtTipAmount)
        Me.hgPayment.Panel.Controls.Add(Me.lblTotal)
        Me.hgPayment.Panel.Controls.Add(Me.TaxLabel)
        Me.hgPayment.Panel.Controls.Add(Me.txtTax)
        Me.hgPayment.Panel.Controls.Add(Me.lblAmount)
        Me.hgPayment.ValuesPrimary.Heading = resources.GetString("hgPayment.ValuesPrimary.Heading")
        Me.hgPayment.ValuesPrimary.Image = Nothing
        '
        'txtRemark
        '
        Me.txtRemark.AlwaysActive = False
        Me.txtRemark.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'txtTotalAmt
        '
        Me.txtTotalAmt.AlwaysActive = False
        Me.txtTotalAmt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalAmt, "txtTotalAmt")
        Me.txtTotalAmt.Name = "txtTotalAmt"
        Me.txtTotalAmt.ReadOnly = True
        '
        'txtAmtPaid
        '
        Me.txtAmtPaid.AlwaysActive = False
        Me.txtAmtPaid.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAmtPaid, "txtAmtPaid")
        Me.txtAmtPaid.Name = "txtAmtPaid"
        '
        'KryptonLabel1
        '
        resources.ApplyResources(Me.KryptonLabel1, "KryptonLabel1")
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.Values.Text = resources.GetString("KryptonLabel1.Values.Text")
        '
        'TipLabel
        '
        resources.ApplyResources(Me.TipLabel, "lblTip")
        Me.TipLabel.Name = "lblTip"
        Me.TipLabel.Values.Text = resources.GetString("lblTip.Values.Text")
        '
        'txtTipAmount
        '
        Me.txtTipAmount.AlwaysActive = False
        Me.txtTipAmount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTipAmount, "txtTipAmount")
        Me.txtTipAmount.Name = "txtTipAmount"
        '
        'lblTotal
        '
        resources.ApplyResources(Me.lblTotal, "lblTotal")
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Values.Text = resources.GetString("lblTotal.Values.Text")
        '
        'TaxLabel
        '
        resources.ApplyResources(Me.TaxLabel, "lblTax")
        Me.TaxLabel.Name = "lblTax"
        Me.TaxLabel.Values.Text = resources.GetString("lblTax.Values.Text")
        '
        'txtTax
        '
        Me.txtTax.AlwaysActive = False
        Me.txtTax.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTax, "txtTax")
        Me.txtTax.Name = "txtTax"
        '
        'lblAmount
        '
        resources.ApplyResources(Me.lblAmount, "lblAmount")
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Values.Text = resources.GetString("lblAmount.Values.Text")
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Values.Text = resources.GetString("lblDate.Values.Text")
        '
        'lblValidTill
        '
        resources.ApplyResources(Me.lblValidTill, "lblValidTill")
        Me.lblValidTill.Name = "lblValidTill"
        Me.lblValidTill.Values.Text = resources.GetString("lblValidTill.Values.Text")
        '
        'lblPayType
        '
        resources.ApplyResources(Me.lblPayType, "lblPayType")
        Me.lblPayType.Name = "lblPayType"
        Me.lblPayType.Values.Text = resources.GetString("lblPayType.Values.Text")
        '
        'lblCategory
        '
        resources.ApplyResources(Me.lblCategory, "lblCategory")
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Values.Text = resources.GetString("lblCategory.Values.Text")
        '
        'lblReceiptNo
        '
        resources.ApplyResources(Me.lblReceiptNo, "lblReceiptNo")
        Me.lblReceiptNo.Name = "lblReceiptNo"
        Me.lblReceiptNo.Values.Text = resources.GetString("lblReceiptNo.Values.Text")
        '
        'lblAuthoNo
        '
        resources.ApplyResources(Me.lblAuthoNo, "lblAuthoNo")
        Me.lblAuthoNo.Name = "lblAuthoNo"
        Me.lblAuthoNo.Values.Text = resources.GetString("lblAuthoNo.Values.Text")
        '
        'lblCardNo
        '
        resources.ApplyResources(Me.lblCardNo, "lblCardNo")
        Me.lblCardNo.Name = "lblCardNo"
        Me.lblCardNo.Values.Text = resources.GetString("lblCardNo.Values.Text")
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnSaveClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        Me.gbButtons.Panel.Controls.Add(Me.txtPGPaymentBy)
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
        'txtPGPaymentBy
        '
        Me.txtPGPaymentBy.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.Visa
        Me.txtPGPaymentBy.ControlGroup = ""
        Me.txtPGPaymentBy.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtPGPaymentBy, "txtPGPaymentBy")
        Me.txtPGPaymentBy.Name = "txtPGPaymentBy"
        Me.txtPGPaymentBy.SwipeString = ""
        Me.txtPGPaymentBy.SwipeStringProcessInterval = 2000
        Me.txtPGPaymentBy.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.PaymentGateway_Personal
        '
        'txtAuthorizeNo
        '
        Me.txtAuthorizeNo.AlwaysActive = False
        Me.txtAuthorizeNo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAuthorizeNo, "txtAuthorizeNo")
        Me.txtAuthorizeNo.Name = "txtAuthorizeNo"
        '
        'txtReceipt
        '
        Me.txtReceipt.AlwaysActive = False
        Me.txtReceipt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtReceipt, "txtReceipt")
        Me.txtReceipt.Name = "txtReceipt"
        '
        'cboCategory
        '
        Me.cboCategory.AlwaysActive = False
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.DropDownWidth = 208
        Me.cboCategory.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCategory, "cboCategory")
        Me.cboCategory.Name = "cboCategory"
        '
        'cboPaidBy
        '
        Me.cboPaidBy.AlwaysActive = False
        Me.cboPaidBy.DropDownWidth = 120
        Me.cboPaidBy.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboPaidBy, "cboPaidBy")
        Me.cboPaidBy.Name = "cboPaidBy"
        '
        'dtpDate
        '
        resources.ApplyResources(Me.dtpDate, "dtpDate")
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Name = "dtpDate"
        '
        'lblPaidBy
        '
        resources.ApplyResources(Me.lblPaidBy, "lblPaidBy")
        Me.lblPaidBy.Name = "lblPaidBy"
        Me.lblPaidBy.Values.Text = resources.GetString("lblPaidBy.Values.Text")
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.btnSwipeCard)
        Me.gbMain.Panel.Controls.Add(Me.masktxtValidTill)
        Me.gbMain.Panel.Controls.Add(Me.txtCardNo)
        Me.gbMain.Panel.Controls.Add(Me.cboPayType)
        Me.gbMain.Panel.Controls.Add(Me.hgPayment)
        Me.gbMain.Panel.Controls.Add(Me.lblDate)
        Me.gbMain.Panel.Controls.Add(Me.lblValidTill)
        Me.gbMain.Panel.Controls.Add(Me.lblPayType)
        Me.gbMain.Panel.Controls.Add(Me.lblCategory)
        Me.gbMain.Panel.Controls.Add(Me.lblReceiptNo)
        Me.gbMain.Panel.Controls.Add(Me.lblAuthoNo)
        Me.gbMain.Panel.Controls.Add(Me.lblCardNo)
        Me.gbMain.Panel.Controls.Add(Me.txtAuthorizeNo)
        Me.gbMain.Panel.Controls.Add(Me.txtReceipt)
        Me.gbMain.Panel.Controls.Add(Me.cboCategory)
        Me.gbMain.Panel.Controls.Add(Me.cboPaidBy)
        Me.gbMain.Panel.Controls.Add(Me.dtpDate)
        Me.gbMain.Panel.Controls.Add(Me.lblPaidBy)
        Me.gbMain.Panel.Controls.Add(Me.txtSwipeCard)
        '
        'masktxtValidTill
        '
        Me.masktxtValidTill.ControlGroup = ""
        resources.ApplyResources(Me.masktxtValidTill, "masktxtValidTill")
        Me.masktxtValidTill.Name = "masktxtValidTill"
        Me.masktxtValidTill.Seperator = ZALDETIAPaymentGateway.pgMaskedTextBox.Seperators.ASlash
        '
        'txtCardNo
        '
        Me.txtCardNo.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.Visa
        Me.txtCardNo.ControlGroup = ""
        Me.txtCardNo.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtCardNo, "txtCardNo")
        Me.txtCardNo.Name = "txtCardNo"
        Me.txtCardNo.SwipeString = ""
        Me.txtCardNo.SwipeStringProcessInterval = 2000
        Me.txtCardNo.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.PaymentGateway_Personal
        '
        'cboPayType
        '
        Me.cboPayType.CardType = ZALDETIAPaymentGateway.pgComboBox.CardTypes.Visa
        Me.cboPayType.ComboBoxType = ZALDETIAPaymentGateway.pgComboBox.ComboBoxTypes.None
        Me.cboPayType.ControlGroup = ""
        Me.cboPayType.FormattingEnabled = True
        Me.cboPayType.IsFirstNameFirst = False
        resources.ApplyResources(Me.cboPayType, "cboPayType")
        Me.cboPayType.Name = "cboPayType"
        '
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, "hdrTitle")
        Me.hdrTitle.Name = "hdrTitle"
        Me.hdrTitle.Values.Description = resources.GetString("hdrTitle.Values.Description")
        Me.hdrTitle.Values.Heading = resources.GetString("hdrTitle.Values.Heading")
        Me.hdrTitle.Values.Image = Nothing
        '
        'btnSwipeCard
        '
        resources.ApplyResources(Me.btnSwipeCard, "btnSwipeCard")
        Me.btnSwipeCard.Name = "btnSwipeCard"
        Me.btnSwipeCard.Values.Image = CType(resources.GetObject("btnSwipeCard.Values.Image"), System.Drawing.Image)
        Me.btnSwipeCard.Values.Text = resources.GetString("btnSwipeCard.Values.Text")
        '
        'txtSwipeCard
        '
        Me.txtSwipeCard.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.Visa
        Me.txtSwipeCard.ControlGroup = ""
        Me.txtSwipeCard.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtSwipeCard, "txtSwipeCard")
        Me.txtSwipeCard.Name = "txtSwipeCard"
        Me.txtSwipeCard.SwipeString = ""
        Me.txtSwipeCard.SwipeStringProcessInterval = 2000
        Me.txtSwipeCard.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.PaymentGateway_Personal
        '
        'FormPayment
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.hdrTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPayment"
        Me.ShowInTaskbar = False
        CType(Me.hgPayment.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgPayment.Panel.ResumeLayout(False)
        Me.hgPayment.Panel.PerformLayout()
        CType(Me.hgPayment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgPayment.ResumeLayout(False)
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPaidBy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        Me.gbMain.Panel.PerformLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents hgPayment As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblValidTill As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblPayType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCategory As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblReceiptNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAuthoNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCardNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents txtAuthorizeNo As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtReceipt As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboCategory As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboPaidBy As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblPaidBy As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents cboPayType As ZALDETIAPaymentGateway.pgComboBox
    Friend WithEvents txtCardNo As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents masktxtValidTill As ZALDETIAPaymentGateway.pgMaskedTextBox
    Friend WithEvents txtPGPaymentBy As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents KryptonLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtRemark As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents TipLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtTipAmount As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblTotal As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents TaxLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtTotalAmt As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtTax As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblAmount As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtAmtPaid As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnSwipeCard As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents txtSwipeCard As ZALDETIAPaymentGateway.pgTextBox
End Class
