<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaymentDialog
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PaymentDialog))
        Me.timerSwipeCard = New System.Windows.Forms.Timer(Me.components)
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.txtGuestName = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        Me.btnBifurcation = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnUpdate = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboPayType = New ZALDETIAPaymentGateway.pgComboBox(Me.components)
        Me.txtCardValidTill = New ZALDETIAPaymentGateway.pgMaskedTextBox(Me.components)
        Me.txtAuthorizeNo = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        Me.txtCardNo = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        Me.btnSwipeCard = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblRemark = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblValidTill = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblAuthorizedNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboCurrencySign = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtTotalAmtPaid = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblCardNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtReceiptNo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtExchangeRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.dtpPaymentDate = New System.Windows.Forms.DateTimePicker
        Me.lblPayType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtCurrencyAmtPaid = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblTotalAmt = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblExRate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblAmtPaid = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblReceiptNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.KryptonLabel5 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.KryptonLabel7 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.KryptonLabel6 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.gbMiddle = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.txtSwipeCard = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.cboCurrencySign, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMiddle.Panel.SuspendLayout()
        Me.gbMiddle.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'timerSwipeCard
        '
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelClient
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.txtGuestName)
        Me.gbButtons.Panel.Controls.Add(Me.btnBifurcation)
        Me.gbButtons.Panel.Controls.Add(Me.btnDelete)
        Me.gbButtons.Panel.Controls.Add(Me.btnUpdate)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'txtGuestName
        '
        Me.txtGuestName.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.Undefined
        Me.txtGuestName.ControlGroup = ""
        Me.txtGuestName.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtGuestName, "txtGuestName")
        Me.txtGuestName.Name = "txtGuestName"
        Me.txtGuestName.SwipeString = ""
        Me.txtGuestName.SwipeStringProcessInterval = 2000
        Me.txtGuestName.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.None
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
        Me.gbTop.HeaderVisibleSecondary = False
        Me.gbTop.Name = "gbTop"
        '
        'gbTop.Panel
        '
        Me.gbTop.Panel.Controls.Add(Me.cboPayType)
        Me.gbTop.Panel.Controls.Add(Me.txtCardValidTill)
        Me.gbTop.Panel.Controls.Add(Me.txtAuthorizeNo)
        Me.gbTop.Panel.Controls.Add(Me.txtCardNo)
        Me.gbTop.Panel.Controls.Add(Me.btnSwipeCard)
        Me.gbTop.Panel.Controls.Add(Me.btnAdd)
        Me.gbTop.Panel.Controls.Add(Me.lblRemark)
        Me.gbTop.Panel.Controls.Add(Me.lblValidTill)
        Me.gbTop.Panel.Controls.Add(Me.txtRemark)
        Me.gbTop.Panel.Controls.Add(Me.lblAuthorizedNo)
        Me.gbTop.Panel.Controls.Add(Me.cboCurrencySign)
        Me.gbTop.Panel.Controls.Add(Me.txtTotalAmtPaid)
        Me.gbTop.Panel.Controls.Add(Me.lblCardNo)
        Me.gbTop.Panel.Controls.Add(Me.txtReceiptNo)
        Me.gbTop.Panel.Controls.Add(Me.txtExchangeRate)
        Me.gbTop.Panel.Controls.Add(Me.dtpPaymentDate)
        Me.gbTop.Panel.Controls.Add(Me.lblPayType)
        Me.gbTop.Panel.Controls.Add(Me.txtCurrencyAmtPaid)
        Me.gbTop.Panel.Controls.Add(Me.lblTotalAmt)
        Me.gbTop.Panel.Controls.Add(Me.lblExRate)
        Me.gbTop.Panel.Controls.Add(Me.lblAmtPaid)
        Me.gbTop.Panel.Controls.Add(Me.lblReceiptNo)
        Me.gbTop.Panel.Controls.Add(Me.lblDate)
        Me.gbTop.StateNormal.HeaderPrimary.Content.LongText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.gbTop.ValuesPrimary.Description = resources.GetString("gbTop.ValuesPrimary.Description")
        Me.gbTop.ValuesPrimary.Heading = resources.GetString("gbTop.ValuesPrimary.Heading")
        Me.gbTop.ValuesPrimary.Image = Nothing
        '
        'cboPayType
        '
        Me.cboPayType.CardType = ZALDETIAPaymentGateway.pgComboBox.CardTypes.Undefined
        Me.cboPayType.ComboBoxType = ZALDETIAPaymentGateway.pgComboBox.ComboBoxTypes.None
        Me.cboPayType.ControlGroup = ""
        Me.cboPayType.FormattingEnabled = True
        Me.cboPayType.IsFirstNameFirst = False
        resources.ApplyResources(Me.cboPayType, "cboPayType")
        Me.cboPayType.Name = "cboPayType"
        '
        'txtCardValidTill
        '
        Me.txtCardValidTill.ControlGroup = ""
        resources.ApplyResources(Me.txtCardValidTill, "txtCardValidTill")
        Me.txtCardValidTill.Name = "txtCardValidTill"
        Me.txtCardValidTill.Seperator = ZALDETIAPaymentGateway.pgMaskedTextBox.Seperators.Default
        '
        'txtAuthorizeNo
        '
        Me.txtAuthorizeNo.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.Undefined
        Me.txtAuthorizeNo.ControlGroup = ""
        Me.txtAuthorizeNo.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtAuthorizeNo, "txtAuthorizeNo")
        Me.txtAuthorizeNo.Name = "txtAuthorizeNo"
        Me.txtAuthorizeNo.SwipeString = ""
        Me.txtAuthorizeNo.SwipeStringProcessInterval = 2000
        Me.txtAuthorizeNo.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.None
        '
        'txtCardNo
        '
        Me.txtCardNo.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.Undefined
        Me.txtCardNo.ControlGroup = ""
        Me.txtCardNo.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtCardNo, "txtCardNo")
        Me.txtCardNo.Name = "txtCardNo"
        Me.txtCardNo.SwipeString = ""
        Me.txtCardNo.SwipeStringProcessInterval = 2000
        Me.txtCardNo.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.None
        '
        'btnSwipeCard
        '
        resources.ApplyResources(Me.btnSwipeCard, "btnSwipeCard")
        Me.btnSwipeCard.Name = "btnSwipeCard"
        Me.btnSwipeCard.Values.Text = resources.GetString("btnSwipeCard.Values.Text")
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Values.Text = resources.GetString("btnAdd.Values.Text")
        '
        'lblRemark
        '
        resources.ApplyResources(Me.lblRemark, "lblRemark")
        Me.lblRemark.Name = "lblRemark"
        Me.lblRemark.Values.Text = resources.GetString("lblRemark.Values.Text")
        '
        'lblValidTill
        '
        resources.ApplyResources(Me.lblValidTill, "lblValidTill")
        Me.lblValidTill.Name = "lblValidTill"
        Me.lblValidTill.Values.Text = resources.GetString("lblValidTill.Values.Text")
        '
        'txtRemark
        '
        Me.txtRemark.AlwaysActive = False
        Me.txtRemark.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'lblAuthorizedNo
        '
        resources.ApplyResources(Me.lblAuthorizedNo, "lblAuthorizedNo")
        Me.lblAuthorizedNo.Name = "lblAuthorizedNo"
        Me.lblAuthorizedNo.Values.Text = resources.GetString("lblAuthorizedNo.Values.Text")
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
        'lblCardNo
        '
        resources.ApplyResources(Me.lblCardNo, "lblCardNo")
        Me.lblCardNo.Name = "lblCardNo"
        Me.lblCardNo.Values.Text = resources.GetString("lblCardNo.Values.Text")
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
        'lblPayType
        '
        resources.ApplyResources(Me.lblPayType, "lblPayType")
        Me.lblPayType.Name = "lblPayType"
        Me.lblPayType.Values.Text = resources.GetString("lblPayType.Values.Text")
        '
        'txtCurrencyAmtPaid
        '
        Me.txtCurrencyAmtPaid.AlwaysActive = False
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
        Me.gbMiddle.HeaderVisiblePrimary = False
        Me.gbMiddle.Name = "gbMiddle"
        '
        'gbMiddle.Panel
        '
        Me.gbMiddle.Panel.Controls.Add(Me.dgList)
        Me.gbMiddle.ValuesPrimary.Image = Nothing
        Me.gbMiddle.ValuesSecondary.Description = resources.GetString("gbMiddle.ValuesSecondary.Description")
        Me.gbMiddle.ValuesSecondary.Heading = resources.GetString("gbMiddle.ValuesSecondary.Heading")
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
        'txtSwipeCard
        '
        Me.txtSwipeCard.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.Undefined
        Me.txtSwipeCard.ControlGroup = ""
        Me.txtSwipeCard.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtSwipeCard, "txtSwipeCard")
        Me.txtSwipeCard.Name = "txtSwipeCard"
        Me.txtSwipeCard.SwipeString = ""
        Me.txtSwipeCard.SwipeStringProcessInterval = 2000
        Me.txtSwipeCard.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.None
        '
        'PaymentDialog
        '
        Me.AcceptButton = Me.btnAdd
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
        Me.Name = "PaymentDialog"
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
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.Panel.ResumeLayout(False)
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSwipeCard As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblValidTill As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAuthorizedNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCardNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblPayType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents txtGuestName As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents txtAuthorizeNo As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents txtCardNo As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents txtCardValidTill As ZALDETIAPaymentGateway.pgMaskedTextBox
    Friend WithEvents cboPayType As ZALDETIAPaymentGateway.pgComboBox
    Friend WithEvents txtSwipeCard As ZALDETIAPaymentGateway.pgTextBox
End Class
