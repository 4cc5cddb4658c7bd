<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EngineSelectionDialog
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal e As Boolean)
      If e AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
      MyBase.Dispose(e)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EngineSelectionDialog))
      Me.pnlGroupButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup
      Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
      Me.btnOk = New ComponentFactory.Krypton.Toolkit.KryptonButton
      Me.hgEngineName = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
      Me.dgEngine = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
      CType(Me.pnlGroupButton, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.pnlGroupButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnlGroupButton.Panel.SuspendLayout()
      Me.pnlGroupButton.SuspendLayout()
      CType(Me.hgEngineName, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.hgEngineName.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.hgEngineName.Panel.SuspendLayout()
      Me.hgEngineName.SuspendLayout()
      CType(Me.dgEngine, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'pnlGroupButton
      '
      resources.ApplyResources(Me.pnlGroupButton, "pnlGroupButton")
      Me.pnlGroupButton.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GroupToolStrip
      Me.pnlGroupButton.Name = "pnlGroupButton"
      '
      'pnlGroupButton.Panel
      '
      Me.pnlGroupButton.Panel.Controls.Add(Me.btnClose)
      Me.pnlGroupButton.Panel.Controls.Add(Me.btnOk)
      '
      'btnClose
      '
      Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
      resources.ApplyResources(Me.btnClose, "btnClose")
      Me.btnClose.Name = "btnClose"
      Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
      '
      'btnOk
      '
      resources.ApplyResources(Me.btnOk, "btnOk")
      Me.btnOk.Name = "btnOk"
      Me.btnOk.Values.Text = resources.GetString("btnOk.Values.Text")
      '
      'hgEngineName
      '
      resources.ApplyResources(Me.hgEngineName, "hgEngineName")
      Me.hgEngineName.HeaderVisiblePrimary = False
      Me.hgEngineName.Name = "hgEngineName"
      '
      'hgEngineName.Panel
      '
      Me.hgEngineName.Panel.Controls.Add(Me.dgEngine)
      Me.hgEngineName.ValuesSecondary.Heading = resources.GetString("hgEngineName.ValuesSecondary.Heading")
      '
      'dgEngine
      '
      Me.dgEngine.AllowUserToAddRows = False
      Me.dgEngine.AllowUserToDeleteRows = False
      Me.dgEngine.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
      resources.ApplyResources(Me.dgEngine, "dgEngine")
      Me.dgEngine.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
      Me.dgEngine.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
      Me.dgEngine.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
      Me.dgEngine.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
      Me.dgEngine.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
      Me.dgEngine.Name = "dgEngine"
      Me.dgEngine.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
      Me.dgEngine.StandardTab = True
      Me.dgEngine.StateNormal.Background.Color1 = System.Drawing.Color.White
      '
      'EngineSelectionDialog
      '
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
      Me.CancelButton = Me.btnClose
      resources.ApplyResources(Me, "$this")
      Me.Controls.Add(Me.hgEngineName)
      Me.Controls.Add(Me.pnlGroupButton)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "mq"
      Me.ShowInTaskbar = False
      CType(Me.pnlGroupButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnlGroupButton.Panel.ResumeLayout(False)
      CType(Me.pnlGroupButton, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnlGroupButton.ResumeLayout(False)
      CType(Me.hgEngineName.Panel, System.ComponentModel.ISupportInitialize).EndInit()
      Me.hgEngineName.Panel.ResumeLayout(False)
      CType(Me.hgEngineName, System.ComponentModel.ISupportInitialize).EndInit()
      Me.hgEngineName.ResumeLayout(False)
      CType(Me.dgEngine, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlGroupButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnOk As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgEngineName As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgEngine As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
End Class
