<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropertyEditForm2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PropertyEditForm2))
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.tsMenu = New System.Windows.Forms.ToolStrip
        Me.btnCategorized = New System.Windows.Forms.ToolStripButton
        Me.btnSort = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.kryptonPanel1 = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.hgDescription = New ComponentFactory.Krypton.Toolkit.KryptonHeader
        Me.btnExpandAll = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.btnCollepseAll = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.cboUnitName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.ofdImage = New System.Windows.Forms.OpenFileDialog
        Me.flxProperties = New FlexCell.Grid
        Me.pnlMain = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.tsMenu.SuspendLayout()
        CType(Me.kryptonPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.kryptonPanel1.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.cboUnitName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
        '
        'tsMenu
        '
        resources.ApplyResources(Me.tsMenu, "tsMenu")
        Me.tsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCategorized, Me.btnSort, Me.ToolStripSeparator1})
        Me.tsMenu.Name = "tsMenu"
        '
        'btnCategorized
        '
        Me.btnCategorized.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.btnCategorized, "btnCategorized")
        Me.btnCategorized.Name = "btnCategorized"
        '
        'btnSort
        '
        Me.btnSort.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.btnSort, "btnSort")
        Me.btnSort.Name = "btnSort"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'kryptonPanel1
        '
        Me.kryptonPanel1.Controls.Add(Me.hgDescription)
        resources.ApplyResources(Me.kryptonPanel1, "kryptonPanel1")
        Me.kryptonPanel1.Name = "kryptonPanel1"
        Me.kryptonPanel1.PanelBackStyle = CType(25, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        '
        'hgDescription
        '
        Me.hgDescription.AllowButtonSpecToolTips = True
        resources.ApplyResources(Me.hgDescription, "hgDescription")
        Me.hgDescription.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnExpandAll, Me.btnCollepseAll})
        Me.hgDescription.HeaderStyle = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgDescription.Name = "hgDescription"
        Me.hgDescription.Values.Description = resources.GetString("hgDescription.Values.Description")
        Me.hgDescription.Values.Heading = resources.GetString("hgDescription.Values.Heading")
        Me.hgDescription.Values.Image = Nothing
        '
        'btnExpandAll
        '
        resources.ApplyResources(Me.btnExpandAll, "btnExpandAll")
        Me.btnExpandAll.UniqueName = "79624EBA0BB94528839F33F3D9890ACE"
        '
        'btnCollepseAll
        '
        resources.ApplyResources(Me.btnCollepseAll, "btnCollepseAll")
        Me.btnCollepseAll.UniqueName = "117BF677DC45469FB0AB5D5CDAA00E91"
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSaveClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'btnSaveClose
        '
        resources.ApplyResources(Me.btnSaveClose, "btnSaveClose")
        Me.btnSaveClose.Name = "btnSaveClose"
        Me.btnSaveClose.Values.Text = resources.GetString("btnSaveClose.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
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
        'ofdImage
        '
        Me.ofdImage.FileName = "ofdImage"
        '
        'flxProperties
        '
        Me.flxProperties.BackColorBkg = System.Drawing.Color.White
        Me.flxProperties.BackColorFixed = System.Drawing.Color.White
        Me.flxProperties.CheckedImage = CType(resources.GetObject("flxProperties.CheckedImage"), System.Drawing.Bitmap)
        resources.ApplyResources(Me.flxProperties, "flxProperties")
        Me.flxProperties.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.flxProperties.Name = "flxProperties"
        Me.flxProperties.UncheckedImage = CType(resources.GetObject("flxProperties.UncheckedImage"), System.Drawing.Bitmap)
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.flxProperties)
        resources.ApplyResources(Me.pnlMain, "pnlMain")
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.StateCommon.Color1 = System.Drawing.Color.White
        '
        'PropertyEditForm2
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.cboUnitName)
        Me.Controls.Add(Me.tsMenu)
        Me.Controls.Add(Me.kryptonPanel1)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PropertyEditForm2"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.tsMenu.ResumeLayout(False)
        Me.tsMenu.PerformLayout()
        CType(Me.kryptonPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.kryptonPanel1.ResumeLayout(False)
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.cboUnitName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents tsMenu As System.Windows.Forms.ToolStrip
    Friend WithEvents btnCategorized As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSort As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents kryptonPanel1 As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents hgDescription As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents flxProperties As FlexCell.Grid
    Friend WithEvents cboUnitName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents ofdImage As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnExpandAll As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents btnCollepseAll As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents pnlMain As ComponentFactory.Krypton.Toolkit.KryptonPanel
End Class
