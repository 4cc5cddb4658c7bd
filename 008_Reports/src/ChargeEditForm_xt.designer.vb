<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChargeEditForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChargeEditForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnUpdate = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtGuestName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboUnitName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblGuestName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblUnitName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtTaxAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblQtyRate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkReoccur = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.lblMeasure = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboChargeType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblCategory = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblRemark = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtTotalAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtVoucherNo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.dtpChargeDate = New System.Windows.Forms.DateTimePicker
        Me.QtyTextBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblTotal = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblAmount = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblChargeType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.chkTaxCount = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.lblVoucherNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.gbMiddle = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgOtherCharges = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.cboUnitName, System.ComponentModel.ISupportInitialize).BeginInit()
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
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelAlternate
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnDelete)
        Me.gbButtons.Panel.Controls.Add(Me.btnUpdate)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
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
        Me.gbTop.Panel.Controls.Add(Me.txtGuestName)
        Me.gbTop.Panel.Controls.Add(Me.cboUnitName)
        Me.gbTop.Panel.Controls.Add(Me.lblGuestName)
        Me.gbTop.Panel.Controls.Add(Me.lblUnitName)
        Me.gbTop.Panel.Controls.Add(Me.txtTaxAmount)
        Me.gbTop.Panel.Controls.Add(Me.lblQtyRate)
        Me.gbTop.Panel.Controls.Add(Me.txtRate)
        Me.gbTop.Panel.Controls.Add(Me.chkReoccur)
        Me.gbTop.Panel.Controls.Add(Me.lblMeasure)
        Me.gbTop.Panel.Controls.Add(Me.cboChargeType)
        Me.gbTop.Panel.Controls.Add(Me.lblCategory)
        Me.gbTop.Panel.Controls.Add(Me.cboCategory)
        Me.gbTop.Panel.Controls.Add(Me.btnAdd)
        Me.gbTop.Panel.Controls.Add(Me.lblRemark)
        Me.gbTop.Panel.Controls.Add(Me.txtRemark)
        Me.gbTop.Panel.Controls.Add(Me.txtTotalAmount)
        Me.gbTop.Panel.Controls.Add(Me.txtVoucherNo)
        Me.gbTop.Panel.Controls.Add(Me.txtAmount)
        Me.gbTop.Panel.Controls.Add(Me.dtpChargeDate)
        Me.gbTop.Panel.Controls.Add(Me.QtyTextBox)
        Me.gbTop.Panel.Controls.Add(Me.lblTotal)
        Me.gbTop.Panel.Controls.Add(Me.lblAmount)
        Me.gbTop.Panel.Controls.Add(Me.lblChargeType)
        Me.gbTop.Panel.Controls.Add(Me.chkTaxCount)
        Me.gbTop.Panel.Controls.Add(Me.lblVoucherNo)
        Me.gbTop.Panel.Controls.Add(Me.lblDate)
        Me.gbTop.StateNormal.HeaderPrimary.Content.LongText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.gbTop.ValuesPrimary.Description = resources.GetString("gbTop.ValuesPrimary.Description")
        Me.gbTop.ValuesPrimary.Heading = resources.GetString("gbTop.ValuesPrimary.Heading")
        Me.gbTop.ValuesPrimary.Image = Nothing
        '
        'txtGuestName
        '
        Me.txtGuestName.AlwaysActive = False
        Me.txtGuestName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtGuestName, "txtGuestName")
        Me.txtGuestName.Name = "txtGuestName"
        Me.txtGuestName.ReadOnly = True
        '
        'cboUnitName
        '
        Me.cboUnitName.AlwaysActive = False
        Me.cboUnitName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitName.DropDownWidth = 200
        Me.cboUnitName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnitName, "cboUnitName")
        Me.cboUnitName.Name = "cboUnitName"
        '
        'lblGuestName
        '
        resources.ApplyResources(Me.lblGuestName, "lblGuestName")
        Me.lblGuestName.Name = "lblGuestName"
        Me.lblGuestName.Values.Text = resources.GetString("lblGuestName.Values.Text")
        '
        'lblUnitName
        '
        resources.ApplyResources(Me.lblUnitName, "lblUnitName")
        Me.lblUnitName.Name = "lblUnitName"
        Me.lblUnitName.Values.Text = resources.GetString("lblUnitName.Values.Text")
        '
        'txtTaxAmount
        '
        Me.txtTaxAmount.AlwaysActive = False
        Me.txtTaxAmount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTaxAmount, "txtTaxAmount")
        Me.txtTaxAmount.Name = "txtTaxAmount"
        Me.txtTaxAmount.ReadOnly = True
        '
        'lblQtyRate
        '
        resources.ApplyResources(Me.lblQtyRate, "lblQtyRate")
        Me.lblQtyRate.Name = "lblQtyRate"
        Me.lblQtyRate.Values.Text = resources.GetString("lblQtyRate.Values.Text")
        '
        'txtRate
        '
        Me.txtRate.AlwaysActive = False
        Me.txtRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRate, "txtRate")
        Me.txtRate.Name = "txtRate"
        '
        'chkReoccur
        '
        resources.ApplyResources(Me.chkReoccur, "chkReoccur")
        Me.chkReoccur.Name = "chkReoccur"
        Me.chkReoccur.Values.Text = resources.GetString("chkReoccur.Values.Text")
        '
        'lblMeasure
        '
        Me.lblMeasure.AlwaysActive = False
        Me.lblMeasure.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.lblMeasure, "lblMeasure")
        Me.lblMeasure.Name = "lblMeasure"
        Me.lblMeasure.ReadOnly = True
        '
        'cboChargeType
        '
        Me.cboChargeType.AlwaysActive = False
        Me.cboChargeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChargeType.DropDownWidth = 200
        Me.cboChargeType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboChargeType, "cboChargeType")
        Me.cboChargeType.Name = "cboChargeType"
        '
        'lblCategory
        '
        resources.ApplyResources(Me.lblCategory, "lblCategory")
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Values.Text = resources.GetString("lblCategory.Values.Text")
        '
        'cboCategory
        '
        Me.cboCategory.AlwaysActive = False
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.DropDownWidth = 200
        Me.cboCategory.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCategory, "cboCategory")
        Me.cboCategory.Name = "cboCategory"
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
        'txtRemark
        '
        Me.txtRemark.AlwaysActive = False
        Me.txtRemark.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'txtTotalAmount
        '
        Me.txtTotalAmount.AlwaysActive = False
        Me.txtTotalAmount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalAmount, "txtTotalAmount")
        Me.txtTotalAmount.Name = "txtTotalAmount"
        '
        'txtVoucherNo
        '
        Me.txtVoucherNo.AlwaysActive = False
        Me.txtVoucherNo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtVoucherNo, "txtVoucherNo")
        Me.txtVoucherNo.Name = "txtVoucherNo"
        '
        'txtAmount
        '
        Me.txtAmount.AlwaysActive = False
        Me.txtAmount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAmount, "txtAmount")
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.ReadOnly = True
        '
        'dtpChargeDate
        '
        Me.dtpChargeDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpChargeDate, "dtpChargeDate")
        Me.dtpChargeDate.Name = "dtpChargeDate"
        '
        'QtyTextBox
        '
        Me.QtyTextBox.AlwaysActive = False
        Me.QtyTextBox.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.QtyTextBox, "txtQty")
        Me.QtyTextBox.Name = "txtQty"
        '
        'lblTotal
        '
        resources.ApplyResources(Me.lblTotal, "lblTotal")
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Values.Text = resources.GetString("lblTotal.Values.Text")
        '
        'lblAmount
        '
        resources.ApplyResources(Me.lblAmount, "lblAmount")
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Values.Text = resources.GetString("lblAmount.Values.Text")
        '
        'lblChargeType
        '
        resources.ApplyResources(Me.lblChargeType, "lblChargeType")
        Me.lblChargeType.Name = "lblChargeType"
        Me.lblChargeType.Values.Text = resources.GetString("lblChargeType.Values.Text")
        '
        'chkTaxCount
        '
        resources.ApplyResources(Me.chkTaxCount, "chkTaxCount")
        Me.chkTaxCount.Name = "chkTaxCount"
        Me.chkTaxCount.Values.Text = resources.GetString("chkTaxCount.Values.Text")
        '
        'lblVoucherNo
        '
        resources.ApplyResources(Me.lblVoucherNo, "lblVoucherNo")
        Me.lblVoucherNo.Name = "lblVoucherNo"
        Me.lblVoucherNo.Values.Text = resources.GetString("lblVoucherNo.Values.Text")
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Values.Text = resources.GetString("lblDate.Values.Text")
        '
        'gbMiddle
        '
        resources.ApplyResources(Me.gbMiddle, "gbMiddle")
        Me.gbMiddle.HeaderVisiblePrimary = False
        Me.gbMiddle.Name = "gbMiddle"
        '
        'gbMiddle.Panel
        '
        Me.gbMiddle.Panel.Controls.Add(Me.chkAll)
        Me.gbMiddle.Panel.Controls.Add(Me.dgOtherCharges)
        Me.gbMiddle.ValuesPrimary.Image = Nothing
        Me.gbMiddle.ValuesSecondary.Description = resources.GetString("gbMiddle.ValuesSecondary.Description")
        Me.gbMiddle.ValuesSecondary.Heading = resources.GetString("gbMiddle.ValuesSecondary.Heading")
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Values.Text = resources.GetString("chkAll.Values.Text")
        '
        'dgOtherCharges
        '
        resources.ApplyResources(Me.dgOtherCharges, "dgOtherCharges")
        Me.dgOtherCharges.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgOtherCharges.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgOtherCharges.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOtherCharges.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOtherCharges.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOtherCharges.Name = "dgOtherCharges"
        Me.dgOtherCharges.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgOtherCharges.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'ChargeEditForm
        '
        Me.AcceptButton = Me.btnAdd
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbMiddle)
        Me.Controls.Add(Me.gbTop)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChargeEditForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(False)
        Me.gbTop.Panel.PerformLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.ResumeLayout(False)
        CType(Me.cboUnitName, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents txtTotalAmount As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtVoucherNo As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtAmount As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents dtpChargeDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents QtyTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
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
    Friend WithEvents lblUnitName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboUnitName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblGuestName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtGuestName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
End Class
