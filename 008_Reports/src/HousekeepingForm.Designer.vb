<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HousekeepingForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HousekeepingForm))
		Me.hgChangeUnitStatus = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
		Me.hgOccpiedDirty = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
		Me.dgOccpiedDirty = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
		Me.hgVacant = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
		Me.dgVacant = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
		Me.hgClean = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
		Me.dgClean = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
		Me.hgCheckOut = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
		Me.dgCheckOut = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
		Me.hgCheckIn = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
		Me.dgCheckIn = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
		Me.btnOccupiedClean = New ComponentFactory.Krypton.Toolkit.KryptonButton()
		Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
		Me.btnVacantReady = New ComponentFactory.Krypton.Toolkit.KryptonButton()
		Me.btnOccupiedDirty = New ComponentFactory.Krypton.Toolkit.KryptonButton()
		Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton()
		Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
		Me.btnVacantDirty = New ComponentFactory.Krypton.Toolkit.KryptonButton()
		Me.btnVacantClean = New ComponentFactory.Krypton.Toolkit.KryptonButton()
		Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
		Me.cboBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
		Me.lblBuilding = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
		CType(Me.hgChangeUnitStatus, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.hgChangeUnitStatus.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.hgChangeUnitStatus.Panel.SuspendLayout()
		Me.hgChangeUnitStatus.SuspendLayout()
		CType(Me.hgOccpiedDirty, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.hgOccpiedDirty.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.hgOccpiedDirty.Panel.SuspendLayout()
		Me.hgOccpiedDirty.SuspendLayout()
		CType(Me.dgOccpiedDirty, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.hgVacant, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.hgVacant.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.hgVacant.Panel.SuspendLayout()
		Me.hgVacant.SuspendLayout()
		CType(Me.dgVacant, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.hgClean, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.hgClean.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.hgClean.Panel.SuspendLayout()
		Me.hgClean.SuspendLayout()
		CType(Me.dgClean, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.hgCheckOut, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.hgCheckOut.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.hgCheckOut.Panel.SuspendLayout()
		Me.hgCheckOut.SuspendLayout()
		CType(Me.dgCheckOut, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.hgCheckIn, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.hgCheckIn.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.hgCheckIn.Panel.SuspendLayout()
		Me.hgCheckIn.SuspendLayout()
		CType(Me.dgCheckIn, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.gbButtons.Panel.SuspendLayout()
		Me.gbButtons.SuspendLayout()
		CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.gbTop.Panel.SuspendLayout()
		Me.gbTop.SuspendLayout()
		CType(Me.cboBuildingName, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'hgChangeUnitStatus
		'
		resources.ApplyResources(Me.hgChangeUnitStatus, "hgChangeUnitStatus")
		Me.hgChangeUnitStatus.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
		Me.hgChangeUnitStatus.HeaderVisiblePrimary = False
		Me.hgChangeUnitStatus.Name = "hgChangeUnitStatus"
		'
		'hgChangeUnitStatus.Panel
		'
		Me.hgChangeUnitStatus.Panel.Controls.Add(Me.hgOccpiedDirty)
		Me.hgChangeUnitStatus.Panel.Controls.Add(Me.hgVacant)
		Me.hgChangeUnitStatus.Panel.Controls.Add(Me.hgClean)
		Me.hgChangeUnitStatus.Panel.Controls.Add(Me.hgCheckOut)
		Me.hgChangeUnitStatus.Panel.Controls.Add(Me.hgCheckIn)
		Me.hgChangeUnitStatus.ValuesPrimary.Heading = resources.GetString("hgChangeUnitStatus.ValuesPrimary.Heading")
		Me.hgChangeUnitStatus.ValuesPrimary.Image = Nothing
		Me.hgChangeUnitStatus.ValuesSecondary.Heading = resources.GetString("hgChangeUnitStatus.ValuesSecondary.Heading")
		'
		'hgOccpiedDirty
		'
		resources.ApplyResources(Me.hgOccpiedDirty, "hgOccpiedDirty")
		Me.hgOccpiedDirty.Name = "hgOccpiedDirty"
		'
		'hgOccpiedDirty.Panel
		'
		Me.hgOccpiedDirty.Panel.Controls.Add(Me.dgOccpiedDirty)
		Me.hgOccpiedDirty.ValuesPrimary.Heading = resources.GetString("hgOccpiedDirty.ValuesPrimary.Heading")
		Me.hgOccpiedDirty.ValuesPrimary.Image = Nothing
		'
		'dgOccpiedDirty
		'
		resources.ApplyResources(Me.dgOccpiedDirty, "dgOccpiedDirty")
		Me.dgOccpiedDirty.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
		Me.dgOccpiedDirty.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
		Me.dgOccpiedDirty.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
		Me.dgOccpiedDirty.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
		Me.dgOccpiedDirty.Name = "dgOccpiedDirty"
		Me.dgOccpiedDirty.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dgOccpiedDirty.StateCommon.Background.Color1 = System.Drawing.Color.White
		Me.dgOccpiedDirty.StateCommon.BackStyle = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
		'
		'hgVacant
		'
		resources.ApplyResources(Me.hgVacant, "hgVacant")
		Me.hgVacant.Name = "hgVacant"
		'
		'hgVacant.Panel
		'
		Me.hgVacant.Panel.Controls.Add(Me.dgVacant)
		Me.hgVacant.StateNormal.HeaderPrimary.Content.LongText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.hgVacant.ValuesPrimary.Heading = resources.GetString("hgVacant.ValuesPrimary.Heading")
		Me.hgVacant.ValuesPrimary.Image = Nothing
		'
		'dgVacant
		'
		resources.ApplyResources(Me.dgVacant, "dgVacant")
		Me.dgVacant.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
		Me.dgVacant.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
		Me.dgVacant.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
		Me.dgVacant.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
		Me.dgVacant.Name = "dgVacant"
		Me.dgVacant.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dgVacant.StateCommon.Background.Color1 = System.Drawing.Color.White
		Me.dgVacant.StateCommon.BackStyle = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
		'
		'hgClean
		'
		resources.ApplyResources(Me.hgClean, "hgClean")
		Me.hgClean.Name = "hgClean"
		'
		'hgClean.Panel
		'
		Me.hgClean.Panel.Controls.Add(Me.dgClean)
		Me.hgClean.ValuesPrimary.Heading = resources.GetString("hgClean.ValuesPrimary.Heading")
		Me.hgClean.ValuesPrimary.Image = Nothing
		'
		'dgClean
		'
		resources.ApplyResources(Me.dgClean, "dgClean")
		Me.dgClean.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
		Me.dgClean.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
		Me.dgClean.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
		Me.dgClean.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
		Me.dgClean.Name = "dgClean"
		Me.dgClean.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dgClean.StateCommon.Background.Color1 = System.Drawing.Color.White
		Me.dgClean.StateCommon.BackStyle = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
		'
		'hgCheckOut
		'
		resources.ApplyResources(Me.hgCheckOut, "hgCheckOut")
		Me.hgCheckOut.Name = "hgCheckOut"
		'
		'hgCheckOut.Panel
		'
		Me.hgCheckOut.Panel.Controls.Add(Me.dgCheckOut)
		Me.hgCheckOut.ValuesPrimary.Heading = resources.GetString("hgCheckOut.ValuesPrimary.Heading")
		Me.hgCheckOut.ValuesPrimary.Image = Nothing
		'
		'dgCheckOut
		'
		resources.ApplyResources(Me.dgCheckOut, "dgCheckOut")
		Me.dgCheckOut.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
		Me.dgCheckOut.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
		Me.dgCheckOut.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
		Me.dgCheckOut.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
		Me.dgCheckOut.Name = "dgCheckOut"
		Me.dgCheckOut.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dgCheckOut.StateCommon.Background.Color1 = System.Drawing.Color.White
		Me.dgCheckOut.StateCommon.BackStyle = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
		'
		'hgCheckIn
		'
		resources.ApplyResources(Me.hgCheckIn, "hgCheckIn")
		Me.hgCheckIn.Name = "hgCheckIn"
		'
		'hgCheckIn.Panel
		'
		Me.hgCheckIn.Panel.Controls.Add(Me.dgCheckIn)
		Me.hgCheckIn.ValuesPrimary.Heading = resources.GetString("hgCheckIn.ValuesPrimary.Heading")
		Me.hgCheckIn.ValuesPrimary.Image = Nothing
		'
		'dgCheckIn
		'
		resources.ApplyResources(Me.dgCheckIn, "dgCheckIn")
		Me.dgCheckIn.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
		Me.dgCheckIn.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
		Me.dgCheckIn.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
		Me.dgCheckIn.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
		Me.dgCheckIn.Name = "dgCheckIn"
		Me.dgCheckIn.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dgCheckIn.StateCommon.Background.Color1 = System.Drawing.Color.White
		Me.dgCheckIn.StateCommon.BackStyle = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
		'
		'btnOccupiedClean
		'
		resources.ApplyResources(Me.btnOccupiedClean, "btnOccupiedClean")
		Me.btnOccupiedClean.Name = "btnOccupiedClean"
		Me.btnOccupiedClean.Values.Text = resources.GetString("btnOccupiedClean.Values.Text")
		'
		'gbButtons
		'
		resources.ApplyResources(Me.gbButtons, "gbButtons")
		Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
		Me.gbButtons.Name = "gbButtons"
		'
		'gbButtons.Panel
		'
		Me.gbButtons.Panel.Controls.Add(Me.btnVacantReady)
		Me.gbButtons.Panel.Controls.Add(Me.btnOccupiedDirty)
		Me.gbButtons.Panel.Controls.Add(Me.btnOK)
		Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
		Me.gbButtons.Panel.Controls.Add(Me.btnOccupiedClean)
		Me.gbButtons.Panel.Controls.Add(Me.btnVacantDirty)
		Me.gbButtons.Panel.Controls.Add(Me.btnVacantClean)
		'
		'btnVacantReady
		'
		resources.ApplyResources(Me.btnVacantReady, "btnVacantReady")
		Me.btnVacantReady.Name = "btnVacantReady"
		Me.btnVacantReady.Values.Text = resources.GetString("btnVacantReady.Values.Text")
		'
		'btnOccupiedDirty
		'
		resources.ApplyResources(Me.btnOccupiedDirty, "btnOccupiedDirty")
		Me.btnOccupiedDirty.Name = "btnOccupiedDirty"
		Me.btnOccupiedDirty.Values.Text = resources.GetString("btnOccupiedDirty.Values.Text")
		'
		'btnOK
		'
		resources.ApplyResources(Me.btnOK, "btnOK")
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Values.Text = resources.GetString("btnOK.Values.Text")
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		resources.ApplyResources(Me.btnCancel, "btnCancel")
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
		'
		'btnVacantDirty
		'
		resources.ApplyResources(Me.btnVacantDirty, "btnVacantDirty")
		Me.btnVacantDirty.Name = "btnVacantDirty"
		Me.btnVacantDirty.Values.Text = resources.GetString("btnVacantDirty.Values.Text")
		'
		'btnVacantClean
		'
		resources.ApplyResources(Me.btnVacantClean, "btnVacantClean")
		Me.btnVacantClean.Name = "btnVacantClean"
		Me.btnVacantClean.Values.Text = resources.GetString("btnVacantClean.Values.Text")
		'
		'gbTop
		'
		resources.ApplyResources(Me.gbTop, "gbTop")
		Me.gbTop.HeaderVisibleSecondary = False
		Me.gbTop.Name = "gbTop"
		'
		'gbTop.Panel
		'
		Me.gbTop.Panel.Controls.Add(Me.cboBuildingName)
		Me.gbTop.Panel.Controls.Add(Me.lblBuilding)
		Me.gbTop.ValuesPrimary.Heading = resources.GetString("gbTop.ValuesPrimary.Heading")
		Me.gbTop.ValuesPrimary.Image = CType(resources.GetObject("gbTop.ValuesPrimary.Image"), System.Drawing.Image)
		'
		'cboBuildingName
		'
		Me.cboBuildingName.AlwaysActive = False
		Me.cboBuildingName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboBuildingName.DropDownWidth = 150
		Me.cboBuildingName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
		resources.ApplyResources(Me.cboBuildingName, "cboBuildingName")
		Me.cboBuildingName.Name = "cboBuildingName"
		'
		'lblBuilding
		'
		resources.ApplyResources(Me.lblBuilding, "lblBuilding")
		Me.lblBuilding.Name = "lblBuilding"
		Me.lblBuilding.Values.Text = resources.GetString("lblBuilding.Values.Text")
		'
		'HousekeepingForm
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.CancelButton = Me.btnCancel
		resources.ApplyResources(Me, "$this")
		Me.Controls.Add(Me.hgChangeUnitStatus)
		Me.Controls.Add(Me.gbTop)
		Me.Controls.Add(Me.gbButtons)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "HousekeepingForm"
		Me.ShowInTaskbar = False
		CType(Me.hgChangeUnitStatus.Panel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.hgChangeUnitStatus.Panel.ResumeLayout(False)
		CType(Me.hgChangeUnitStatus, System.ComponentModel.ISupportInitialize).EndInit()
		Me.hgChangeUnitStatus.ResumeLayout(False)
		CType(Me.hgOccpiedDirty.Panel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.hgOccpiedDirty.Panel.ResumeLayout(False)
		CType(Me.hgOccpiedDirty, System.ComponentModel.ISupportInitialize).EndInit()
		Me.hgOccpiedDirty.ResumeLayout(False)
		CType(Me.dgOccpiedDirty, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.hgVacant.Panel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.hgVacant.Panel.ResumeLayout(False)
		CType(Me.hgVacant, System.ComponentModel.ISupportInitialize).EndInit()
		Me.hgVacant.ResumeLayout(False)
		CType(Me.dgVacant, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.hgClean.Panel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.hgClean.Panel.ResumeLayout(False)
		CType(Me.hgClean, System.ComponentModel.ISupportInitialize).EndInit()
		Me.hgClean.ResumeLayout(False)
		CType(Me.dgClean, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.hgCheckOut.Panel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.hgCheckOut.Panel.ResumeLayout(False)
		CType(Me.hgCheckOut, System.ComponentModel.ISupportInitialize).EndInit()
		Me.hgCheckOut.ResumeLayout(False)
		CType(Me.dgCheckOut, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.hgCheckIn.Panel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.hgCheckIn.Panel.ResumeLayout(False)
		CType(Me.hgCheckIn, System.ComponentModel.ISupportInitialize).EndInit()
		Me.hgCheckIn.ResumeLayout(False)
		CType(Me.dgCheckIn, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.gbButtons.Panel.ResumeLayout(False)
		CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
		Me.gbButtons.ResumeLayout(False)
		CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.gbTop.Panel.ResumeLayout(False)
		Me.gbTop.Panel.PerformLayout()
		CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
		Me.gbTop.ResumeLayout(False)
		CType(Me.cboBuildingName, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
    Friend WithEvents hgChangeUnitStatus As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgVacant As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnOccupiedClean As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgClean As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents hgCheckOut As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents hgCheckIn As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgVacant As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents dgClean As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents dgCheckOut As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents dgCheckIn As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents btnVacantDirty As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnVacantClean As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnOccupiedDirty As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnVacantReady As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgOccpiedDirty As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgOccpiedDirty As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents cboBuildingName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblBuilding As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
