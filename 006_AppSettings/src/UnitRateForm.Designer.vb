<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnitRateForm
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
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnitRateForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnUpdate = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.KryptonLabel5 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.QtyToBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.QtyFromBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.KryptonLabel4 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.KryptonLabel3 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.gbPackageDetails = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.lblQuantityIn = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboQuantityIn = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblPlanType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboPlanType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.rdbtnUnitBased = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.rdbtnUnitTypeBased = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.gbUnitDetails = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboMicroUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblUnitType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboBuilding = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboUnitType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboFloor = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        CType(Me.gbPackageDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbPackageDetails.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPackageDetails.Panel.SuspendLayout()
        CType(Me.cboQuantityIn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPlanType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbUnitDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbUnitDetails.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbUnitDetails.Panel.SuspendLayout()
        CType(Me.cboMicroUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelClient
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
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Values.Text = resources.GetString("btnAdd.Values.Text")
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.HeaderVisibleSecondary = False
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.btnAdd)
        Me.gbMain.Panel.Controls.Add(Me.txtRate)
        Me.gbMain.Panel.Controls.Add(Me.KryptonLabel5)
        Me.gbMain.Panel.Controls.Add(Me.QtyToBox)
        Me.gbMain.Panel.Controls.Add(Me.QtyFromBox)
        Me.gbMain.Panel.Controls.Add(Me.KryptonLabel4)
        Me.gbMain.Panel.Controls.Add(Me.KryptonLabel3)
        Me.gbMain.Panel.Controls.Add(Me.gbPackageDetails)
        Me.gbMain.Panel.Controls.Add(Me.gbUnitDetails)
        Me.gbMain.ValuesPrimary.Heading = resources.GetString("gbMain.ValuesPrimary.Heading")
        Me.gbMain.ValuesPrimary.Image = Nothing
        Me.gbMain.ValuesSecondary.Heading = resources.GetString("gbMain.ValuesSecondary.Heading")
        '
        'txtRate
        '
        Me.txtRate.AlwaysActive = False
        Me.txtRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRate, "txtRate")
        Me.txtRate.Name = "txtRate"
        '
        'KryptonLabel5
        '
        resources.ApplyResources(Me.KryptonLabel5, "KryptonLabel5")
        Me.KryptonLabel5.Name = "KryptonLabel5"
        Me.KryptonLabel5.Values.Text = resources.GetString("KryptonLabel5.Values.Text")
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
        'KryptonLabel4
        '
        resources.ApplyResources(Me.KryptonLabel4, "KryptonLabel4")
        Me.KryptonLabel4.Name = "KryptonLabel4"
        Me.KryptonLabel4.Values.Text = resources.GetString("KryptonLabel4.Values.Text")
        '
        'KryptonLabel3
        '
        resources.ApplyResources(Me.KryptonLabel3, "KryptonLabel3")
        Me.KryptonLabel3.Name = "KryptonLabel3"
        Me.KryptonLabel3.Values.Text = resources.GetString("KryptonLabel3.Values.Text")
        '
        'gbPackageDetails
        '
        Me.gbPackageDetails.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.gbPackageDetails.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.gbPackageDetails, "gbPackageDetails")
        Me.gbPackageDetails.Name = "gbPackageDetails"
        '
        'gbPackageDetails.Panel
        '
        Me.gbPackageDetails.Panel.Controls.Add(Me.lblQuantityIn)
        Me.gbPackageDetails.Panel.Controls.Add(Me.cboQuantityIn)
        Me.gbPackageDetails.Panel.Controls.Add(Me.lblPlanType)
        Me.gbPackageDetails.Panel.Controls.Add(Me.cboPlanType)
        Me.gbPackageDetails.Panel.Controls.Add(Me.rdbtnUnitBased)
        Me.gbPackageDetails.Panel.Controls.Add(Me.rdbtnUnitTypeBased)
        Me.gbPackageDetails.ValuesPrimary.Heading = resources.GetString("gbPackageDetails.ValuesPrimary.Heading")
        Me.gbPackageDetails.ValuesPrimary.Image = Nothing
        '
        'lblQuantityIn
        '
        resources.ApplyResources(Me.lblQuantityIn, "lblQuantityIn")
        Me.lblQuantityIn.Name = "lblQuantityIn"
        Me.lblQuantityIn.Values.Text = resources.GetString("lblQuantityIn.Values.Text")
        '
        'cboQuantityIn
        '
        Me.cboQuantityIn.AlwaysActive = False
        Me.cboQuantityIn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQuantityIn.DropDownWidth = 200
        Me.cboQuantityIn.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboQuantityIn, "cboQuantityIn")
        Me.cboQuantityIn.Name = "cboQuantityIn"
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
        Me.cboPlanType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlanType.DropDownWidth = 200
        Me.cboPlanType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboPlanType, "cboPlanType")
        Me.cboPlanType.Name = "cboPlanType"
        '
        'rdbtnUnitBased
        '
        resources.ApplyResources(Me.rdbtnUnitBased, "rdbtnUnitBased")
        Me.rdbtnUnitBased.Name = "rdbtnUnitBased"
        Me.rdbtnUnitBased.Values.Text = resources.GetString("rdbtnUnitBased.Values.Text")
        '
        'rdbtnUnitTypeBased
        '
        resources.ApplyResources(Me.rdbtnUnitTypeBased, "rdbtnUnitTypeBased")
        Me.rdbtnUnitTypeBased.Name = "rdbtnUnitTypeBased"
        Me.rdbtnUnitTypeBased.Values.Text = resources.GetString("rdbtnUnitTypeBased.Values.Text")
        '
        'gbUnitDetails
        '
        Me.gbUnitDetails.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.gbUnitDetails.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.gbUnitDetails, "gbUnitDetails")
        Me.gbUnitDetails.Name = "gbUnitDetails"
        '
        'gbUnitDetails.Panel
        '
        Me.gbUnitDetails.Panel.Controls.Add(Me.cboMicroUnit)
        Me.gbUnitDetails.Panel.Controls.Add(Me.lblUnitType)
        Me.gbUnitDetails.Panel.Controls.Add(Me.cboBuilding)
        Me.gbUnitDetails.Panel.Controls.Add(Me.cboUnit)
        Me.gbUnitDetails.Panel.Controls.Add(Me.cboUnitType)
        Me.gbUnitDetails.Panel.Controls.Add(Me.cboFloor)
        Me.gbUnitDetails.Panel.Controls.Add(Me.lblBuildingName)
        Me.gbUnitDetails.Panel.Controls.Add(Me.lblUnit)
        Me.gbUnitDetails.ValuesPrimary.Heading = resources.GetString("gbUnitDetails.ValuesPrimary.Heading")
        Me.gbUnitDetails.ValuesPrimary.Image = Nothing
        '
        'cboMicroUnit
        '
        Me.cboMicroUnit.AlwaysActive = False
        Me.cboMicroUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMicroUnit.DropDownWidth = 200
        Me.cboMicroUnit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboMicroUnit, "cboMicroUnit")
        Me.cboMicroUnit.Name = "cboMicroUnit"
        '
        'lblUnitType
        '
        resources.ApplyResources(Me.lblUnitType, "lblUnitType")
        Me.lblUnitType.Name = "lblUnitType"
        Me.lblUnitType.Values.Text = resources.GetString("lblUnitType.Values.Text")
        '
        'cboBuilding
        '
        Me.cboBuilding.AlwaysActive = False
        Me.cboBuilding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuilding.DropDownWidth = 200
        Me.cboBuilding.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBuilding, "cboBuilding")
        Me.cboBuilding.Name = "cboBuilding"
        '
        'cboUnit
        '
        Me.cboUnit.AlwaysActive = False
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.DropDownWidth = 200
        Me.cboUnit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnit, "cboUnit")
        Me.cboUnit.Name = "cboUnit"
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
        'cboFloor
        '
        Me.cboFloor.AlwaysActive = False
        Me.cboFloor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloor.DropDownWidth = 200
        Me.cboFloor.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFloor, "cboFloor")
        Me.cboFloor.Name = "cboFloor"
        '
        'lblBuildingName
        '
        resources.ApplyResources(Me.lblBuildingName, "lblBuildingName")
        Me.lblBuildingName.Name = "lblBuildingName"
        Me.lblBuildingName.Values.Text = resources.GetString("lblBuildingName.Values.Text")
        '
        'lblUnit
        '
        resources.ApplyResources(Me.lblUnit, "lblUnit")
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Values.Text = resources.GetString("lblUnit.Values.Text")
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Values.Text = resources.GetString("chkAll.Values.Text")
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
        'UnitRateForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.chkAll)
        Me.Controls.Add(Me.dgList)
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "hm"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        Me.gbMain.Panel.PerformLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbPackageDetails.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPackageDetails.Panel.ResumeLayout(False)
        Me.gbPackageDetails.Panel.PerformLayout()
        CType(Me.gbPackageDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboQuantityIn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPlanType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbUnitDetails.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbUnitDetails.Panel.ResumeLayout(False)
        Me.gbUnitDetails.Panel.PerformLayout()
        CType(Me.gbUnitDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboMicroUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnUpdate As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents cboMicroUnit As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboUnit As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboFloor As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboUnitType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboBuilding As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblUnitType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblBuildingName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbUnitDetails As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents gbPackageDetails As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents rdbtnUnitTypeBased As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents rdbtnUnitBased As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents lblPlanType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboPlanType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblQuantityIn As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboQuantityIn As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents KryptonLabel3 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel4 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents QtyFromBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents QtyToBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents KryptonLabel5 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
End Class
