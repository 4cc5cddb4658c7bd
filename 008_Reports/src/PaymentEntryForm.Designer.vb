<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaymentEntryForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not IsNothing(Me.components) Then
            Me.components.Dispose()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PaymentEntryForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.txtPGPaymentTo = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.txtAuthoNo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.masktxtValidTill = New ZALDETIAPaymentGateway.pgMaskedTextBox(Me.components)
        Me.txtCardNo = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        Me.cboPayType = New ZALDETIAPaymentGateway.pgComboBox(Me.components)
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
        Me.txtReceipt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.cboCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboPayTo = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker()
        Me.lblPayTo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.hgPayment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgPayment.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgPayment.Panel.SuspendLayout()
        Me.hgPayment.SuspendLayout()
        CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPayTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GroupToolStrip
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnSaveClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        Me.gbButtons.Panel.Controls.Add(Me.txtPGPaymentTo)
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
        'txtPGPaymentTo
        '
        Me.txtPGPaymentTo.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.eNameField
        Me.txtPGPaymentTo.ControlGroup = ""
        Me.txtPGPaymentTo.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtPGPaymentTo, "txtPGPaymentTo")
        Me.txtPGPaymentTo.Name = "txtPGPaymentTo"
        Me.txtPGPaymentTo.SwipeString = ""
        Me.txtPGPaymentTo.SwipeStringProcessInterval = 2000
        Me.txtPGPaymentTo.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.eOther
        '
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, "hdrTitle")
        Me.hdrTitle.Name = "hdrTitle"
        Me.hdrTitle.Values.Description = resources.GetString("hdrTitle.Values.Description")
        Me.hdrTitle.Values.Heading = resources.GetString("hdrTitle.Values.Heading")
        Me.hdrTitle.Values.Image = Nothing
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.txtAuthoNo)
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
        Me.gbMain.Panel.Controls.Add(Me.txtReceipt)
        Me.gbMain.Panel.Controls.Add(Me.cboCategory)
        Me.gbMain.Panel.Controls.Add(Me.cboPayTo)
        Me.gbMain.Panel.Controls.Add(Me.dtpDate)
        Me.gbMain.Panel.Controls.Add(Me.lblPayTo)
        '
        'txtAuthoNo
        '
        Me.txtAuthoNo.AlwaysActive = False
        Me.txtAuthoNo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAuthoNo, "txtAuthoNo")
        Me.txtAuthoNo.Name = "txtAuthoNo"
        '
        'masktxtValidTill
        '
        Me.masktxtValidTill.ControlGroup = ""
        resources.ApplyResources(Me.masktxtValidTill, "masktxtValidTill")
        Me.masktxtValidTill.Name = "masktxtValidTill"
        Me.masktxtValidTill.Seperator = ZALDETIAPaymentGateway.pgMaskedTextBox.Seperators.eSlash
        '
        'txtCardNo
        '
        Me.txtCardNo.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.eNameField
        Me.txtCardNo.ControlGroup = ""
        Me.txtCardNo.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtCardNo, "txtCardNo")
        Me.txtCardNo.Name = "txtCardNo"
        Me.txtCardNo.SwipeString = ""
        Me.txtCardNo.SwipeStringProcessInterval = 2000
        Me.txtCardNo.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.eOther
        '
        'cboPayType
        '
        Me.cboPayType.CardType = ZALDETIAPaymentGateway.pgComboBox.CardTypes.eNameField
        Me.cboPayType.ComboBoxType = ZALDETIAPaymentGateway.pgComboBox.ComboBoxTypes.eOther
        Me.cboPayType.ControlGroup = ""
        Me.cboPayType.FormattingEnabled = True
        Me.cboPayType.IsFirstNameFirst = False
        resources.ApplyResources(Me.cboPayType, "cboPayType")
        Me.cboPayType.Name = "cboPayType"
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
        'cboPayTo
        '
        Me.cboPayTo.AlwaysActive = False
        Me.cboPayTo.DropDownWidth = 120
        Me.cboPayTo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboPayTo, "cboPayTo")
        Me.cboPayTo.Name = "cboPayTo"
        '
        'dtpDate
        '
        resources.ApplyResources(Me.dtpDate, "dtpDate")
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Name = "dtpDate"
        '
        'lblPayTo
        '
        resources.ApplyResources(Me.lblPayTo, "lblPayTo")
        Me.lblPayTo.Name = "lblPayTo"
        Me.lblPayTo.Values.Text = resources.GetString("lblPayTo.Values.Text")
        '
        'PaymentEntryForm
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
        Me.Name = "PaymentEntryForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        Me.gbMain.Panel.PerformLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.hgPayment.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgPayment.Panel.ResumeLayout(False)
        Me.hgPayment.Panel.PerformLayout()
        CType(Me.hgPayment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgPayment.ResumeLayout(False)
        CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPayTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents dtpDate As DateTimePicker
    Friend WithEvents lblPayTo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboPayTo As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboCategory As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtReceipt As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblCardNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCategory As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblReceiptNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAuthoNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblValidTill As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblPayType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents hgPayment As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents txtTotalAmt As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtTax As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblAmount As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtAmtPaid As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents TaxLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboPayType As ZALDETIAPaymentGateway.pgComboBox
    Friend WithEvents masktxtValidTill As ZALDETIAPaymentGateway.pgMaskedTextBox
    Friend WithEvents txtCardNo As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents txtAuthoNo As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtPGPaymentTo As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents lblTotal As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents TipLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtTipAmount As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents KryptonLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtRemark As ComponentFactory.Krypton.Toolkit.KryptonTextBox

End Class
