Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Ribbon


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnitCopyForm
    Inherits KryptonForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnitCopyForm))
        Me.pnlBottom = New KryptonPanel
        Me.btnClose = New KryptonButton
        Me.btnMakeUnits = New KryptonButton
        Me.pnlTop = New KryptonPanel
        Me.tbCopy = New ZALDETIA.Libraries.TabControl(Me.components)
        Me.tbpCopyUnit = New System.Windows.Forms.TabPage
        Me.hgRight = New KryptonHeaderGroup
        Me.cboTargetFloor = New KryptonComboBox
        Me.cboTargetBuilding = New KryptonComboBox
        Me.lblAddFrom = New KryptonLabel
        Me.dtpAddFrom = New System.Windows.Forms.DateTimePicker
        Me.hgOptions = New KryptonHeaderGroup
        Me.btnSpecificUnit = New ButtonSpecHeaderGroup
        Me.btnRange = New ButtonSpecHeaderGroup
        Me.txtTo = New KryptonTextBox
        Me.lblRangeTo = New KryptonLabel
        Me.lblRangeFrom = New KryptonLabel
        Me.txtFrom = New KryptonTextBox
        Me.txtSpecificUnit = New KryptonTextBox
        Me.lblFloorNameCopy = New KryptonLabel
        Me.lblBuildingNameCopy = New KryptonLabel
        Me.hgLeft = New KryptonHeaderGroup
        Me.cboUnitNo = New KryptonComboBox
        Me.cboSourceFloor = New KryptonComboBox
        Me.cboSourceBuilding = New KryptonComboBox
        Me.lblUnitNo = New KryptonLabel
        Me.lblFloorName = New KryptonLabel
        Me.lblBuildingName = New KryptonLabel
        Me.tbpCopyFloor = New System.Windows.Forms.TabPage
        Me.gbMain1 = New KryptonGroup
        Me.hgRight1 = New KryptonHeaderGroup
        Me.cboTargetBuildingName = New KryptonComboBox
        Me.KryptonLabel1 = New KryptonLabel
        Me.dtpAddFromFloor = New System.Windows.Forms.DateTimePicker
        Me.hgOptions4Floor = New KryptonHeaderGroup
        Me.btnSpecificFloor = New ButtonSpecHeaderGroup
        Me.btnRange4Floor = New ButtonSpecHeaderGroup
        Me.txtToFloor = New KryptonTextBox
        Me.txtFromFloor = New KryptonTextBox
        Me.lblRangeToFloor = New KryptonLabel
        Me.lblRangeFromFloor = New KryptonLabel
        Me.txtFloorName = New KryptonTextBox
        Me.lblTargetBuildingName = New KryptonLabel
        Me.hgLeft1 = New KryptonHeaderGroup
        Me.cboExistFloor = New KryptonComboBox
        Me.cboExistBuilding = New KryptonComboBox
        Me.lblExistBuildingName = New KryptonLabel
        Me.chkFloorName = New KryptonCheckBox
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.tbCopy.SuspendLayout()
        Me.tbpCopyUnit.SuspendLayout()
        CType(Me.hgRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgRight.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgRight.Panel.SuspendLayout()
        CType(Me.cboTargetFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTargetBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgOptions.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgOptions.Panel.SuspendLayout()
        CType(Me.hgLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgLeft.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgLeft.Panel.SuspendLayout()
        CType(Me.cboUnitNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSourceFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSourceBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpCopyFloor.SuspendLayout()
        CType(Me.gbMain1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain1.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain1.Panel.SuspendLayout()
        CType(Me.hgRight1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgRight1.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgRight1.Panel.SuspendLayout()
        CType(Me.cboTargetBuildingName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgOptions4Floor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgOptions4Floor.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgOptions4Floor.Panel.SuspendLayout()
        CType(Me.hgLeft1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgLeft1.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgLeft1.Panel.SuspendLayout()
        CType(Me.cboExistFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboExistBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnClose)
        Me.pnlBottom.Controls.Add(Me.btnMakeUnits)
        resources.ApplyResources(Me.pnlBottom, "pnlBottom")
        Me.pnlBottom.Name = "pnlBottom"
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
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.tbCopy)
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.StateCommon.Color1 = System.Drawing.Color.White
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
        Me.hgRight.Panel.Controls.Add(Me.cboTargetFloor)
        Me.hgRight.Panel.Controls.Add(Me.cboTargetBuilding)
        Me.hgRight.Panel.Controls.Add(Me.lblAddFrom)
        Me.hgRight.Panel.Controls.Add(Me.dtpAddFrom)
        Me.hgRight.Panel.Controls.Add(Me.hgOptions)
        Me.hgRight.Panel.Controls.Add(Me.lblFloorNameCopy)
        Me.hgRight.Panel.Controls.Add(Me.lblBuildingNameCopy)
        Me.hgRight.ValuesPrimary.Heading = resources.GetString("hgRight.ValuesPrimary.Heading")
        Me.hgRight.ValuesPrimary.Image = Nothing
        Me.hgRight.ValuesSecondary.Description = resources.GetString("hgRight.ValuesSecondary.Description")
        Me.hgRight.ValuesSecondary.Heading = resources.GetString("hgRight.ValuesSecondary.Heading")
        '
        'cboTargetFloor
        '
        Me.cboTargetFloor.AlwaysActive = False
        Me.cboTargetFloor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTargetFloor.DropDownWidth = 180
        Me.cboTargetFloor.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboTargetFloor, "cboTargetFloor")
        Me.cboTargetFloor.Name = "cboTargetFloor"
        '
        'cboTargetBuilding
        '
        Me.cboTargetBuilding.AlwaysActive = False
        Me.cboTargetBuilding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTargetBuilding.DropDownWidth = 180
        Me.cboTargetBuilding.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboTargetBuilding, "cboTargetBuilding")
        Me.cboTargetBuilding.Name = "cboTargetBuilding"
        '
        'lblAddFrom
        '
        resources.ApplyResources(Me.lblAddFrom, "lblAddFrom")
        Me.lblAddFrom.Name = "lblAddFrom"
        Me.lblAddFrom.Values.Text = resources.GetString("lblAddFrom.Values.Text")
        '
        'dtpAddFrom
        '
        Me.dtpAddFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpAddFrom, "dtpAddFrom")
        Me.dtpAddFrom.Name = "dtpAddFrom"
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
        Me.hgOptions.Panel.Controls.Add(Me.lblRangeTo)
        Me.hgOptions.Panel.Controls.Add(Me.lblRangeFrom)
        Me.hgOptions.Panel.Controls.Add(Me.txtFrom)
        Me.hgOptions.Panel.Controls.Add(Me.txtSpecificUnit)
        Me.hgOptions.ValuesPrimary.Heading = resources.GetString("hgOptions.ValuesPrimary.Heading")
        Me.hgOptions.ValuesPrimary.Image = Nothing
        Me.hgOptions.ValuesSecondary.Description = resources.GetString("hgOptions.ValuesSecondary.Description")
        Me.hgOptions.ValuesSecondary.Heading = resources.GetString("hgOptions.ValuesSecondary.Heading")
        '
        'btnSpecificUnit
        '
        resources.ApplyResources(Me.btnSpecificUnit, "btnSpecificUnit")
        Me.btnSpecificUnit.UniqueName = "0A668A8B5436488D3D46177D3666A790"
        '
        'btnRange
        '
        resources.ApplyResources(Me.btnRange, "btnRange")
        Me.btnRange.UniqueName = "2410E0A61ACE499B3204974CFE24BF4E"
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
        Me.hgLeft.Panel.Controls.Add(Me.cboUnitNo)
        Me.hgLeft.Panel.Controls.Add(Me.cboSourceFloor)
        Me.hgLeft.Panel.Controls.Add(Me.cboSourceBuilding)
        Me.hgLeft.Panel.Controls.Add(Me.lblUnitNo)
        Me.hgLeft.Panel.Controls.Add(Me.lblFloorName)
        Me.hgLeft.Panel.Controls.Add(Me.lblBuildingName)
        Me.hgLeft.ValuesPrimary.Heading = resources.GetString("hgLeft.ValuesPrimary.Heading")
        Me.hgLeft.ValuesPrimary.Image = Nothing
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
        'cboSourceFloor
        '
        Me.cboSourceFloor.AlwaysActive = False
        Me.cboSourceFloor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSourceFloor.DropDownWidth = 240
        Me.cboSourceFloor.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboSourceFloor, "cboSourceFloor")
        Me.cboSourceFloor.Name = "cboSourceFloor"
        '
        'cboSourceBuilding
        '
        Me.cboSourceBuilding.AlwaysActive = False
        Me.cboSourceBuilding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSourceBuilding.DropDownWidth = 240
        Me.cboSourceBuilding.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboSourceBuilding, "cboSourceBuilding")
        Me.cboSourceBuilding.Name = "cboSourceBuilding"
        '
        'lblUnitNo
        '
        resources.ApplyResources(Me.lblUnitNo, "lblUnitNo")
        Me.lblUnitNo.Name = "lblUnitNo"
        Me.lblUnitNo.Values.Text = resources.GetString("lblUnitNo.Values.Text")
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
        Me.hgRight1.Panel.Controls.Add(Me.cboTargetBuildingName)
        Me.hgRight1.Panel.Controls.Add(Me.KryptonLabel1)
        Me.hgRight1.Panel.Controls.Add(Me.dtpAddFromFloor)
        Me.hgRight1.Panel.Controls.Add(Me.hgOptions4Floor)
        Me.hgRight1.Panel.Controls.Add(Me.lblTargetBuildingName)
        Me.hgRight1.ValuesPrimary.Heading = resources.GetString("hgRight1.ValuesPrimary.Heading")
        Me.hgRight1.ValuesPrimary.Image = Nothing
        '
        'cboTargetBuildingName
        '
        Me.cboTargetBuildingName.DropDownWidth = 176
        resources.ApplyResources(Me.cboTargetBuildingName, "cboTargetBuildingName")
        Me.cboTargetBuildingName.Name = "cboTargetBuildingName"
        '
        'KryptonLabel1
        '
        resources.ApplyResources(Me.KryptonLabel1, "KryptonLabel1")
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.Values.Text = resources.GetString("KryptonLabel1.Values.Text")
        '
        'dtpAddFromFloor
        '
        resources.ApplyResources(Me.dtpAddFromFloor, "dtpAddFromFloor")
        Me.dtpAddFromFloor.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpAddFromFloor.Name = "dtpAddFromFloor"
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
        Me.hgOptions4Floor.ValuesPrimary.Heading = resources.GetString("hgOptions4Floor.ValuesPrimary.Heading")
        Me.hgOptions4Floor.ValuesPrimary.Image = Nothing
        Me.hgOptions4Floor.ValuesSecondary.Description = resources.GetString("hgOptions4Floor.ValuesSecondary.Description")
        Me.hgOptions4Floor.ValuesSecondary.Heading = resources.GetString("hgOptions4Floor.ValuesSecondary.Heading")
        '
        'btnSpecificFloor
        '
        resources.ApplyResources(Me.btnSpecificFloor, "btnSpecificFloor")
        Me.btnSpecificFloor.UniqueName = "0A668A8B5436488D3D46177D3666A790"
        '
        'btnRange4Floor
        '
        resources.ApplyResources(Me.btnRange4Floor, "btnRange4Floor")
        Me.btnRange4Floor.UniqueName = "2410E0A61ACE499B3204974CFE24BF4E"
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
        Me.txtFromFloor.AlwaysActive = False
        Me.txtFromFloor.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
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
        'chkFloorName
        '
        resources.ApplyResources(Me.chkFloorName, "chkFloorName")
        Me.chkFloorName.Name = "chkFloorName"
        Me.chkFloorName.Values.Text = resources.GetString("chkFloorName.Values.Text")
        '
        'UnitCopyForm
        '
        Me.AcceptButton = Me.btnMakeUnits
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "giMakeUnits"
        Me.ShowInTaskbar = False
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.tbCopy.ResumeLayout(False)
        Me.tbpCopyUnit.ResumeLayout(False)
        CType(Me.hgRight.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgRight.Panel.ResumeLayout(False)
        Me.hgRight.Panel.PerformLayout()
        CType(Me.hgRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTargetFloor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTargetBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgOptions.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgOptions.Panel.ResumeLayout(False)
        Me.hgOptions.Panel.PerformLayout()
        CType(Me.hgOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgLeft.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgLeft.Panel.ResumeLayout(False)
        Me.hgLeft.Panel.PerformLayout()
        CType(Me.hgLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnitNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSourceFloor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSourceBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpCopyFloor.ResumeLayout(False)
        CType(Me.gbMain1.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain1.Panel.ResumeLayout(False)
        CType(Me.gbMain1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgRight1.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgRight1.Panel.ResumeLayout(False)
        Me.hgRight1.Panel.PerformLayout()
        CType(Me.hgRight1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTargetBuildingName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgOptions4Floor.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgOptions4Floor.Panel.ResumeLayout(False)
        Me.hgOptions4Floor.Panel.PerformLayout()
        CType(Me.hgOptions4Floor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgLeft1.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgLeft1.Panel.ResumeLayout(False)
        Me.hgLeft1.Panel.PerformLayout()
        CType(Me.hgLeft1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboExistFloor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboExistBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBottom As KryptonPanel
    Friend WithEvents btnClose As KryptonButton
    Friend WithEvents btnMakeUnits As KryptonButton
    Friend WithEvents pnlTop As KryptonPanel
    Friend WithEvents tbCopy As ZALDETIA.Libraries.TabControl
    Friend WithEvents tbpCopyUnit As System.Windows.Forms.TabPage
    Friend WithEvents hgRight As KryptonHeaderGroup
    Friend WithEvents cboTargetFloor As KryptonComboBox
    Friend WithEvents cboTargetBuilding As KryptonComboBox
    Friend WithEvents lblAddFrom As KryptonLabel
    Friend WithEvents dtpAddFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents hgOptions As KryptonHeaderGroup
    Friend WithEvents btnSpecificUnit As ButtonSpecHeaderGroup
    Friend WithEvents btnRange As ButtonSpecHeaderGroup
    Friend WithEvents txtTo As KryptonTextBox
    Friend WithEvents lblRangeTo As KryptonLabel
    Friend WithEvents lblRangeFrom As KryptonLabel
    Friend WithEvents txtFrom As KryptonTextBox
    Friend WithEvents txtSpecificUnit As KryptonTextBox
    Friend WithEvents lblFloorNameCopy As KryptonLabel
    Friend WithEvents lblBuildingNameCopy As KryptonLabel
    Friend WithEvents hgLeft As KryptonHeaderGroup
    Friend WithEvents cboUnitNo As KryptonComboBox
    Friend WithEvents cboSourceFloor As KryptonComboBox
    Friend WithEvents cboSourceBuilding As KryptonComboBox
    Friend WithEvents lblUnitNo As KryptonLabel
    Friend WithEvents lblFloorName As KryptonLabel
    Friend WithEvents lblBuildingName As KryptonLabel
    Friend WithEvents tbpCopyFloor As System.Windows.Forms.TabPage
    Friend WithEvents gbMain1 As KryptonGroup
    Friend WithEvents hgRight1 As KryptonHeaderGroup
    Friend WithEvents cboTargetBuildingName As KryptonComboBox
    Friend WithEvents KryptonLabel1 As KryptonLabel
    Friend WithEvents dtpAddFromFloor As System.Windows.Forms.DateTimePicker
    Friend WithEvents hgOptions4Floor As KryptonHeaderGroup
    Friend WithEvents btnSpecificFloor As ButtonSpecHeaderGroup
    Friend WithEvents btnRange4Floor As ButtonSpecHeaderGroup
    Friend WithEvents txtToFloor As KryptonTextBox
    Friend WithEvents txtFromFloor As KryptonTextBox
    Friend WithEvents lblRangeToFloor As KryptonLabel
    Friend WithEvents lblRangeFromFloor As KryptonLabel
    Friend WithEvents txtFloorName As KryptonTextBox
    Friend WithEvents lblTargetBuildingName As KryptonLabel
    Friend WithEvents hgLeft1 As KryptonHeaderGroup
    Friend WithEvents cboExistFloor As KryptonComboBox
    Friend WithEvents cboExistBuilding As KryptonComboBox
    Friend WithEvents lblExistBuildingName As KryptonLabel
    Friend WithEvents chkFloorName As KryptonCheckBox
End Class
