<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnitSettingsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnitSettingsForm))
        Me.pgSettings = New System.Windows.Forms.PropertyGrid()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgProperty = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.cboUnitName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.hgProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgProperty.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgProperty.Panel.SuspendLayout()
        Me.hgProperty.SuspendLayout()
        CType(Me.cboUnitName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pgSettings
        '
        resources.ApplyResources(Me.pgSettings, "pgSettings")
        Me.pgSettings.Name = "pgSettings"
        Me.pgSettings.UseCompatibleTextRendering = True
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelClient
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSaveClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'hgProperty
        '
        resources.ApplyResources(Me.hgProperty, "hgProperty")
        Me.hgProperty.HeaderVisiblePrimary = False
        Me.hgProperty.HeaderVisibleSecondary = False
        Me.hgProperty.Name = "hgProperty"
        '
        'hgProperty.Panel
        '
        Me.hgProperty.Panel.Controls.Add(Me.cboUnitName)
        Me.hgProperty.Panel.Controls.Add(Me.pgSettings)
        Me.hgProperty.Panel.Controls.Add(Me.gbButtons)
        '
        'btnSaveClose
        '
        resources.ApplyResources(Me.btnSaveClose, "btnSaveClose")
        Me.btnSaveClose.Name = "btnSaveClose"
        Me.btnSaveClose.Values.Text = resources.GetString("btnSaveClose.Values.Text")
        '
        'cboUnitName
        '
        Me.cboUnitName.AlwaysActive = False
        Me.cboUnitName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitName.DropDownWidth = 142
        Me.cboUnitName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnitName, "cboUnitName")
        Me.cboUnitName.Name = "cboUnitName"
        '
        'frmProperty
        '
        Me.AcceptButton = Me.btnSave
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.hgProperty)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProperty"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.hgProperty.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgProperty.Panel.ResumeLayout(False)
        CType(Me.hgProperty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgProperty.ResumeLayout(False)
        CType(Me.cboUnitName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pgSettings As System.Windows.Forms.PropertyGrid
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgProperty As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents cboUnitName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
End Class
