<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnitAssignForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnitAssignForm))
        Me.pnlTop = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.cboUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblUnitName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnAuto = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnAddExt = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgAssign = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnAssign = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.chkSelectAllUnAssign = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.dgAssign = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.hgRemove = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnRemove = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.chkAllAssigned = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.dgRemove = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.hgAssign, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgAssign.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgAssign.Panel.SuspendLayout()
        Me.hgAssign.SuspendLayout()
        CType(Me.dgAssign, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgRemove, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgRemove.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgRemove.Panel.SuspendLayout()
        Me.hgRemove.SuspendLayout()
        CType(Me.dgRemove, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cboUnit)
        Me.pnlTop.Controls.Add(Me.lblUnitName)
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.StateCommon.Color1 = System.Drawing.Color.White
        '
        'cboUnit
        '
        Me.cboUnit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboUnit.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.DropDownWidth = 121
        resources.ApplyResources(Me.cboUnit, "cboUnit")
        Me.cboUnit.Name = "cboUnit"
        '
        'lblUnitName
        '
        resources.ApplyResources(Me.lblUnitName, "lblUnitName")
        Me.lblUnitName.Name = "lblUnitName"
        Me.lblUnitName.Values.Text = resources.GetString("lblUnitName.Values.Text")
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.ButtonCustom2
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnAuto)
        Me.gbButtons.Panel.Controls.Add(Me.btnAddExt)
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'btnAuto
        '
        resources.ApplyResources(Me.btnAuto, "btnAuto")
        Me.btnAuto.Name = "btnAuto"
        Me.btnAuto.Values.Text = resources.GetString("btnAuto.Values.Text")
        '
        'btnAddExt
        '
        resources.ApplyResources(Me.btnAddExt, "btnAddExt")
        Me.btnAddExt.Name = "btnAddExt"
        Me.btnAddExt.Values.Text = resources.GetString("btnAddExt.Values.Text")
        '
        'hgAssign
        '
        Me.hgAssign.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnAssign})
        resources.ApplyResources(Me.hgAssign, "hgAssign")
        Me.hgAssign.Name = "hgAssign"
        '
        'hgAssign.Panel
        '
        Me.hgAssign.Panel.Controls.Add(Me.chkSelectAllUnAssign)
        Me.hgAssign.Panel.Controls.Add(Me.dgAssign)
        Me.hgAssign.ValuesPrimary.Heading = resources.GetString("hgAssign.ValuesPrimary.Heading")
        Me.hgAssign.ValuesPrimary.Image = Nothing
        '
        'btnAssign
        '
        resources.ApplyResources(Me.btnAssign, "btnAssign")
        Me.btnAssign.UniqueName = "07F7976058684D87C5441E0ABBE7809B"
        '
        'chkSelectAllUnAssign
        '
        resources.ApplyResources(Me.chkSelectAllUnAssign, "chkSelectAllUnAssign")
        Me.chkSelectAllUnAssign.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkSelectAllUnAssign.Name = "chkSelectAllUnAssign"
        Me.chkSelectAllUnAssign.Values.Text = ""
        '
        'dgAssign
        '
        Me.dgAssign.AllowUserToAddRows = False
        Me.dgAssign.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgAssign, "dgAssign")
        Me.dgAssign.Name = "dgAssign"
        Me.dgAssign.RowHeadersVisible = False
        Me.dgAssign.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgAssign.StateCommon.BackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundList
        '
        'hgRemove
        '
        Me.hgRemove.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnRemove})
        resources.ApplyResources(Me.hgRemove, "hgRemove")
        Me.hgRemove.Name = "hgRemove"
        '
        'hgRemove.Panel
        '
        Me.hgRemove.Panel.Controls.Add(Me.chkAllAssigned)
        Me.hgRemove.Panel.Controls.Add(Me.dgRemove)
        Me.hgRemove.StateCommon.HeaderPrimary.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.hgRemove.ValuesPrimary.Heading = resources.GetString("hgRemove.ValuesPrimary.Heading")
        Me.hgRemove.ValuesPrimary.Image = Nothing
        '
        'btnRemove
        '
        resources.ApplyResources(Me.btnRemove, "btnRemove")
        Me.btnRemove.UniqueName = "5B5C1A2433DD4A9BE8ABCF3B66F7BECC"
        '
        'chkAllAssigned
        '
        resources.ApplyResources(Me.chkAllAssigned, "chkAllAssigned")
        Me.chkAllAssigned.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAllAssigned.Name = "chkAllAssigned"
        Me.chkAllAssigned.Values.Text = ""
        '
        'dgRemove
        '
        Me.dgRemove.AllowUserToAddRows = False
        Me.dgRemove.AllowUserToDeleteRows = False
        Me.dgRemove.AllowUserToResizeColumns = False
        Me.dgRemove.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgRemove, "dgRemove")
        Me.dgRemove.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgRemove.MultiSelect = False
        Me.dgRemove.Name = "dgRemove"
        Me.dgRemove.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgRemove.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgRemove.StateCommon.BackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundList
        '
        'UnitAssignForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgRemove)
        Me.Controls.Add(Me.hgAssign)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UnitAssignForm"
        Me.ShowInTaskbar = False
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.hgAssign.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgAssign.Panel.ResumeLayout(False)
        CType(Me.hgAssign, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgAssign.ResumeLayout(False)
        CType(Me.dgAssign, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgRemove.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgRemove.Panel.ResumeLayout(False)
        CType(Me.hgRemove, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgRemove.ResumeLayout(False)
        CType(Me.dgRemove, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTop As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnAddExt As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgAssign As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents hgRemove As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnAssign As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents lblUnitName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnRemove As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents cboUnit As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents dgAssign As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents btnAuto As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents chkAllAssigned As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dgRemove As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents chkSelectAllUnAssign As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
End Class
