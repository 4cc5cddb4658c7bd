Imports App.Localization

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewsPaperEditForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewsPaperEditForm))
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.txtNewsPaperName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.chkActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.lblRemark = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtDescription = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, ProcessMemoryHelper.ResolveName(50764))
        Me.gbMain.Name = ProcessMemoryHelper.ResolveName(50768)
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.txtNewsPaperName)
        Me.gbMain.Panel.Controls.Add(Me.KryptonLabel1)
        Me.gbMain.Panel.Controls.Add(Me.chkActive)
        Me.gbMain.Panel.Controls.Add(Me.lblRemark)
        Me.gbMain.Panel.Controls.Add(Me.txtDescription)
        '
        'txtNewsPaperName
        '
        Me.txtNewsPaperName.AlwaysActive = False
        Me.txtNewsPaperName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtNewsPaperName, ProcessMemoryHelper.ResolveName(50772))
        Me.txtNewsPaperName.Name = ProcessMemoryHelper.ResolveName(50776)
        '
        'KryptonLabel1
        '
        resources.ApplyResources(Me.KryptonLabel1, ProcessMemoryHelper.ResolveName(50780))
        Me.KryptonLabel1.Name = ProcessMemoryHelper.ResolveName(50784)
        Me.KryptonLabel1.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(50788))
        '
        'chkActive
        '
        resources.ApplyResources(Me.chkActive, ProcessMemoryHelper.ResolveName(50792))
        Me.chkActive.Name = ProcessMemoryHelper.ResolveName(50796)
        Me.chkActive.CheckPosition = ComponentFactory.Krypton.Toolkit.VisualOrientation.Right
        Me.chkActive.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(50800))
        '
        'lblRemark
        '
        resources.ApplyResources(Me.lblRemark, ProcessMemoryHelper.ResolveName(50804))
        Me.lblRemark.Name = ProcessMemoryHelper.ResolveName(50808)
        Me.lblRemark.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(50812))
        '
        'txtDescription
        '
        Me.txtDescription.AlwaysActive = False
        Me.txtDescription.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDescription, ProcessMemoryHelper.ResolveName(50816))
        Me.txtDescription.Name = ProcessMemoryHelper.ResolveName(50820)
        '
        'btnSaveClose
        '
        resources.ApplyResources(Me.btnSaveClose, ProcessMemoryHelper.ResolveName(50824))
        Me.btnSaveClose.Name = ProcessMemoryHelper.ResolveName(50828)
        Me.btnSaveClose.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(50832))
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, ProcessMemoryHelper.ResolveName(50836))
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = ProcessMemoryHelper.ResolveName(50840)
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnSaveClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, ProcessMemoryHelper.ResolveName(50844))
        Me.btnSave.Name = ProcessMemoryHelper.ResolveName(50848)
        Me.btnSave.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(50852))
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, ProcessMemoryHelper.ResolveName(50856))
        Me.btnCancel.Name = ProcessMemoryHelper.ResolveName(50860)
        Me.btnCancel.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(50864))
        '
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, ProcessMemoryHelper.ResolveName(50868))
        Me.hdrTitle.Name = ProcessMemoryHelper.ResolveName(50872)
        Me.hdrTitle.Values.Description = resources.GetString(ProcessMemoryHelper.ResolveName(50876))
        Me.hdrTitle.Values.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(50880))
        Me.hdrTitle.Values.Image = Nothing

        '
        'NewsPaperEditForm
        '
        Me.AcceptButton = Me.btnSave
        resources.ApplyResources(Me, ProcessMemoryHelper.ResolveName(50884))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.hdrTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = ProcessMemoryHelper.ResolveName(50888)
        Me.ShowInTaskbar = False
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        Me.gbMain.Panel.PerformLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents chkActive As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblRemark As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtDescription As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents KryptonLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtNewsPaperName As ComponentFactory.Krypton.Toolkit.KryptonTextBox

End Class
