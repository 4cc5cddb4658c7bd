Imports ComponentFactory.Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class EntryEditForm6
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EntryEditForm6))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.lblDescription = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtDescription = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblAlias = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.txtAlias = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkActive
        '
        resources.ApplyResources(Me.chkActive, Global.App.Localization.ProcessMemoryHelper.ResolveName(53804))
        Me.chkActive.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkActive.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(53808)
        Me.chkActive.Values.Text = resources.GetString(Global.App.Localization.ProcessMemoryHelper.ResolveName(53812))
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, Global.App.Localization.ProcessMemoryHelper.ResolveName(53816))
        Me.lblDescription.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(53820)
        Me.lblDescription.Values.Text = resources.GetString(Global.App.Localization.ProcessMemoryHelper.ResolveName(53824))
        '
        'txtDescription
        '
        Me.txtDescription.AlwaysActive = False
        Me.txtDescription.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDescription, Global.App.Localization.ProcessMemoryHelper.ResolveName(53828))
        Me.txtDescription.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(53832)
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, Global.App.Localization.ProcessMemoryHelper.ResolveName(53836))
        Me.lblName.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(53840)
        Me.lblName.Values.Text = resources.GetString(Global.App.Localization.ProcessMemoryHelper.ResolveName(53844))
        '
        'txtName
        '
        Me.txtName.AlwaysActive = False
        Me.txtName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtName, Global.App.Localization.ProcessMemoryHelper.ResolveName(53848))
        Me.txtName.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(53852)
        '
        'lblAlias
        '
        resources.ApplyResources(Me.lblAlias, Global.App.Localization.ProcessMemoryHelper.ResolveName(53856))
        Me.lblAlias.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(53860)
        Me.lblAlias.Values.Text = resources.GetString(Global.App.Localization.ProcessMemoryHelper.ResolveName(53864))
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, Global.App.Localization.ProcessMemoryHelper.ResolveName(53868))
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.ContextMenuHeading
        Me.gbButtons.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(53872)
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnSaveClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, Global.App.Localization.ProcessMemoryHelper.ResolveName(53876))
        Me.btnSave.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(53880)
        Me.btnSave.Values.Text = resources.GetString(Global.App.Localization.ProcessMemoryHelper.ResolveName(53884))
        '
        'btnSaveClose
        '
        resources.ApplyResources(Me.btnSaveClose, Global.App.Localization.ProcessMemoryHelper.ResolveName(53888))
        Me.btnSaveClose.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(53892)
        Me.btnSaveClose.Values.Text = resources.GetString(Global.App.Localization.ProcessMemoryHelper.ResolveName(53896))
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, Global.App.Localization.ProcessMemoryHelper.ResolveName(53900))
        Me.btnCancel.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(53904)
        Me.btnCancel.Values.Text = resources.GetString(Global.App.Localization.ProcessMemoryHelper.ResolveName(53908))
        '
        'txtAlias
        '
        Me.txtAlias.AlwaysActive = False
        Me.txtAlias.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAlias, Global.App.Localization.ProcessMemoryHelper.ResolveName(53912))
        Me.txtAlias.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(53916)
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, Global.App.Localization.ProcessMemoryHelper.ResolveName(53920))
        Me.gbMain.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(53924)
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.txtDescription)
        Me.gbMain.Panel.Controls.Add(Me.txtName)
        Me.gbMain.Panel.Controls.Add(Me.txtAlias)
        Me.gbMain.Panel.Controls.Add(Me.chkActive)
        Me.gbMain.Panel.Controls.Add(Me.lblDescription)
        Me.gbMain.Panel.Controls.Add(Me.lblName)
        Me.gbMain.Panel.Controls.Add(Me.lblAlias)
        '
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, Global.App.Localization.ProcessMemoryHelper.ResolveName(53928))
        Me.hdrTitle.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(53932)
        Me.hdrTitle.Values.Heading = resources.GetString(Global.App.Localization.ProcessMemoryHelper.ResolveName(53936))
        Me.hdrTitle.Values.Image = Nothing
        '
        'EntryEditForm6
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, Global.App.Localization.ProcessMemoryHelper.ResolveName(53940))
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.hdrTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(53944)
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        Me.gbMain.Panel.PerformLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkActive As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblDescription As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtDescription As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblAlias As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents txtAlias As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
End Class
