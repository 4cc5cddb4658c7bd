<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PackageChargeForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PackageChargeForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnUpdate = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.cboOtherChargeCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnAddOtherChargeCategory = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.lblOtherCharges = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblPackageRate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboFrenquency = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.chkAutoCharge = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.lblMeasurement = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboOtherCharges = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnOtherCharge = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.lblPlanType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboPlanType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnAddPlanType = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.QtyToBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.QtyFromBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblQtyTo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblQtyFrom = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.cboOtherChargeCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.cboFrenquency, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboOtherCharges, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPlanType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.ButtonCustom2
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnUpdate)
        Me.gbButtons.Panel.Controls.Add(Me.btnDelete)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Values.Text = resources.GetString("btnUpdate.Values.Text")
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Values.Text = resources.GetString("btnDelete.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'cboOtherChargeCategory
        '
        Me.cboOtherChargeCategory.AlwaysActive = False
        Me.cboOtherChargeCategory.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnAddOtherChargeCategory})
        Me.cboOtherChargeCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOtherChargeCategory.DropDownWidth = 200
        Me.cboOtherChargeCategory.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboOtherChargeCategory, "cboOtherChargeCategory")
        Me.cboOtherChargeCategory.Name = "cboOtherChargeCategory"
        '
        'btnAddOtherChargeCategory
        '
        resources.ApplyResources(Me.btnAddOtherChargeCategory, "btnAddOtherChargeCategory")
        Me.btnAddOtherChargeCategory.UniqueName = "A22DAC9787E24804073364960B484D5B"
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Text = Nothing
        Me.chkAll.Values.Text = Nothing
        '
        'lblOtherCharges
        '
        resources.ApplyResources(Me.lblOtherCharges, "lblOtherCharges")
        Me.lblOtherCharges.Name = "lblOtherCharges"
        Me.lblOtherCharges.Values.Text = resources.GetString("lblOtherCharges.Values.Text")
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnAdd.Values.Text = resources.GetString("btnAdd.Values.Text")
        '
        'lblPackageRate
        '
        resources.ApplyResources(Me.lblPackageRate, "lblPackageRate")
        Me.lblPackageRate.Name = "lblPackageRate"
        Me.lblPackageRate.Values.Text = resources.GetString("lblPackageRate.Values.Text")
        '
        'txtRate
        '
        Me.txtRate.AlwaysActive = False
        Me.txtRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRate, "txtRate")
        Me.txtRate.Name = "txtRate"
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.HeaderVisibleSecondary = False
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.cboFrenquency)
        Me.gbMain.Panel.Controls.Add(Me.lblMeasurement)
        Me.gbMain.Panel.Controls.Add(Me.cboOtherCharges)
        Me.gbMain.Panel.Controls.Add(Me.cboOtherChargeCategory)
        Me.gbMain.Panel.Controls.Add(Me.txtRate)
        Me.gbMain.Panel.Controls.Add(Me.cboPlanType)
        Me.gbMain.Panel.Controls.Add(Me.QtyToBox)
        Me.gbMain.Panel.Controls.Add(Me.QtyFromBox)
        Me.gbMain.Panel.Controls.Add(Me.chkAutoCharge)
        Me.gbMain.Panel.Controls.Add(Me.lblOtherCharges)
        Me.gbMain.Panel.Controls.Add(Me.btnAdd)
        Me.gbMain.Panel.Controls.Add(Me.lblPlanType)
        Me.gbMain.Panel.Controls.Add(Me.lblPackageRate)
        Me.gbMain.Panel.Controls.Add(Me.lblQtyTo)
        Me.gbMain.Panel.Controls.Add(Me.lblQtyFrom)
        Me.gbMain.ValuesPrimary.Heading = resources.GetString("gbMain.ValuesPrimary.Heading")
        Me.gbMain.ValuesPrimary.Image = Nothing
        Me.gbMain.ValuesSecondary.Heading = Nothing
        '
        'cboFrenquency
        '
        Me.cboFrenquency.AlwaysActive = False
        Me.cboFrenquency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrenquency.DropDownWidth = 62
        resources.ApplyResources(Me.cboFrenquency, "cboFrenquency")
        Me.cboFrenquency.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboFrenquency.Name = "cboFrenquency"
        '
        'chkAutoCharge
        '
        Me.chkAutoCharge.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        resources.ApplyResources(Me.chkAutoCharge, "chkAutoCharge")
        Me.chkAutoCharge.Name = "chkAutoCharge"
        Me.chkAutoCharge.Values.Text = resources.GetString("chkAutoCharge.Values.Text")
        '
        'lblMeasurement
        '
        Me.lblMeasurement.AlwaysActive = False
        Me.lblMeasurement.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.lblMeasurement, "lblMeasurement")
        Me.lblMeasurement.Name = "lblMeasurement"
        Me.lblMeasurement.ReadOnly = True
        '
        'cboOtherCharges
        '
        Me.cboOtherCharges.AlwaysActive = False
        Me.cboOtherCharges.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnOtherCharge})
        Me.cboOtherCharges.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOtherCharges.DropDownWidth = 200
        Me.cboOtherCharges.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboOtherCharges, "cboOtherCharges")
        Me.cboOtherCharges.Name = "cboOtherCharges"
        '
        'btnOtherCharge
        '
        resources.ApplyResources(Me.btnOtherCharge, "btnOtherCharge")
        Me.btnOtherCharge.UniqueName = "95B98F85AD504BF3A0463D5A4DAE3DF4"
        '
        'lblPlanType
        '
        resources.ApplyResources(Me.lblPlanType, "lblPlanType")
        Me.lblPlanType.Name = "lblPlanType"
        Me.lblPlanType.Values.Text = resources.GetString("lblPlanType.Values.Text")
        '
        'cboPlanType
        '
        Me.cboPlanType.AlwaysActive = False
        Me.cboPlanType.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnAddPlanType})
        Me.cboPlanType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlanType.DropDownWidth = 200
        Me.cboPlanType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboPlanType, "cboPlanType")
        Me.cboPlanType.Name = "cboPlanType"
        '
        'btnAddPlanType
        '
        resources.ApplyResources(Me.btnAddPlanType, "btnAddPlanType")
        Me.btnAddPlanType.UniqueName = "C8AA95B085A046002A9EC7C5D46E8A04"
        '
        'QtyToBox
        '
        Me.QtyToBox.AlwaysActive = False
        Me.QtyToBox.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.QtyToBox, "txtQtyTo")
        Me.QtyToBox.Name = "txtQtyTo"
        '
        'QtyFromBox
        '
        Me.QtyFromBox.AlwaysActive = False
        Me.QtyFromBox.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.QtyFromBox, "txtQtyFrom")
        Me.QtyFromBox.Name = "txtQtyFrom"
        '
        'lblQtyTo
        '
        resources.ApplyResources(Me.lblQtyTo, "lblQtyTo")
        Me.lblQtyTo.Name = "lblQtyTo"
        Me.lblQtyTo.Values.Text = resources.GetString("lblQtyTo.Values.Text")
        '
        'lblQtyFrom
        '
        resources.ApplyResources(Me.lblQtyFrom, "lblQtyFrom")
        Me.lblQtyFrom.Name = "lblQtyFrom"
        Me.lblQtyFrom.Values.Text = resources.GetString("lblQtyFrom.Values.Text")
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
        Me.dgList.Name = "dgList"
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StandardTab = True
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'PackageChargeForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.chkAll)
        Me.Controls.Add(Me.dgList)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetupOtherChargesPackagingUnits"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.cboOtherChargeCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        Me.gbMain.Panel.PerformLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.cboFrenquency, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboOtherCharges, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPlanType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnUpdate As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents cboOtherChargeCategory As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblOtherCharges As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblPackageRate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents QtyToBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents QtyFromBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblQtyTo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblQtyFrom As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblPlanType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboPlanType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents cboOtherCharges As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblMeasurement As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnAddOtherChargeCategory As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents btnOtherCharge As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents btnAddPlanType As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents cboFrenquency As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkAutoCharge As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
End Class
