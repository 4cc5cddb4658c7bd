<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MakeUnitsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MakeUnitsForm))
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnMakeUnits = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.KryptonGroup2 = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.hgRight = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.lblAddFrom = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.dtpAddFrom = New System.Windows.Forms.DateTimePicker
        Me.hgOptions = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnSpecificMicroUnit = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnRange = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.txtTo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblRangeTo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblRangeFrom = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtFrom = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtSpecificUnit = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.hgLeft = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboFloor = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboMicroUnitName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboBuilding = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblFloor = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblBuilding = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.gbGrid = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.dgExistingUnits = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.lblRateType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblMicroUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        CType(Me.KryptonGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonGroup2.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonGroup2.Panel.SuspendLayout()
        Me.KryptonGroup2.SuspendLayout()
        CType(Me.hgRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgRight.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgRight.Panel.SuspendLayout()
        Me.hgRight.SuspendLayout()
        CType(Me.hgOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgOptions.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgOptions.Panel.SuspendLayout()
        Me.hgOptions.SuspendLayout()
        CType(Me.hgLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgLeft.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgLeft.Panel.SuspendLayout()
        Me.hgLeft.SuspendLayout()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboMicroUnitName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbGrid.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGrid.Panel.SuspendLayout()
        Me.gbGrid.SuspendLayout()
        CType(Me.dgExistingUnits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButton
        '
        resources.ApplyResources(Me.gbButton, "gbButton")
        Me.gbButton.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GroupBackPanel
        Me.gbButton.Name = "gbButton"
        '
        'gbButton.Panel
        '
        Me.gbButton.Panel.Controls.Add(Me.btnClose)
        Me.gbButton.Panel.Controls.Add(Me.btnMakeUnits)
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'btnMakeUnits
        '
        resources.ApplyResources(Me.btnMakeUnits, "btnMakeUnits")
        Me.btnMakeUnits.Name = "btnMakeUnits"
        Me.btnMakeUnits.Values.Text = resources.GetString("btnMakeUnits.Values.Text")
        '
        'KryptonGroup2
        '
        resources.ApplyResources(Me.KryptonGroup2, "KryptonGroup2")
        Me.KryptonGroup2.Name = "KryptonGroup2"
        '
        'KryptonGroup2.Panel
        '
        Me.KryptonGroup2.Panel.Controls.Add(Me.hgRight)
        Me.KryptonGroup2.Panel.Controls.Add(Me.hgLeft)
        '
        'hgRight
        '
        resources.ApplyResources(Me.hgRight, "hgRight")
        Me.hgRight.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgRight.Name = "hgRight"
        '
        'hgRight.Panel
        '
        Me.hgRight.Panel.Controls.Add(Me.lblAddFrom)
        Me.hgRight.Panel.Controls.Add(Me.dtpAddFrom)
        Me.hgRight.Panel.Controls.Add(Me.hgOptions)
        Me.hgRight.ValuesPrimary.Heading = resources.GetString("hgRight.ValuesPrimary.Heading")
        Me.hgRight.ValuesPrimary.Image = Nothing
        Me.hgRight.ValuesSecondary.Heading = resources.GetString("hgRight.ValuesSecondary.Heading")
        '
        'lblAddFrom
        '
        resources.ApplyResources(Me.lblAddFrom, "lblAddFrom")
        Me.lblAddFrom.Name = "lblAddFrom"
        Me.lblAddFrom.Values.Text = resources.GetString("lblAddFrom.Values.Text")
        '
        'dtpAddFrom
        '
        resources.ApplyResources(Me.dtpAddFrom, "dtpAddFrom")
        Me.dtpAddFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpAddFrom.Name = "dtpAddFrom"
        '
        'hgOptions
        '
        Me.hgOptions.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnSpecificMicroUnit, Me.btnRange})
        Me.hgOptions.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        resources.ApplyResources(Me.hgOptions, "hgOptions")
        Me.hgOptions.Name = "hgOptions"
        '
        'hgOptions.Panel
        '
        Me.hgOptions.Panel.Controls.Add(Me.txtTo)
        Me.hgOptions.Panel.Controls.Add(Me.lblRangeTo)
        Me.hgOptions.Panel.Controls.Add(Me.lblRangeFrom)
        Me.hgOptions.Panel.Controls.Add(Me.txtFrom)
        Me.hgOptions.Panel.Controls.Add(Me.txtSpecificUnit)
        Me.hgOptions.ValuesPrimary.Heading = resources.GetString("hgOptions.ValuesPrimary.Heading")
        Me.hgOptions.ValuesPrimary.Image = Nothing
        Me.hgOptions.ValuesSecondary.Description = resources.GetString("hgOptions.ValuesSecondary.Description")
        Me.hgOptions.ValuesSecondary.Heading = resources.GetString("hgOptions.ValuesSecondary.Heading")
        '
        'btnSpecificMicroUnit
        '
        resources.ApplyResources(Me.btnSpecificMicroUnit, "btnSpecificMicroUnit")
        Me.btnSpecificMicroUnit.UniqueName = "e6f6693ceb6a4734bd30de7f835feab5"
        '
        'btnRange
        '
        resources.ApplyResources(Me.btnRange, "btnRange")
        Me.btnRange.UniqueName = "f03642016a1743479d7ef30b1b072381"
        '
        'txtTo
        '
        Me.txtTo.AlwaysActive = False
        Me.txtTo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTo, "txtTo")
        Me.txtTo.Name = "txtTo"
        '
        'lblRangeTo
        '
        resources.ApplyResources(Me.lblRangeTo, "lblRangeTo")
        Me.lblRangeTo.Name = "lblRangeTo"
        Me.lblRangeTo.Values.Text = resources.GetString("lblRangeTo.Values.Text")
        '
        'lblRangeFrom
        '
        resources.ApplyResources(Me.lblRangeFrom, "lblRangeFrom")
        Me.lblRangeFrom.Name = "lblRangeFrom"
        Me.lblRangeFrom.Values.Text = resources.GetString("lblRangeFrom.Values.Text")
        '
        'txtFrom
        '
        Me.txtFrom.AlwaysActive = False
        Me.txtFrom.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFrom, "txtFrom")
        Me.txtFrom.Name = "txtFrom"
        '
        'txtSpecificUnit
        '
        Me.txtSpecificUnit.AlwaysActive = False
        Me.txtSpecificUnit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtSpecificUnit, "txtSpecificUnit")
        Me.txtSpecificUnit.Name = "txtSpecificUnit"
        '
        'hgLeft
        '
        resources.ApplyResources(Me.hgLeft, "hgLeft")
        Me.hgLeft.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgLeft.HeaderVisibleSecondary = False
        Me.hgLeft.Name = "hgLeft"
        '
        'hgLeft.Panel
        '
        Me.hgLeft.Panel.Controls.Add(Me.cboFloor)
        Me.hgLeft.Panel.Controls.Add(Me.cboMicroUnitName)
        Me.hgLeft.Panel.Controls.Add(Me.cboBuilding)
        Me.hgLeft.Panel.Controls.Add(Me.lblFloor)
        Me.hgLeft.Panel.Controls.Add(Me.lblBuilding)
        Me.hgLeft.Panel.Controls.Add(Me.cboUnit)
        Me.hgLeft.Panel.Controls.Add(Me.lblUnit)
        Me.hgLeft.Panel.Controls.Add(Me.gbGrid)
        Me.hgLeft.Panel.Controls.Add(Me.lblRateType)
        Me.hgLeft.Panel.Controls.Add(Me.lblMicroUnit)
        Me.hgLeft.ValuesPrimary.Heading = resources.GetString("hgLeft.ValuesPrimary.Heading")
        Me.hgLeft.ValuesPrimary.Image = Nothing
        '
        'cboFloor
        '
        Me.cboFloor.AlwaysActive = False
        Me.cboFloor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloor.DropDownWidth = 240
        Me.cboFloor.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFloor, "cboFloor")
        Me.cboFloor.Name = "cboFloor"
        '
        'cboMicroUnitName
        '
        Me.cboMicroUnitName.AlwaysActive = False
        Me.cboMicroUnitName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMicroUnitName.DropDownWidth = 240
        Me.cboMicroUnitName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboMicroUnitName, "cboMicroUnitName")
        Me.cboMicroUnitName.Name = "cboMicroUnitName"
        '
        'cboBuilding
        '
        Me.cboBuilding.AlwaysActive = False
        Me.cboBuilding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuilding.DropDownWidth = 121
        Me.cboBuilding.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBuilding, "cboBuilding")
        Me.cboBuilding.Name = "cboBuilding"
        '
        'lblFloor
        '
        resources.ApplyResources(Me.lblFloor, "lblFloor")
        Me.lblFloor.Name = "lblFloor"
        Me.lblFloor.Values.Text = resources.GetString("lblFloor.Values.Text")
        '
        'lblBuilding
        '
        resources.ApplyResources(Me.lblBuilding, "lblBuilding")
        Me.lblBuilding.Name = "lblBuilding"
        Me.lblBuilding.Values.Text = resources.GetString("lblBuilding.Values.Text")
        '
        'cboUnit
        '
        Me.cboUnit.AlwaysActive = False
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.DropDownWidth = 121
        Me.cboUnit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnit, "cboUnit")
        Me.cboUnit.Name = "cboUnit"
        '
        'lblUnit
        '
        resources.ApplyResources(Me.lblUnit, "lblUnit")
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Values.Text = resources.GetString("lblUnit.Values.Text")
        '
        'gbGrid
        '
        resources.ApplyResources(Me.gbGrid, "gbGrid")
        Me.gbGrid.Name = "gbGrid"
        '
        'gbGrid.Panel
        '
        Me.gbGrid.Panel.Controls.Add(Me.dgExistingUnits)
        '
        'dgExistingUnits
        '
        Me.dgExistingUnits.AllowUserToAddRows = False
        Me.dgExistingUnits.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgExistingUnits, "dgExistingUnits")
        Me.dgExistingUnits.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgExistingUnits.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgExistingUnits.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgExistingUnits.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgExistingUnits.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgExistingUnits.HideOuterBorders = True
        Me.dgExistingUnits.Name = "dgExistingUnits"
        Me.dgExistingUnits.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgExistingUnits.StandardTab = True
        Me.dgExistingUnits.StateNormal.Background.Color1 = System.Drawing.Color.White
        Me.dgExistingUnits.TabStop = False
        '
        'lblRateType
        '
        resources.ApplyResources(Me.lblRateType, "lblRateType")
        Me.lblRateType.Name = "lblRateType"
        Me.lblRateType.Values.Text = resources.GetString("lblRateType.Values.Text")
        '
        'lblMicroUnit
        '
        resources.ApplyResources(Me.lblMicroUnit, "lblMicroUnit")
        Me.lblMicroUnit.Name = "lblMicroUnit"
        Me.lblMicroUnit.Values.Text = resources.GetString("lblMicroUnit.Values.Text")
        '
        'MakeUnitsForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.KryptonGroup2)
        Me.Controls.Add(Me.gbButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MakeUnitsForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        CType(Me.KryptonGroup2.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonGroup2.Panel.ResumeLayout(False)
        CType(Me.KryptonGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonGroup2.ResumeLayout(False)
        CType(Me.hgRight.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgRight.Panel.ResumeLayout(False)
        Me.hgRight.Panel.PerformLayout()
        CType(Me.hgRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgRight.ResumeLayout(False)
        CType(Me.hgOptions.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgOptions.Panel.ResumeLayout(False)
        Me.hgOptions.Panel.PerformLayout()
        CType(Me.hgOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgOptions.ResumeLayout(False)
        CType(Me.hgLeft.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgLeft.Panel.ResumeLayout(False)
        Me.hgLeft.Panel.PerformLayout()
        CType(Me.hgLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgLeft.ResumeLayout(False)
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboMicroUnitName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbGrid.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGrid.Panel.ResumeLayout(False)
        CType(Me.gbGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGrid.ResumeLayout(False)
        CType(Me.dgExistingUnits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents KryptonGroup2 As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents hgRight As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblAddFrom As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpAddFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents hgOptions As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnSpecificMicroUnit As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnRange As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents txtTo As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblRangeTo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblRangeFrom As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtFrom As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtSpecificUnit As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents hgLeft As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents cboMicroUnitName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents gbGrid As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents dgExistingUnits As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents lblRateType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblMicroUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnMakeUnits As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents cboUnit As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboBuilding As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboFloor As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblFloor As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblBuilding As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
