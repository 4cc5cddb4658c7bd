<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GuestCategoryForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GuestCategoryForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgGuestCategory = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.txtDescription = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtAlias = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.chkActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.lblDescription = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblAlias = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.hgGuestCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGuestCategory.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGuestCategory.Panel.SuspendLayout()
        Me.hgGuestCategory.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, Resources2.StringTable.GetString2(161296))
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = Resources2.StringTable.GetString2(161300)
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnSaveClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, Resources2.StringTable.GetString2(161304))
        Me.btnSave.Name = Resources2.StringTable.GetString2(161308)
        Me.btnSave.Values.Text = resources.GetString(Resources2.StringTable.GetString2(161312))
        '
        'btnSaveClose
        '
        resources.ApplyResources(Me.btnSaveClose, Resources2.StringTable.GetString2(161316))
        Me.btnSaveClose.Name = Resources2.StringTable.GetString2(161320)
        Me.btnSaveClose.Values.Text = resources.GetString(Resources2.StringTable.GetString2(161324))
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, Resources2.StringTable.GetString2(161328))
        Me.btnCancel.Name = Resources2.StringTable.GetString2(161332)
        Me.btnCancel.Values.Text = resources.GetString(Resources2.StringTable.GetString2(161336))
        '
        'hgGuestCategory
        '
        resources.ApplyResources(Me.hgGuestCategory, Resources2.StringTable.GetString2(161340))
        Me.hgGuestCategory.HeaderVisibleSecondary = False
        Me.hgGuestCategory.Name = Resources2.StringTable.GetString2(161344)
        '
        'hgGuestCategory.Panel
        '
        Me.hgGuestCategory.Panel.Controls.Add(Me.txtDescription)
        Me.hgGuestCategory.Panel.Controls.Add(Me.txtName)
        Me.hgGuestCategory.Panel.Controls.Add(Me.txtAlias)
        Me.hgGuestCategory.Panel.Controls.Add(Me.chkActive)
        Me.hgGuestCategory.Panel.Controls.Add(Me.lblDescription)
        Me.hgGuestCategory.Panel.Controls.Add(Me.lblName)
        Me.hgGuestCategory.Panel.Controls.Add(Me.lblAlias)
        Me.hgGuestCategory.ValuesPrimary.Heading = resources.GetString(Resources2.StringTable.GetString2(161348))
        Me.hgGuestCategory.ValuesPrimary.Image = Nothing
        '
        'txtDescription
        '
        Me.txtDescription.AlwaysActive = False
        Me.txtDescription.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDescription, Resources2.StringTable.GetString2(161352))
        Me.txtDescription.Name = Resources2.StringTable.GetString2(161356)
        '
        'txtName
        '
        Me.txtName.AlwaysActive = False
        Me.txtName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtName, Resources2.StringTable.GetString2(161360))
        Me.txtName.Name = Resources2.StringTable.GetString2(161364)
        '
        'txtAlias
        '
        Me.txtAlias.AlwaysActive = False
        Me.txtAlias.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAlias, Resources2.StringTable.GetString2(161368))
        Me.txtAlias.Name = Resources2.StringTable.GetString2(161372)
        '
        'chkActive
        '
        resources.ApplyResources(Me.chkActive, Resources2.StringTable.GetString2(161376))
        Me.chkActive.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkActive.Name = Resources2.StringTable.GetString2(161380)
        Me.chkActive.Values.Text = resources.GetString(Resources2.StringTable.GetString2(161384))
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, Resources2.StringTable.GetString2(161388))
        Me.lblDescription.Name = Resources2.StringTable.GetString2(161392)
        Me.lblDescription.Values.Text = resources.GetString(Resources2.StringTable.GetString2(161396))
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, Resources2.StringTable.GetString2(161400))
        Me.lblName.Name = Resources2.StringTable.GetString2(161404)
        Me.lblName.Values.Text = resources.GetString(Resources2.StringTable.GetString2(161408))
        '
        'lblAlias
        '
        resources.ApplyResources(Me.lblAlias, Resources2.StringTable.GetString2(161412))
        Me.lblAlias.Name = Resources2.StringTable.GetString2(161416)
        Me.lblAlias.Values.Text = resources.GetString(Resources2.StringTable.GetString2(161420))
        '
        'GuestCategoryForm
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, Resources2.StringTable.GetString2(161424))
        Me.Controls.Add(Me.hgGuestCategory)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = Resources2.StringTable.GetString2(161428)
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.hgGuestCategory.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestCategory.Panel.ResumeLayout(False)
        Me.hgGuestCategory.Panel.PerformLayout()
        CType(Me.hgGuestCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestCategory.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgGuestCategory As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents chkActive As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblDescription As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtDescription As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtAlias As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblAlias As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
