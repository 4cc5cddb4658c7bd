<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnitCopyForm2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnitCopyForm2))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnMakeUnits = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.tbCopy = New ZALDETIA.Libraries.TabControl(Me.components)
        Me.tbpCopyUnit = New System.Windows.Forms.TabPage
        Me.hgRight = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboFloorNameCopy = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboBuildingNameCopy = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.dtpAddFrom = New System.Windows.Forms.DateTimePicker
        Me.lblAddFrom = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hgOptions = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnSpecificUnit = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnRange = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.txtTo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtFrom = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblRangeTo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblRangeFrom = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtSpecificUnit = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblFloorNameCopy = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblBuildingNameCopy = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hgLeft = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboSmoke = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboUnitNo = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboUnitType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboFloorName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.gbGrid = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.dgExistingUnits = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.lblPlanType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblUnitNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblUnitType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblFloorName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.tbpCopyFloor = New System.Windows.Forms.TabPage
        Me.gbMain1 = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.hgRight1 = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.dtpAddFromFloor = New System.Windows.Forms.DateTimePicker
        Me.chkCopyVirtualUnit = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.cboTargetBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.hgOptions4Floor = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnSpecificFloor = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnRange4Floor = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.txtToFloor = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtFromFloor = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblRangeToFloor = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblRangeFromFloor = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtFloorName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblAddFromBuliding_Floor = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblTargetBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hgLeft1 = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboExistFloor = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboExistBuilding = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblExistBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDispInfo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.chkFloorName = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        Me.tbCopy.SuspendLayout()
        Me.tbpCopyUnit.SuspendLayout()
        CType(Me.hgRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgRight.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgRight.Panel.SuspendLayout()
        Me.hgRight.SuspendLayout()
        CType(Me.cboFloorNameCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBuildingNameCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgOptions.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgOptions.Panel.SuspendLayout()
        Me.hgOptions.SuspendLayout()
        CType(Me.hgLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgLeft.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgLeft.Panel.SuspendLayout()
        Me.hgLeft.SuspendLayout()
        CType(Me.cboSmoke, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnitNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFloorName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBuildingName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbGrid.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGrid.Panel.SuspendLayout()
        Me.gbGrid.SuspendLayout()
        CType(Me.dgExistingUnits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpCopyFloor.SuspendLayout()
        CType(Me.gbMain1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain1.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain1.Panel.SuspendLayout()
        Me.gbMain1.SuspendLayout()
        CType(Me.hgRight1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgRight1.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgRight1.Panel.SuspendLayout()
        Me.hgRight1.SuspendLayout()
        CType(Me.cboTargetBuildingName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgOptions4Floor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgOptions4Floor.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgOptions4Floor.Panel.SuspendLayout()
        Me.hgOptions4Floor.SuspendLayout()
        CType(Me.hgLeft1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgLeft1.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgLeft1.Panel.SuspendLayout()
        Me.hgLeft1.SuspendLayout()
        CType(Me.cboExistFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboExistBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.TabStop = False
        '
        'gbButton
        '
        resources.ApplyResources(Me.gbButton, "gbButton")
        Me.gbButton.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.ButtonCommandAlternate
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
        'tbCopy
        '
        Me.tbCopy.Controls.Add(Me.tbpCopyUnit)
        Me.tbCopy.Controls.Add(Me.tbpCopyFloor)
        resources.ApplyResources(Me.tbCopy, "tbCopy")
        Me.tbCopy.Name = "tbCopy"
        Me.tbCopy.SelectedIndex = 0
        Me.tbCopy.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        '
        'tbpCopyUnit
        '
        Me.tbpCopyUnit.Controls.Add(Me.hgRight)
        Me.tbpCopyUnit.Controls.Add(Me.hgLeft)
        resources.ApplyResources(Me.tbpCopyUnit, "tbpCopyUnit")
        Me.tbpCopyUnit.Name = "tbpCopyUnit"
        Me.tbpCopyUnit.UseVisualStyleBackColor = True
        '
        'hgRight
        '
        resources.ApplyResources(Me.hgRight, "hgRight")
        Me.hgRight.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgRight.HeaderVisibleSecondary = False
        Me.hgRight.Name = "hgRight"
        '
        'hgRight.Panel
        '
        Me.hgRight.Panel.Controls.Add(Me.cboFloorNameCopy)
        Me.hgRight.Panel.Controls.Add(Me.cboBuildingNameCopy)
        Me.hgRight.Panel.Controls.Add(Me.dtpAddFrom)
        Me.hgRight.Panel.Controls.Add(Me.lblAddFrom)
        Me.hgRight.Panel.Controls.Add(Me.hgOptions)
        Me.hgRight.Panel.Controls.Add(Me.lblFloorNameCopy)
        Me.hgRight.Panel.Controls.Add(Me.lblBuildingNameCopy)
        Me.hgRight.ValuesPrimary.Heading = resources.GetString("hgRight.ValuesPrimary.Heading")
        Me.hgRight.ValuesPrimary.Image = Nothing
        Me.hgRight.ValuesSecondary.Description = resources.GetString("hgRight.ValuesSecondary.Description")
        Me.hgRight.ValuesSecondary.Heading = Nothing
        '
        'cboFloorNameCopy
        '
        Me.cboFloorNameCopy.AlwaysActive = False
        Me.cboFloorNameCopy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloorNameCopy.DropDownWidth = 180
        Me.cboFloorNameCopy.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFloorNameCopy, "cboFloorNameCopy")
        Me.cboFloorNameCopy.Name = "cboFloorNameCopy"
        '
        'cboBuildingNameCopy
        '
        Me.cboBuildingNameCopy.AlwaysActive = False
        Me.cboBuildingNameCopy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuildingNameCopy.DropDownWidth = 180
        Me.cboBuildingNameCopy.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBuildingNameCopy, "cboBuildingNameCopy")
        Me.cboBuildingNameCopy.Name = "cboBuildingNameCopy"
        '
        'dtpAddFrom
        '
        Me.dtpAddFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpAddFrom, "dtpAddFrom")
        Me.dtpAddFrom.Name = "dtpAddFrom"
        '
        'lblAddFrom
        '
        resources.ApplyResources(Me.lblAddFrom, "lblAddFrom")
        Me.lblAddFrom.Name = "lblAddFrom"
        Me.lblAddFrom.Values.Text = resources.GetString("lblAddFrom.Values.Text")
        '
        'hgOptions
        '
        Me.hgOptions.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnSpecificUnit, Me.btnRange})
        Me.hgOptions.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        resources.ApplyResources(Me.hgOptions, "hgOptions")
        Me.hgOptions.Name = "hgOptions"
        '
        'hgOptions.Panel
        '
        Me.hgOptions.Panel.Controls.Add(Me.txtTo)
        Me.hgOptions.Panel.Controls.Add(Me.txtFrom)
        Me.hgOptions.Panel.Controls.Add(Me.lblRangeTo)
        Me.hgOptions.Panel.Controls.Add(Me.lblRangeFrom)
        Me.hgOptions.Panel.Controls.Add(Me.txtSpecificUnit)
        Me.hgOptions.ValuesPrimary.Heading = Nothing
        Me.hgOptions.ValuesPrimary.Image = Nothing
        Me.hgOptions.ValuesSecondary.Description = resources.GetString("hgOptions.ValuesSecondary.Description")
        Me.hgOptions.ValuesSecondary.Heading = Nothing
        '
        'btnSpecificUnit
        '
        resources.ApplyResources(Me.btnSpecificUnit, "btnSpecificUnit")
        Me.btnSpecificUnit.UniqueName = "97764B34052F4658AC204A40A253A583"
        '
        'btnRange
        '
        resources.ApplyResources(Me.btnRange, "btnRange")
        Me.btnRange.UniqueName = "B4FF60C980714175B65FA20EBA40CFB8"
        '
        'txtTo
        '
        Me.txtTo.AlwaysActive = False
        Me.txtTo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTo, "txtTo")
        Me.txtTo.Name = "txtTo"
        '
        'txtFrom
        '
        Me.txtFrom.AlwaysActive = False
        Me.txtFrom.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFrom, "txtFrom")
        Me.txtFrom.Name = "txtFrom"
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
        'txtSpecificUnit
        '
        Me.txtSpecificUnit.AlwaysActive = False
        Me.txtSpecificUnit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtSpecificUnit, "txtSpecificUnit")
        Me.txtSpecificUnit.Name = "txtSpecificUnit"
        '
        'lblFloorNameCopy
        '
        resources.ApplyResources(Me.lblFloorNameCopy, "lblFloorNameCopy")
        Me.lblFloorNameCopy.Name = "lblFloorNameCopy"
        Me.lblFloorNameCopy.Values.Text = resources.GetString("lblFloorNameCopy.Values.Text")
        '
        'lblBuildingNameCopy
        '
        resources.ApplyResources(Me.lblBuildingNameCopy, "lblBuildingNameCopy")
        Me.lblBuildingNameCopy.Name = "lblBuildingNameCopy"
        Me.lblBuildingNameCopy.Values.Text = resources.GetString("lblBuildingNameCopy.Values.Text")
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
        Me.hgLeft.Panel.Controls.Add(Me.cboSmoke)
        Me.hgLeft.Panel.Controls.Add(Me.cboUnitNo)
        Me.hgLeft.Panel.Controls.Add(Me.cboUnitType)
        Me.hgLeft.Panel.Controls.Add(Me.cboFloorName)
        Me.hgLeft.Panel.Controls.Add(Me.cboBuildingName)
        Me.hgLeft.Panel.Controls.Add(Me.gbGrid)
        Me.hgLeft.Panel.Controls.Add(Me.lblPlanType)
        Me.hgLeft.Panel.Controls.Add(Me.lblUnitNo)
        Me.hgLeft.Panel.Controls.Add(Me.lblUnitType)
        Me.hgLeft.Panel.Controls.Add(Me.lblFloorName)
        Me.hgLeft.Panel.Controls.Add(Me.lblBuildingName)
        Me.hgLeft.ValuesPrimary.Heading = resources.GetString("hgLeft.ValuesPrimary.Heading")
        Me.hgLeft.ValuesPrimary.Image = Nothing
        '
        'cboSmoke
        '
        Me.cboSmoke.AlwaysActive = False
        Me.cboSmoke.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSmoke.DropDownWidth = 121
        Me.cboSmoke.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboSmoke, "cboSmoke")
        Me.cboSmoke.Name = "cboSmoke"
        '
        'cboUnitNo
        '
        Me.cboUnitNo.AlwaysActive = False
        Me.cboUnitNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitNo.DropDownWidth = 121
        Me.cboUnitNo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnitNo, "cboUnitNo")
        Me.cboUnitNo.Name = "cboUnitNo"
        '
        'cboUnitType
        '
        Me.cboUnitType.AlwaysActive = False
        Me.cboUnitType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitType.DropDownWidth = 240
        Me.cboUnitType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnitType, "cboUnitType")
        Me.cboUnitType.Name = "cboUnitType"
        '
        'cboFloorName
        '
        Me.cboFloorName.AlwaysActive = False
        Me.cboFloorName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloorName.DropDownWidth = 240
        Me.cboFloorName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFloorName, "cboFloorName")
        Me.cboFloorName.Name = "cboFloorName"
        '
        'cboBuildingName
        '
        Me.cboBuildingName.AlwaysActive = False
        Me.cboBuildingName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuildingName.DropDownWidth = 240
        Me.cboBuildingName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBuildingName, "cboBuildingName")
        Me.cboBuildingName.Name = "cboBuildingName"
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
        Me.dgExistingUnits.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgExistingUnits.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgExistingUnits.StandardTab = True
        Me.dgExistingUnits.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'lblPlanType
        '
        resources.ApplyResources(Me.lblPlanType, "lblPlanType")
        Me.lblPlanType.Name = "lblPlanType"
        Me.lblPlanType.Values.Text = resources.GetString("lblPlanType.Values.Text")
        '
        'lblUnitNo
        '
        resources.ApplyResources(Me.lblUnitNo, "lblUnitNo")
        Me.lblUnitNo.Name = "lblUnitNo"
        Me.lblUnitNo.Values.Text = resources.GetString("lblUnitNo.Values.Text")
        '
        'lblUnitType
        '
        resources.ApplyResources(Me.lblUnitType, "lblUnitType")
        Me.lblUnitType.Name = "lblUnitType"
        Me.lblUnitType.Values.Text = resources.GetString("lblUnitType.Values.Text")
        '
        'lblFloorName
        '
        resources.ApplyResources(Me.lblFloorName, "lblFloorName")
        Me.lblFloorName.Name = "lblFloorName"
        Me.lblFloorName.Values.Text = resources.GetString("lblFloorName.Values.Text")
        '
        'lblBuildingName
        '
        resources.ApplyResources(Me.lblBuildingName, "lblBuildingName")
        Me.lblBuildingName.Name = "lblBuildingName"
        Me.lblBuildingName.Values.Text = resources.GetString("lblBuildingName.Values.Text")
        '
        'tbpCopyFloor
        '
        Me.tbpCopyFloor.Controls.Add(Me.gbMain1)
        resources.ApplyResources(Me.tbpCopyFloor, "tbpCopyFloor")
        Me.tbpCopyFloor.Name = "tbpCopyFloor"
        Me.tbpCopyFloor.UseVisualStyleBackColor = True
        '
        'gbMain1
        '
        resources.ApplyResources(Me.gbMain1, "gbMain1")
        Me.gbMain1.Name = "gbMain1"
        '
        'gbMain1.Panel
        '
        Me.gbMain1.Panel.Controls.Add(Me.hgRight1)
        Me.gbMain1.Panel.Controls.Add(Me.hgLeft1)
        '
        'hgRight1
        '
        resources.ApplyResources(Me.hgRight1, "hgRight1")
        Me.hgRight1.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgRight1.HeaderVisibleSecondary = False
        Me.hgRight1.Name = "hgRight1"
        '
        'hgRight1.Panel
        '
        Me.hgRight1.Panel.Controls.Add(Me.dtpAddFromFloor)
        Me.hgRight1.Panel.Controls.Add(Me.chkCopyVirtualUnit)
        Me.hgRight1.Panel.Controls.Add(Me.cboTargetBuildingName)
        Me.hgRight1.Panel.Controls.Add(Me.hgOptions4Floor)
        Me.hgRight1.Panel.Controls.Add(Me.lblAddFromBuliding_Floor)
        Me.hgRight1.Panel.Controls.Add(Me.lblTargetBuildingName)
        Me.hgRight1.ValuesPrimary.Heading = resources.GetString("hgRight1.ValuesPrimary.Heading")
        Me.hgRight1.ValuesPrimary.Image = Nothing
        '
        'dtpAddFromFloor
        '
        resources.ApplyResources(Me.dtpAddFromFloor, "dtpAddFromFloor")
        Me.dtpAddFromFloor.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpAddFromFloor.Name = "dtpAddFromFloor"
        '
        'chkCopyVirtualUnit
        '
        Me.chkCopyVirtualUnit.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkCopyVirtualUnit, "chkCopyVirtualUnit")
        Me.chkCopyVirtualUnit.Name = "chkCopyVirtualUnit"
        Me.chkCopyVirtualUnit.Text = Nothing
        Me.chkCopyVirtualUnit.Values.Text = Nothing
        '
        'cboTargetBuildingName
        '
        Me.cboTargetBuildingName.DropDownWidth = 176
        resources.ApplyResources(Me.cboTargetBuildingName, "cboTargetBuildingName")
        Me.cboTargetBuildingName.Name = "cboTargetBuildingName"
        '
        'hgOptions4Floor
        '
        Me.hgOptions4Floor.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnSpecificFloor, Me.btnRange4Floor})
        Me.hgOptions4Floor.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        resources.ApplyResources(Me.hgOptions4Floor, "hgOptions4Floor")
        Me.hgOptions4Floor.Name = "hgOptions4Floor"
        '
        'hgOptions4Floor.Panel
        '
        Me.hgOptions4Floor.Panel.Controls.Add(Me.txtToFloor)
        Me.hgOptions4Floor.Panel.Controls.Add(Me.txtFromFloor)
        Me.hgOptions4Floor.Panel.Controls.Add(Me.lblRangeToFloor)
        Me.hgOptions4Floor.Panel.Controls.Add(Me.lblRangeFromFloor)
        Me.hgOptions4Floor.Panel.Controls.Add(Me.txtFloorName)
        Me.hgOptions4Floor.ValuesPrimary.Heading = Nothing
        Me.hgOptions4Floor.ValuesPrimary.Image = Nothing
        Me.hgOptions4Floor.ValuesSecondary.Description = resources.GetString("hgOptions4Floor.ValuesSecondary.Description")
        Me.hgOptions4Floor.ValuesSecondary.Heading = Nothing
        '
        'btnSpecificFloor
        '
        resources.ApplyResources(Me.btnSpecificFloor, "btnSpecificFloor")
        Me.btnSpecificFloor.UniqueName = "97764B34052F4658AC204A40A253A583"
        '
        'btnRange4Floor
        '
        resources.ApplyResources(Me.btnRange4Floor, "btnRange4Floor")
        Me.btnRange4Floor.UniqueName = "B4FF60C980714175B65FA20EBA40CFB8"
        '
        'txtToFloor
        '
        Me.txtToFloor.AlwaysActive = False
        Me.txtToFloor.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtToFloor, "txtToFloor")
        Me.txtToFloor.Name = "txtToFloor"
        '
        'txtFromFloor
        '
        resources.ApplyResources(Me.txtFromFloor, "txtFromFloor")
        Me.txtFromFloor.Name = "txtFromFloor"
        '
        'lblRangeToFloor
        '
        resources.ApplyResources(Me.lblRangeToFloor, "lblRangeToFloor")
        Me.lblRangeToFloor.Name = "lblRangeToFloor"
        Me.lblRangeToFloor.Values.Text = resources.GetString("lblRangeToFloor.Values.Text")
        '
        'lblRangeFromFloor
        '
        resources.ApplyResources(Me.lblRangeFromFloor, "lblRangeFromFloor")
        Me.lblRangeFromFloor.Name = "lblRangeFromFloor"
        Me.lblRangeFromFloor.Values.Text = resources.GetString("lblRangeFromFloor.Values.Text")
        '
        'txtFloorName
        '
        Me.txtFloorName.AlwaysActive = False
        Me.txtFloorName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFloorName, "txtFloorName")
        Me.txtFloorName.Name = "txtFloorName"
        '
        'lblAddFromBuliding_Floor
        '
        resources.ApplyResources(Me.lblAddFromBuliding_Floor, "lblAddFromBuliding_Floor")
        Me.lblAddFromBuliding_Floor.Name = "lblAddFromBuliding_Floor"
        Me.lblAddFromBuliding_Floor.Values.Text = resources.GetString("lblAddFromBuliding_Floor.Values.Text")
        '
        'lblTargetBuildingName
        '
        resources.ApplyResources(Me.lblTargetBuildingName, "lblTargetBuildingName")
        Me.lblTargetBuildingName.Name = "lblTargetBuildingName"
        Me.lblTargetBuildingName.Values.Text = resources.GetString("lblTargetBuildingName.Values.Text")
        '
        'hgLeft1
        '
        resources.ApplyResources(Me.hgLeft1, "hgLeft1")
        Me.hgLeft1.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgLeft1.HeaderVisibleSecondary = False
        Me.hgLeft1.Name = "hgLeft1"
        '
        'hgLeft1.Panel
        '
        Me.hgLeft1.Panel.Controls.Add(Me.cboExistFloor)
        Me.hgLeft1.Panel.Controls.Add(Me.cboExistBuilding)
        Me.hgLeft1.Panel.Controls.Add(Me.lblExistBuildingName)
        Me.hgLeft1.Panel.Controls.Add(Me.lblDispInfo)
        Me.hgLeft1.Panel.Controls.Add(Me.chkFloorName)
        Me.hgLeft1.ValuesPrimary.Heading = resources.GetString("hgLeft1.ValuesPrimary.Heading")
        Me.hgLeft1.ValuesPrimary.Image = Nothing
        '
        'cboExistFloor
        '
        Me.cboExistFloor.AlwaysActive = False
        Me.cboExistFloor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExistFloor.DropDownWidth = 230
        Me.cboExistFloor.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboExistFloor, "cboExistFloor")
        Me.cboExistFloor.Name = "cboExistFloor"
        '
        'cboExistBuilding
        '
        Me.cboExistBuilding.AlwaysActive = False
        Me.cboExistBuilding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExistBuilding.DropDownWidth = 230
        Me.cboExistBuilding.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboExistBuilding, "cboExistBuilding")
        Me.cboExistBuilding.Name = "cboExistBuilding"
        '
        'lblExistBuildingName
        '
        resources.ApplyResources(Me.lblExistBuildingName, "lblExistBuildingName")
        Me.lblExistBuildingName.Name = "lblExistBuildingName"
        Me.lblExistBuildingName.Values.Text = resources.GetString("lblExistBuildingName.Values.Text")
        '
        'lblDispInfo
        '
        resources.ApplyResources(Me.lblDispInfo, "lblDispInfo")
        Me.lblDispInfo.Name = "lblDispInfo"
        Me.lblDispInfo.Values.Text = resources.GetString("lblDispInfo.Values.Text")
        '
        'chkFloorName
        '
        Me.chkFloorName.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkFloorName, "chkFloorName")
        Me.chkFloorName.Name = "chkFloorName"
        Me.chkFloorName.Values.Text = resources.GetString("chkFloorName.Values.Text")
        '
        'UnitCopyForm2
        '
        Me.AcceptButton = Me.btnMakeUnits
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.tbCopy)
        Me.Controls.Add(Me.gbButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UnitCopyForm2"
        Me.ShowInTaskbar = False
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        Me.tbCopy.ResumeLayout(False)
        Me.tbpCopyUnit.ResumeLayout(False)
        CType(Me.hgRight.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgRight.Panel.ResumeLayout(False)
        Me.hgRight.Panel.PerformLayout()
        CType(Me.hgRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgRight.ResumeLayout(False)
        CType(Me.cboFloorNameCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBuildingNameCopy, System.ComponentModel.ISupportInitialize).EndInit()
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
        CType(Me.cboSmoke, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnitNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFloorName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBuildingName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbGrid.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGrid.Panel.ResumeLayout(False)
        CType(Me.gbGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGrid.ResumeLayout(False)
        CType(Me.dgExistingUnits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpCopyFloor.ResumeLayout(False)
        CType(Me.gbMain1.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain1.Panel.ResumeLayout(False)
        CType(Me.gbMain1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain1.ResumeLayout(False)
        CType(Me.hgRight1.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgRight1.Panel.ResumeLayout(False)
        Me.hgRight1.Panel.PerformLayout()
        CType(Me.hgRight1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgRight1.ResumeLayout(False)
        CType(Me.cboTargetBuildingName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgOptions4Floor.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgOptions4Floor.Panel.ResumeLayout(False)
        Me.hgOptions4Floor.Panel.PerformLayout()
        CType(Me.hgOptions4Floor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgOptions4Floor.ResumeLayout(False)
        CType(Me.hgLeft1.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgLeft1.Panel.ResumeLayout(False)
        Me.hgLeft1.Panel.PerformLayout()
        CType(Me.hgLeft1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgLeft1.ResumeLayout(False)
        CType(Me.cboExistFloor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboExistBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnMakeUnits As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents tbCopy As ZALDETIA.Libraries.TabControl
    Friend WithEvents tbpCopyUnit As System.Windows.Forms.TabPage
    Friend WithEvents hgRight As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblAddFrom As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpAddFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents hgOptions As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnRange As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnSpecificUnit As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents txtSpecificUnit As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtTo As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtFrom As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblRangeTo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblRangeFrom As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFloorNameCopy As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblBuildingNameCopy As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents hgLeft As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents gbGrid As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents lblPlanType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblUnitNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblUnitType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFloorName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblBuildingName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents tbpCopyFloor As System.Windows.Forms.TabPage
    Friend WithEvents gbMain1 As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents hgRight1 As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblAddFromBuliding_Floor As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpAddFromFloor As System.Windows.Forms.DateTimePicker
    Friend WithEvents hgOptions4Floor As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnRange4Floor As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnSpecificFloor As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents txtFloorName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtToFloor As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtFromFloor As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblRangeToFloor As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblRangeFromFloor As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents chkCopyVirtualUnit As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblTargetBuildingName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents hgLeft1 As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblExistBuildingName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblDispInfo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents chkFloorName As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents cboBuildingName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboFloorNameCopy As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboBuildingNameCopy As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboUnitNo As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboUnitType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboFloorName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboExistFloor As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboExistBuilding As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboTargetBuildingName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents dgExistingUnits As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents cboSmoke As ComponentFactory.Krypton.Toolkit.KryptonComboBox
End Class
