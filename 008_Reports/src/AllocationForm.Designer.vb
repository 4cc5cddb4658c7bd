<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AllocationForm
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AllocationForm))
        Me.hgMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.gpRight = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.hgAllUnit = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.hgNonRentalUnit = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.dgNonRentalUnitList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.hgFloor = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.cboFloor = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.hgBuilding = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.cboBuilding = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.txtNoOfGroupMember = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.cboGroup = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblMember = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblGroup = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btnAuto = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.lblNonRentalUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMain.Panel.SuspendLayout()
        Me.hgMain.SuspendLayout()
        CType(Me.gpRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gpRight.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpRight.Panel.SuspendLayout()
        Me.gpRight.SuspendLayout()
        CType(Me.hgAllUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgAllUnit.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgAllUnit.Panel.SuspendLayout()
        Me.hgAllUnit.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgNonRentalUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgNonRentalUnit.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgNonRentalUnit.Panel.SuspendLayout()
        Me.hgNonRentalUnit.SuspendLayout()
        CType(Me.dgNonRentalUnitList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgFloor.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgFloor.Panel.SuspendLayout()
        Me.hgFloor.SuspendLayout()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgBuilding.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgBuilding.Panel.SuspendLayout()
        Me.hgBuilding.SuspendLayout()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        CType(Me.cboGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'hgMain
        '
        resources.ApplyResources(Me.hgMain, "hgMain")
        Me.hgMain.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgMain.Name = "hgMain"
        '
        'hgMain.Panel
        '
        Me.hgMain.Panel.Controls.Add(Me.gpRight)
        Me.hgMain.ValuesPrimary.Heading = resources.GetString("hgMain.ValuesPrimary.Heading")
        Me.hgMain.ValuesPrimary.Image = Nothing
        Me.hgMain.ValuesSecondary.Heading = resources.GetString("hgMain.ValuesSecondary.Heading")
        '
        'gpRight
        '
        resources.ApplyResources(Me.gpRight, "gpRight")
        Me.gpRight.Name = "gpRight"
        '
        'gpRight.Panel
        '
        Me.gpRight.Panel.Controls.Add(Me.hgAllUnit)
        Me.gpRight.Panel.Controls.Add(Me.hgNonRentalUnit)
        Me.gpRight.Panel.Controls.Add(Me.hgFloor)
        Me.gpRight.Panel.Controls.Add(Me.hgBuilding)
        '
        'hgAllUnit
        '
        resources.ApplyResources(Me.hgAllUnit, "hgAllUnit")
        Me.hgAllUnit.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgAllUnit.HeaderVisibleSecondary = False
        Me.hgAllUnit.Name = "hgAllUnit"
        '
        'hgAllUnit.Panel
        '
        Me.hgAllUnit.Panel.Controls.Add(Me.dgList)
        Me.hgAllUnit.ValuesPrimary.Heading = resources.GetString("hgAllUnit.ValuesPrimary.Heading")
        Me.hgAllUnit.ValuesPrimary.Image = Nothing
        '
        'dgList
        '
        Me.dgList.AllowDrop = True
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
        'hgNonRentalUnit
        '
        resources.ApplyResources(Me.hgNonRentalUnit, "hgNonRentalUnit")
        Me.hgNonRentalUnit.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgNonRentalUnit.HeaderVisibleSecondary = False
        Me.hgNonRentalUnit.Name = "hgNonRentalUnit"
        '
        'hgNonRentalUnit.Panel
        '
        Me.hgNonRentalUnit.Panel.Controls.Add(Me.dgNonRentalUnitList)
        Me.hgNonRentalUnit.ValuesPrimary.Heading = resources.GetString("hgNonRentalUnit.ValuesPrimary.Heading")
        Me.hgNonRentalUnit.ValuesPrimary.Image = Nothing
        '
        'dgNonRentalUnitList
        '
        Me.dgNonRentalUnitList.AllowDrop = True
        Me.dgNonRentalUnitList.AllowUserToAddRows = False
        Me.dgNonRentalUnitList.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgNonRentalUnitList, "dgNonRentalUnitList")
        Me.dgNonRentalUnitList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgNonRentalUnitList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgNonRentalUnitList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgNonRentalUnitList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgNonRentalUnitList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgNonRentalUnitList.HideOuterBorders = True
        Me.dgNonRentalUnitList.Name = "dgNonRentalUnitList"
        Me.dgNonRentalUnitList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgNonRentalUnitList.StandardTab = True
        Me.dgNonRentalUnitList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'hgFloor
        '
        resources.ApplyResources(Me.hgFloor, "hgFloor")
        Me.hgFloor.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgFloor.HeaderVisibleSecondary = False
        Me.hgFloor.Name = "hgFloor"
        '
        'hgFloor.Panel
        '
        Me.hgFloor.Panel.Controls.Add(Me.cboFloor)
        Me.hgFloor.ValuesPrimary.Heading = resources.GetString("hgFloor.ValuesPrimary.Heading")
        Me.hgFloor.ValuesPrimary.Image = Nothing
        '
        'cboFloor
        '
        resources.ApplyResources(Me.cboFloor, "cboFloor")
        Me.cboFloor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloor.DropDownWidth = 121
        Me.cboFloor.Name = "cboFloor"
        '
        'hgBuilding
        '
        resources.ApplyResources(Me.hgBuilding, "hgBuilding")
        Me.hgBuilding.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgBuilding.HeaderVisibleSecondary = False
        Me.hgBuilding.Name = "hgBuilding"
        '
        'hgBuilding.Panel
        '
        Me.hgBuilding.Panel.Controls.Add(Me.cboBuilding)
        Me.hgBuilding.ValuesPrimary.Heading = resources.GetString("hgBuilding.ValuesPrimary.Heading")
        Me.hgBuilding.ValuesPrimary.Image = Nothing
        '
        'cboBuilding
        '
        resources.ApplyResources(Me.cboBuilding, "cboBuilding")
        Me.cboBuilding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuilding.DropDownWidth = 121
        Me.cboBuilding.Name = "cboBuilding"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'gbButton
        '
        resources.ApplyResources(Me.gbButton, "gbButton")
        Me.gbButton.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.ButtonContextMenu
        Me.gbButton.Name = "gbButton"
        '
        'gbButton.Panel
        '
        Me.gbButton.Panel.Controls.Add(Me.btnAuto)
        Me.gbButton.Panel.Controls.Add(Me.lblNonRentalUnit)
        Me.gbButton.Panel.Controls.Add(Me.txtNoOfGroupMember)
        Me.gbButton.Panel.Controls.Add(Me.cboGroup)
        Me.gbButton.Panel.Controls.Add(Me.lblMember)
        Me.gbButton.Panel.Controls.Add(Me.lblGroup)
        Me.gbButton.Panel.Controls.Add(Me.btnSave)
        Me.gbButton.Panel.Controls.Add(Me.btnClose)
        '
        'txtNoOfGroupMember
        '
        resources.ApplyResources(Me.txtNoOfGroupMember, "txtNoOfGroupMember")
        Me.txtNoOfGroupMember.Name = "txtNoOfGroupMember"
        '
        'cboGroup
        '
        Me.cboGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroup.DropDownWidth = 121
        Me.cboGroup.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboGroup, "cboGroup")
        Me.cboGroup.Name = "cboGroup"
        '
        'lblMember
        '
        resources.ApplyResources(Me.lblMember, "lblMember")
        Me.lblMember.Name = "lblMember"
        Me.lblMember.Values.Text = resources.GetString("lblMember.Values.Text")
        '
        'lblGroup
        '
        resources.ApplyResources(Me.lblGroup, "lblGroup")
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Values.Text = resources.GetString("lblGroup.Values.Text")
        '
        'btnAuto
        '
        resources.ApplyResources(Me.btnAuto, "btnAuto")
        Me.btnAuto.Name = "btnAuto"
        Me.btnAuto.Values.Text = resources.GetString("btnAuto.Values.Text")
        '
        'lblNonRentalUnit
        '
        resources.ApplyResources(Me.lblNonRentalUnit, "lblNonRentalUnit")
        Me.lblNonRentalUnit.Name = "lblNonRentalUnit"
        Me.lblNonRentalUnit.Values.Text = resources.GetString("lblNonRentalUnit.Values.Text")
        '
        'Generate_Seat_Plan_new
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbButton)
        Me.Controls.Add(Me.hgMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Generate_Seat_Plan_new"
        Me.ShowInTaskbar = False
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.Panel.ResumeLayout(False)
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.ResumeLayout(False)
        CType(Me.gpRight.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpRight.Panel.ResumeLayout(False)
        CType(Me.gpRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpRight.ResumeLayout(False)
        CType(Me.hgAllUnit.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgAllUnit.Panel.ResumeLayout(False)
        CType(Me.hgAllUnit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgAllUnit.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgNonRentalUnit.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgNonRentalUnit.Panel.ResumeLayout(False)
        CType(Me.hgNonRentalUnit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgNonRentalUnit.ResumeLayout(False)
        CType(Me.dgNonRentalUnitList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgFloor.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgFloor.Panel.ResumeLayout(False)
        CType(Me.hgFloor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgFloor.ResumeLayout(False)
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgBuilding.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBuilding.Panel.ResumeLayout(False)
        CType(Me.hgBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBuilding.ResumeLayout(False)
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        Me.gbButton.Panel.PerformLayout()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        CType(Me.cboGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents hgMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnAuto As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents cboGroup As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblMember As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblGroup As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtNoOfGroupMember As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents gpRight As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents hgFloor As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents cboFloor As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents hgBuilding As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents cboBuilding As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents hgAllUnit As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents hgNonRentalUnit As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgNonRentalUnitList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents lblNonRentalUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
