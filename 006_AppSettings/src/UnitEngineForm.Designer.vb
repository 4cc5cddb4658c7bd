Imports ComponentFactory.Krypton.Toolkit
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnitEngineForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnitEngineForm))
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.dgUnitEngine = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.txtAlias = New System.Windows.Forms.TextBox()
        Me.lblAliasTitle = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboUnitType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblUnitTypeID = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.gbBottom = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        CType(Me.dgUnitEngine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbBottom.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBottom.Panel.SuspendLayout()
        Me.gbBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAll.Name = "chkAll"
        '
        'dgUnitEngine
        '
        Me.dgUnitEngine.AllowUserToAddRows = False
        Me.dgUnitEngine.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgUnitEngine, "dgUnitEngine")
        Me.dgUnitEngine.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgUnitEngine.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgUnitEngine.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnitEngine.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnitEngine.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnitEngine.Name = "dgUnitEngine"
        Me.dgUnitEngine.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgUnitEngine.StandardTab = True
        Me.dgUnitEngine.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GroupClient
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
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
        'gbTop
        '
        resources.ApplyResources(Me.gbTop, "gbTop")
        Me.gbTop.HeaderVisibleSecondary = False
        Me.gbTop.Name = "gbTop"
        '
        'gbTop.Panel
        '
        Me.gbTop.Panel.Controls.Add(Me.txtAlias)
        Me.gbTop.Panel.Controls.Add(Me.lblAliasTitle)
        Me.gbTop.Panel.Controls.Add(Me.cboUnitType)
        Me.gbTop.Panel.Controls.Add(Me.lblUnitTypeID)
        Me.gbTop.ValuesPrimary.Heading = resources.GetString("gbTop.ValuesPrimary.Heading")
        Me.gbTop.ValuesPrimary.Image = Nothing
        '
        'txtAlias
        '
        resources.ApplyResources(Me.txtAlias, "txtAlias")
        Me.txtAlias.Name = "txtAlias"
        Me.txtAlias.ReadOnly = True
        '
        'lblAliasTitle
        '
        resources.ApplyResources(Me.lblAliasTitle, "lblAliasTitle")
        Me.lblAliasTitle.Name = "lblAliasTitle"
        Me.lblAliasTitle.Values.Text = resources.GetString("lblAliasTitle.Values.Text")
        '
        'cboUnitType
        '
        Me.cboUnitType.AlwaysActive = False
        Me.cboUnitType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboUnitType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboUnitType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitType.DropDownWidth = 56
        Me.cboUnitType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnitType, "cboUnitType")
        Me.cboUnitType.Name = "cboUnitType"
        '
        'lblUnitTypeID
        '
        resources.ApplyResources(Me.lblUnitTypeID, "lblUnitTypeID")
        Me.lblUnitTypeID.Name = "lblUnitTypeID"
        Me.lblUnitTypeID.Values.Text = resources.GetString("lblUnitTypeID.Values.Text")
        '
        'gbBottom
        '
        resources.ApplyResources(Me.gbBottom, "gbBottom")
        Me.gbBottom.HeaderVisiblePrimary = False
        Me.gbBottom.Name = "gbBottom"
        '
        'gbBottom.Panel
        '
        Me.gbBottom.Panel.Controls.Add(Me.chkAll)
        Me.gbBottom.Panel.Controls.Add(Me.dgUnitEngine)
        Me.gbBottom.StateCommon.Border.DrawBorders = ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right
        Me.gbBottom.ValuesPrimary.Image = Nothing
        Me.gbBottom.ValuesSecondary.Heading = resources.GetString("gbBottom.ValuesSecondary.Heading")
        '
        'UnitEngineForm
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbBottom)
        Me.Controls.Add(Me.gbTop)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UnitEngineForm"
        Me.ShowInTaskbar = False
        CType(Me.dgUnitEngine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(False)
        Me.gbTop.Panel.PerformLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.ResumeLayout(False)
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbBottom.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBottom.Panel.ResumeLayout(False)
        CType(Me.gbBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblUnitTypeID As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboUnitType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents dgUnitEngine As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents chkAll As KryptonCheckBox
    Friend WithEvents gbBottom As KryptonHeaderGroup
    Friend WithEvents txtAlias As System.Windows.Forms.TextBox
    Friend WithEvents lblAliasTitle As KryptonLabel
End Class
