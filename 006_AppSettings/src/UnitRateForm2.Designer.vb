<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnitRateForm2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnitRateForm2))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnUpdate = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.pnlActive = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.btnAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.btnDeactive = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.btnActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.chkApplyUnitTypeRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboBusinessSource = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.chkPetRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtPetRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboPetRate = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.chkInfantRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtInfantRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboInfantRate = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.chkTeenRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtTeenRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboTeenRate = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.chkChildRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtChildRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboChildRate = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.chkAdultRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtAdultRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboAdultRate = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblBusinessSource = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.chkRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtBaseRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboBaseRate_Perce = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblSeason = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboSeason = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtDay = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboRateType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblRateType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblFloorName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblUnitType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboUnitType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboFloorName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.gbMiddle = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.chksetUnitActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckSet(Me.components)
        Me.toolTipActive = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        CType(Me.pnlActive, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlActive.SuspendLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        CType(Me.cboBusinessSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPetRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboInfantRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTeenRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboChildRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAdultRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBaseRate_Perce, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSeason, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboRateType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBuildingName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFloorName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMiddle.Panel.SuspendLayout()
        CType(Me.chksetUnitActive, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnUpdate)
        Me.gbButtons.Panel.Controls.Add(Me.pnlActive)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        Me.gbButtons.Panel.Controls.Add(Me.chkApplyUnitTypeRate)
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Values.Text = resources.GetString("btnUpdate.Values.Text")
        '
        'pnlActive
        '
        Me.pnlActive.Controls.Add(Me.btnAll)
        Me.pnlActive.Controls.Add(Me.btnDeactive)
        Me.pnlActive.Controls.Add(Me.btnActive)
        resources.ApplyResources(Me.pnlActive, "pnlActive")
        Me.pnlActive.Name = "pnlActive"
        '
        'btnAll
        '
        resources.ApplyResources(Me.btnAll, "btnAll")
        Me.btnAll.Name = "btnAll"
        Me.toolTipActive.SetToolTip(Me.btnAll, resources.GetString("btnAll.ToolTip"))
        Me.btnAll.Values.Text = resources.GetString("btnAll.Values.Text")
        '
        'btnDeactive
        '
        resources.ApplyResources(Me.btnDeactive, "btnDeactive")
        Me.btnDeactive.Name = "btnDeactive"
        Me.toolTipActive.SetToolTip(Me.btnDeactive, resources.GetString("btnDeactive.ToolTip"))
        Me.btnDeactive.Values.Text = resources.GetString("btnDeactive.Values.Text")
        '
        'btnActive
        '
        Me.btnActive.Checked = True
        resources.ApplyResources(Me.btnActive, "btnActive")
        Me.btnActive.Name = "btnActive"
        Me.toolTipActive.SetToolTip(Me.btnActive, resources.GetString("btnActive.ToolTip"))
        Me.btnActive.Values.Text = resources.GetString("btnActive.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'chkApplyUnitTypeRate
        '
        Me.chkApplyUnitTypeRate.Checked = True
        Me.chkApplyUnitTypeRate.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.chkApplyUnitTypeRate, "chkApplyUnitTypeRate")
        Me.chkApplyUnitTypeRate.Name = "chkApplyUnitTypeRate"
        Me.chkApplyUnitTypeRate.Values.Text = resources.GetString("chkApplyUnitTypeRate.Values.Text")
        '
        'gbTop
        '
        resources.ApplyResources(Me.gbTop, "gbTop")
        Me.gbTop.HeaderVisibleSecondary = False
        Me.gbTop.Name = "gbTop"
        '
        'gbTop.Panel
        '
        Me.gbTop.Panel.Controls.Add(Me.cboBusinessSource)
        Me.gbTop.Panel.Controls.Add(Me.chkPetRate)
        Me.gbTop.Panel.Controls.Add(Me.txtPetRate)
        Me.gbTop.Panel.Controls.Add(Me.cboPetRate)
        Me.gbTop.Panel.Controls.Add(Me.chkInfantRate)
        Me.gbTop.Panel.Controls.Add(Me.txtInfantRate)
        Me.gbTop.Panel.Controls.Add(Me.cboInfantRate)
        Me.gbTop.Panel.Controls.Add(Me.chkTeenRate)
        Me.gbTop.Panel.Controls.Add(Me.txtTeenRate)
        Me.gbTop.Panel.Controls.Add(Me.cboTeenRate)
        Me.gbTop.Panel.Controls.Add(Me.chkChildRate)
        Me.gbTop.Panel.Controls.Add(Me.txtChildRate)
        Me.gbTop.Panel.Controls.Add(Me.cboChildRate)
        Me.gbTop.Panel.Controls.Add(Me.chkAdultRate)
        Me.gbTop.Panel.Controls.Add(Me.txtAdultRate)
        Me.gbTop.Panel.Controls.Add(Me.cboAdultRate)
        Me.gbTop.Panel.Controls.Add(Me.lblBusinessSource)
        Me.gbTop.Panel.Controls.Add(Me.chkRate)
        Me.gbTop.Panel.Controls.Add(Me.txtBaseRate)
        Me.gbTop.Panel.Controls.Add(Me.cboBaseRate_Perce)
        Me.gbTop.Panel.Controls.Add(Me.lblSeason)
        Me.gbTop.Panel.Controls.Add(Me.cboSeason)
        Me.gbTop.Panel.Controls.Add(Me.txtDay)
        Me.gbTop.Panel.Controls.Add(Me.cboRateType)
        Me.gbTop.Panel.Controls.Add(Me.lblRateType)
        Me.gbTop.Panel.Controls.Add(Me.lblFloorName)
        Me.gbTop.Panel.Controls.Add(Me.lblBuildingName)
        Me.gbTop.Panel.Controls.Add(Me.lblUnitType)
        Me.gbTop.Panel.Controls.Add(Me.cboBuildingName)
        Me.gbTop.Panel.Controls.Add(Me.cboUnitType)
        Me.gbTop.Panel.Controls.Add(Me.cboFloorName)
        Me.gbTop.ValuesPrimary.Heading = resources.GetString("gbTop.ValuesPrimary.Heading")
        Me.gbTop.ValuesPrimary.Image = Nothing
        '
        'cboBusinessSource
        '
        Me.cboBusinessSource.AlwaysActive = False
        Me.cboBusinessSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBusinessSource.DropDownWidth = 200
        Me.cboBusinessSource.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBusinessSource, "cboBusinessSource")
        Me.cboBusinessSource.Name = "cboBusinessSource"
        '
        'chkPetRate
        '
        resources.ApplyResources(Me.chkPetRate, "chkPetRate")
        Me.chkPetRate.Name = "chkPetRate"
        Me.chkPetRate.Values.Text = resources.GetString("chkPetRate.Values.Text")
        '
        'txtPetRate
        '
        Me.txtPetRate.AlwaysActive = False
        resources.ApplyResources(Me.txtPetRate, "txtPetRate")
        Me.txtPetRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtPetRate.Name = "txtPetRate"
        '
        'cboPetRate
        '
        Me.cboPetRate.AlwaysActive = False
        Me.cboPetRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPetRate.DropDownWidth = 200
        resources.ApplyResources(Me.cboPetRate, "cboPetRate")
        Me.cboPetRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboPetRate.Name = "cboPetRate"
        '
        'chkInfantRate
        '
        resources.ApplyResources(Me.chkInfantRate, "chkInfantRate")
        Me.chkInfantRate.Name = "chkInfantRate"
        Me.chkInfantRate.Values.Text = resources.GetString("chkInfantRate.Values.Text")
        '
        'txtInfantRate
        '
        Me.txtInfantRate.AlwaysActive = False
        resources.ApplyResources(Me.txtInfantRate, "txtInfantRate")
        Me.txtInfantRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtInfantRate.Name = "txtInfantRate"
        '
        'cboInfantRate
        '
        Me.cboInfantRate.AlwaysActive = False
        Me.cboInfantRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInfantRate.DropDownWidth = 200
        resources.ApplyResources(Me.cboInfantRate, "cboInfantRate")
        Me.cboInfantRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboInfantRate.Name = "cboInfantRate"
        '
        'chkTeenRate
        '
        resources.ApplyResources(Me.chkTeenRate, "chkTeenRate")
        Me.chkTeenRate.Name = "chkTeenRate"
        Me.chkTeenRate.Values.Text = resources.GetString("chkTeenRate.Values.Text")
        '
        'txtTeenRate
        '
        Me.txtTeenRate.AlwaysActive = False
        resources.ApplyResources(Me.txtTeenRate, "txtTeenRate")
        Me.txtTeenRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtTeenRate.Name = "txtTeenRate"
        '
        'cboTeenRate
        '
        Me.cboTeenRate.AlwaysActive = False
        Me.cboTeenRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeenRate.DropDownWidth = 200
        resources.ApplyResources(Me.cboTeenRate, "cboTeenRate")
        Me.cboTeenRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboTeenRate.Name = "cboTeenRate"
        '
        'chkChildRate
        '
        resources.ApplyResources(Me.chkChildRate, "chkChildRate")
        Me.chkChildRate.Name = "chkChildRate"
        Me.chkChildRate.Values.Text = resources.GetString("chkChildRate.Values.Text")
        '
        'txtChildRate
        '
        Me.txtChildRate.AlwaysActive = False
        resources.ApplyResources(Me.txtChildRate, "txtChildRate")
        Me.txtChildRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtChildRate.Name = "txtChildRate"
        '
        'cboChildRate
        '
        Me.cboChildRate.AlwaysActive = False
        Me.cboChildRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChildRate.DropDownWidth = 200
        resources.ApplyResources(Me.cboChildRate, "cboChildRate")
        Me.cboChildRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboChildRate.Name = "cboChildRate"
        '
        'chkAdultRate
        '
        resources.ApplyResources(Me.chkAdultRate, "chkAdultRate")
        Me.chkAdultRate.Name = "chkAdultRate"
        Me.chkAdultRate.Values.Text = resources.GetString("chkAdultRate.Values.Text")
        '
        'txtAdultRate
        '
        Me.txtAdultRate.AlwaysActive = False
        resources.ApplyResources(Me.txtAdultRate, "txtAdultRate")
        Me.txtAdultRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtAdultRate.Name = "txtAdultRate"
        '
        'cboAdultRate
        '
        Me.cboAdultRate.AlwaysActive = False
        Me.cboAdultRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdultRate.DropDownWidth = 200
        resources.ApplyResources(Me.cboAdultRate, "cboAdultRate")
        Me.cboAdultRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboAdultRate.Name = "cboAdultRate"
        '
        'lblBusinessSource
        '
        resources.ApplyResources(Me.lblBusinessSource, "lblBusinessSource")
        Me.lblBusinessSource.Name = "lblBusinessSource"
        Me.lblBusinessSource.Values.Text = resources.GetString("lblBusinessSource.Values.Text")
        '
        'chkRate
        '
        resources.ApplyResources(Me.chkRate, "chkRate")
        Me.chkRate.Name = "chkRate"
        Me.chkRate.Values.Text = resources.GetString("chkRate.Values.Text")
        '
        'txtBaseRate
        '
        Me.txtBaseRate.AlwaysActive = False
        resources.ApplyResources(Me.txtBaseRate, "txtBaseRate")
        Me.txtBaseRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtBaseRate.Name = "txtBaseRate"
        '
        'cboBaseRate_Perce
        '
        Me.cboBaseRate_Perce.AlwaysActive = False
        Me.cboBaseRate_Perce.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBaseRate_Perce.DropDownWidth = 200
        resources.ApplyResources(Me.cboBaseRate_Perce, "cboBaseRate_Perce")
        Me.cboBaseRate_Perce.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboBaseRate_Perce.Name = "cboBaseRate_Perce"
        '
        'lblSeason
        '
        resources.ApplyResources(Me.lblSeason, "lblSeason")
        Me.lblSeason.Name = "lblSeason"
        Me.lblSeason.Values.Text = resources.GetString("lblSeason.Values.Text")
        '
        'cboSeason
        '
        Me.cboSeason.AlwaysActive = False
        Me.cboSeason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSeason.DropDownWidth = 200
        Me.cboSeason.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboSeason, "cboSeason")
        Me.cboSeason.Name = "cboSeason"
        '
        'txtDay
        '
        Me.txtDay.AlwaysActive = False
        Me.txtDay.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDay, "txtDay")
        Me.txtDay.Name = "txtDay"
        Me.txtDay.ReadOnly = True
        '
        'cboRateType
        '
        Me.cboRateType.AlwaysActive = False
        Me.cboRateType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRateType.DropDownWidth = 200
        Me.cboRateType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboRateType, "cboRateType")
        Me.cboRateType.Name = "cboRateType"
        '
        'lblRateType
        '
        resources.ApplyResources(Me.lblRateType, "lblRateType")
        Me.lblRateType.Name = "lblRateType"
        Me.lblRateType.Values.Text = resources.GetString("lblRateType.Values.Text")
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
        'lblUnitType
        '
        resources.ApplyResources(Me.lblUnitType, "lblUnitType")
        Me.lblUnitType.Name = "lblUnitType"
        Me.lblUnitType.Values.Text = resources.GetString("lblUnitType.Values.Text")
        '
        'cboBuildingName
        '
        Me.cboBuildingName.AlwaysActive = False
        Me.cboBuildingName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuildingName.DropDownWidth = 200
        Me.cboBuildingName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBuildingName, "cboBuildingName")
        Me.cboBuildingName.Name = "cboBuildingName"
        '
        'cboUnitType
        '
        Me.cboUnitType.AlwaysActive = False
        Me.cboUnitType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitType.DropDownWidth = 200
        Me.cboUnitType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnitType, "cboUnitType")
        Me.cboUnitType.Name = "cboUnitType"
        '
        'cboFloorName
        '
        Me.cboFloorName.AlwaysActive = False
        Me.cboFloorName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloorName.DropDownWidth = 200
        Me.cboFloorName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFloorName, "cboFloorName")
        Me.cboFloorName.Name = "cboFloorName"
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgList, "dgList")
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgList.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.Name = "dgList"
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StandardTab = True
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Values.Text = resources.GetString("chkAll.Values.Text")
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
        Me.gbMiddle.Panel.Controls.Add(Me.dgList)
        Me.gbMiddle.ValuesPrimary.Image = Nothing
        Me.gbMiddle.ValuesSecondary.Description = resources.GetString("gbMiddle.ValuesSecondary.Description")
        '
        'chksetUnitActive
        '
        Me.chksetUnitActive.CheckButtons.Add(Me.btnAll)
        Me.chksetUnitActive.CheckButtons.Add(Me.btnDeactive)
        Me.chksetUnitActive.CheckButtons.Add(Me.btnActive)
        Me.chksetUnitActive.CheckedButton = Me.btnActive
        '
        'UnitRateForm2
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.gbMiddle)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UnitRateForm2"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlActive, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlActive.ResumeLayout(False)
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(False)
        Me.gbTop.Panel.PerformLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBusinessSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPetRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboInfantRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTeenRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboChildRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAdultRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBaseRate_Perce, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSeason, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboRateType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBuildingName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFloorName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.Panel.ResumeLayout(False)
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chksetUnitActive, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents gbMiddle As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblBuildingName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblUnitType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboBuildingName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboUnitType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboFloorName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblFloorName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboRateType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblRateType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtDay As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblSeason As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboSeason As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboBaseRate_Perce As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtBaseRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblBusinessSource As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboBusinessSource As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkPetRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtPetRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboPetRate As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkInfantRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtInfantRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboInfantRate As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkTeenRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtTeenRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboTeenRate As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkChildRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtChildRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboChildRate As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkAdultRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtAdultRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboAdultRate As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents pnlActive As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents btnAll As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents btnDeactive As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents btnActive As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents chksetUnitActive As ComponentFactory.Krypton.Toolkit.KryptonCheckSet
    Friend WithEvents toolTipActive As System.Windows.Forms.ToolTip
    Friend WithEvents btnUpdate As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents chkApplyUnitTypeRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
End Class
