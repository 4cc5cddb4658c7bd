Imports Resources2

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OtherChargesForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OtherChargesForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lblUnpostedcall = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel()
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnUpdate = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.txtGuestName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtTaxAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.cboChargeType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.txtRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtTotalAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtVoucherNo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.dtpChargeDate = New System.Windows.Forms.DateTimePicker()
        Me.txtQty = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.chkIsDisplayOnFolio = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.lblQtyRate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.chkReoccur = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.lblMeasure = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblCategory = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.lblRemark = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblGuestName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblTotal = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblAmount = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblChargeType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.chkTaxCount = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.lblVoucherNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.gbMiddle = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.dgOtherCharges = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.cboChargeType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMiddle.Panel.SuspendLayout()
        Me.gbMiddle.SuspendLayout()
        CType(Me.dgOtherCharges, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, StringTable.GetString2(192552))
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = StringTable.GetString2(192556)
        Me.gbButtons.Panel.Controls.Add(Me.lblUnpostedcall)
        Me.gbButtons.Panel.Controls.Add(Me.btnDelete)
        Me.gbButtons.Panel.Controls.Add(Me.btnUpdate)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'lblUnpostedcall
        '
        resources.ApplyResources(Me.lblUnpostedcall, StringTable.GetString2(192560))
        Me.lblUnpostedcall.Name = StringTable.GetString2(192564)
        Me.lblUnpostedcall.Values.Text = resources.GetString(StringTable.GetString2(192568))
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, StringTable.GetString2(192572))
        Me.btnDelete.Name = StringTable.GetString2(192576)
        Me.btnDelete.Values.Text = resources.GetString(StringTable.GetString2(192580))
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, StringTable.GetString2(192584))
        Me.btnUpdate.Name = StringTable.GetString2(192588)
        Me.btnUpdate.Values.Text = resources.GetString(StringTable.GetString2(192592))
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, StringTable.GetString2(192596))
        Me.btnClose.Name = StringTable.GetString2(192600)
        Me.btnClose.Values.Text = resources.GetString(StringTable.GetString2(192604))
        '
        'gbTop
        '
        resources.ApplyResources(Me.gbTop, StringTable.GetString2(192608))
        Me.gbTop.HeaderVisibleSecondary = False
        Me.gbTop.Name = StringTable.GetString2(192612)
        Me.gbTop.Panel.Controls.Add(Me.txtGuestName)
        Me.gbTop.Panel.Controls.Add(Me.txtTaxAmount)
        Me.gbTop.Panel.Controls.Add(Me.txtRate)
        Me.gbTop.Panel.Controls.Add(Me.cboChargeType)
        Me.gbTop.Panel.Controls.Add(Me.cboCategory)
        Me.gbTop.Panel.Controls.Add(Me.txtRemark)
        Me.gbTop.Panel.Controls.Add(Me.txtTotalAmount)
        Me.gbTop.Panel.Controls.Add(Me.txtVoucherNo)
        Me.gbTop.Panel.Controls.Add(Me.txtAmount)
        Me.gbTop.Panel.Controls.Add(Me.dtpChargeDate)
        Me.gbTop.Panel.Controls.Add(Me.txtQty)
        Me.gbTop.Panel.Controls.Add(Me.chkIsDisplayOnFolio)
        Me.gbTop.Panel.Controls.Add(Me.lblQtyRate)
        Me.gbTop.Panel.Controls.Add(Me.chkReoccur)
        Me.gbTop.Panel.Controls.Add(Me.lblMeasure)
        Me.gbTop.Panel.Controls.Add(Me.lblCategory)
        Me.gbTop.Panel.Controls.Add(Me.btnAdd)
        Me.gbTop.Panel.Controls.Add(Me.lblRemark)
        Me.gbTop.Panel.Controls.Add(Me.lblGuestName)
        Me.gbTop.Panel.Controls.Add(Me.lblTotal)
        Me.gbTop.Panel.Controls.Add(Me.lblAmount)
        Me.gbTop.Panel.Controls.Add(Me.lblChargeType)
        Me.gbTop.Panel.Controls.Add(Me.chkTaxCount)
        Me.gbTop.Panel.Controls.Add(Me.lblVoucherNo)
        Me.gbTop.Panel.Controls.Add(Me.lblDate)
        Me.gbTop.StateNormal.HeaderPrimary.Content.LongText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.gbTop.ValuesPrimary.Description = resources.GetString(StringTable.GetString2(192616))
        Me.gbTop.ValuesPrimary.Heading = resources.GetString(StringTable.GetString2(192620))
        Me.gbTop.ValuesPrimary.Image = CType(resources.GetObject(StringTable.GetString2(192624)), System.Drawing.Image)
        '
        'txtGuestName
        '
        Me.txtGuestName.AlwaysActive = False
        Me.txtGuestName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtGuestName, StringTable.GetString2(192628))
        Me.txtGuestName.Name = StringTable.GetString2(192632)
        Me.txtGuestName.ReadOnly = True
        '
        'txtTaxAmount
        '
        Me.txtTaxAmount.AlwaysActive = False
        Me.txtTaxAmount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTaxAmount, StringTable.GetString2(192636))
        Me.txtTaxAmount.Name = StringTable.GetString2(192640)
        Me.txtTaxAmount.ReadOnly = True
        '
        'txtRate
        '
        Me.txtRate.AlwaysActive = False
        Me.txtRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRate, StringTable.GetString2(192644))
        Me.txtRate.Name = StringTable.GetString2(192648)
        '
        'cboChargeType
        '
        Me.cboChargeType.AlwaysActive = False
        Me.cboChargeType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboChargeType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboChargeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChargeType.DropDownWidth = 200
        Me.cboChargeType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboChargeType, StringTable.GetString2(192652))
        Me.cboChargeType.Name = StringTable.GetString2(192656)
        '
        'cboCategory
        '
        Me.cboCategory.AlwaysActive = False
        Me.cboCategory.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCategory.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.DropDownWidth = 200
        Me.cboCategory.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCategory, StringTable.GetString2(192660))
        Me.cboCategory.Name = StringTable.GetString2(192664)
        '
        'txtRemark
        '
        Me.txtRemark.AlwaysActive = False
        Me.txtRemark.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRemark, StringTable.GetString2(192668))
        Me.txtRemark.Name = StringTable.GetString2(192672)
        '
        'txtTotalAmount
        '
        Me.txtTotalAmount.AlwaysActive = False
        Me.txtTotalAmount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalAmount, StringTable.GetString2(192676))
        Me.txtTotalAmount.Name = StringTable.GetString2(192680)
        '
        'txtVoucherNo
        '
        Me.txtVoucherNo.AlwaysActive = False
        Me.txtVoucherNo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtVoucherNo, StringTable.GetString2(192684))
        Me.txtVoucherNo.Name = StringTable.GetString2(192688)
        '
        'txtAmount
        '
        Me.txtAmount.AlwaysActive = False
        Me.txtAmount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAmount, StringTable.GetString2(192692))
        Me.txtAmount.Name = StringTable.GetString2(192696)
        Me.txtAmount.ReadOnly = True
        '
        'dtpChargeDate
        '
        Me.dtpChargeDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        resources.ApplyResources(Me.dtpChargeDate, StringTable.GetString2(192700))
        Me.dtpChargeDate.Name = StringTable.GetString2(192704)
        '
        'txtQty
        '
        Me.txtQty.AlwaysActive = False
        Me.txtQty.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtQty, StringTable.GetString2(192708))
        Me.txtQty.Name = StringTable.GetString2(192712)
        '
        'chkIsDisplayOnFolio
        '
        resources.ApplyResources(Me.chkIsDisplayOnFolio, StringTable.GetString2(192716))
        Me.chkIsDisplayOnFolio.Name = StringTable.GetString2(192720)
        Me.chkIsDisplayOnFolio.Values.Text = resources.GetString(StringTable.GetString2(192724))
        '
        'lblQtyRate
        '
        resources.ApplyResources(Me.lblQtyRate, StringTable.GetString2(192728))
        Me.lblQtyRate.Name = StringTable.GetString2(192732)
        Me.lblQtyRate.Values.Text = resources.GetString(StringTable.GetString2(192736))
        '
        'chkReoccur
        '
        resources.ApplyResources(Me.chkReoccur, StringTable.GetString2(192740))
        Me.chkReoccur.Name = StringTable.GetString2(192744)
        Me.chkReoccur.Values.Text = resources.GetString(StringTable.GetString2(192748))
        '
        'lblMeasure
        '
        Me.lblMeasure.AlwaysActive = False
        Me.lblMeasure.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.lblMeasure, StringTable.GetString2(192752))
        Me.lblMeasure.Name = StringTable.GetString2(192756)
        Me.lblMeasure.ReadOnly = True
        '
        'lblCategory
        '
        resources.ApplyResources(Me.lblCategory, StringTable.GetString2(192760))
        Me.lblCategory.Name = StringTable.GetString2(192764)
        Me.lblCategory.Values.Text = resources.GetString(StringTable.GetString2(192768))
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, StringTable.GetString2(192772))
        Me.btnAdd.Name = StringTable.GetString2(192776)
        Me.btnAdd.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnAdd.Values.Text = resources.GetString(StringTable.GetString2(192780))
        '
        'lblRemark
        '
        resources.ApplyResources(Me.lblRemark, StringTable.GetString2(192784))
        Me.lblRemark.Name = StringTable.GetString2(192788)
        Me.lblRemark.Values.Text = resources.GetString(StringTable.GetString2(192792))
        '
        'lblGuestName
        '
        resources.ApplyResources(Me.lblGuestName, StringTable.GetString2(192796))
        Me.lblGuestName.Name = StringTable.GetString2(192800)
        Me.lblGuestName.Values.Text = resources.GetString(StringTable.GetString2(192804))
        '
        'lblTotal
        '
        resources.ApplyResources(Me.lblTotal, StringTable.GetString2(192808))
        Me.lblTotal.Name = StringTable.GetString2(192812)
        Me.lblTotal.Values.Text = resources.GetString(StringTable.GetString2(192816))
        '
        'lblAmount
        '
        resources.ApplyResources(Me.lblAmount, StringTable.GetString2(192820))
        Me.lblAmount.Name = StringTable.GetString2(192824)
        Me.lblAmount.Values.Text = resources.GetString(StringTable.GetString2(192828))
        '
        'lblChargeType
        '
        resources.ApplyResources(Me.lblChargeType, StringTable.GetString2(192832))
        Me.lblChargeType.Name = StringTable.GetString2(192836)
        Me.lblChargeType.Values.Text = resources.GetString(StringTable.GetString2(192840))
        '
        'chkTaxCount
        '
        resources.ApplyResources(Me.chkTaxCount, StringTable.GetString2(192844))
        Me.chkTaxCount.Name = StringTable.GetString2(192848)
        Me.chkTaxCount.Values.Text = resources.GetString(StringTable.GetString2(192852))
        '
        'lblVoucherNo
        '
        resources.ApplyResources(Me.lblVoucherNo, StringTable.GetString2(192856))
        Me.lblVoucherNo.Name = StringTable.GetString2(192860)
        Me.lblVoucherNo.Values.Text = resources.GetString(StringTable.GetString2(192864))
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, StringTable.GetString2(192868))
        Me.lblDate.Name = StringTable.GetString2(192872)
        Me.lblDate.Values.Text = resources.GetString(StringTable.GetString2(192876))
        '
        'gbMiddle
        '
        resources.ApplyResources(Me.gbMiddle, StringTable.GetString2(192880))
        Me.gbMiddle.HeaderVisiblePrimary = False
        Me.gbMiddle.Name = StringTable.GetString2(192884)
        Me.gbMiddle.Panel.Controls.Add(Me.chkAll)
        Me.gbMiddle.Panel.Controls.Add(Me.dgOtherCharges)
        Me.gbMiddle.ValuesPrimary.Image = Nothing
        Me.gbMiddle.ValuesSecondary.Description = resources.GetString(StringTable.GetString2(192888))
        Me.gbMiddle.ValuesSecondary.Heading = resources.GetString(StringTable.GetString2(192892))
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, StringTable.GetString2(192896))
        Me.chkAll.Name = StringTable.GetString2(192900)
        Me.chkAll.Values.Text = resources.GetString(StringTable.GetString2(192904))
        '
        'dgOtherCharges
        '
        resources.ApplyResources(Me.dgOtherCharges, StringTable.GetString2(192908))
        Me.dgOtherCharges.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgOtherCharges.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgOtherCharges.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOtherCharges.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOtherCharges.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOtherCharges.Name = StringTable.GetString2(192912)
        Me.dgOtherCharges.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgOtherCharges.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'OtherChargesForm
        '
        Me.AcceptButton = Me.btnAdd
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, StringTable.GetString2(192916))
        Me.Controls.Add(Me.gbMiddle)
        Me.Controls.Add(Me.gbTop)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = StringTable.GetString2(192920)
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
        CType(Me.cboChargeType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.Panel.ResumeLayout(False)
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.ResumeLayout(False)
        CType(Me.dgOtherCharges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnUpdate As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblRemark As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtRemark As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblGuestName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtGuestName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtTotalAmount As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtVoucherNo As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtAmount As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents dtpChargeDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtQty As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblTotal As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAmount As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblChargeType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents chkTaxCount As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblVoucherNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblMeasure As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboChargeType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblCategory As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboCategory As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkReoccur As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblQtyRate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtTaxAmount As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents gbMiddle As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgOtherCharges As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkIsDisplayOnFolio As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblUnpostedcall As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
End Class
