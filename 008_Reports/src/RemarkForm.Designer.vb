Imports ComponentFactory.Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RemarkForm
    Inherits KryptonForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RemarkForm))
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.txtRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader
        Me.hdrAttachment = New ComponentFactory.Krypton.Toolkit.KryptonHeader
        Me.btnAttachFile = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.gbAttachment = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.dgAttechFile = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbAttachment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbAttachment.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbAttachment.Panel.SuspendLayout()
        Me.gbAttachment.SuspendLayout()
        CType(Me.dgAttechFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.txtRemark)
        '
        'txtRemark
        '
        Me.txtRemark.AlwaysActive = False
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.HeaderCustom1
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'btnSave
        '
        Me.btnSave.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
        '
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, "hdrTitle")
        Me.hdrTitle.Name = "hdrTitle"
        Me.hdrTitle.Values.Description = resources.GetString("hdrTitle.Values.Description")
        Me.hdrTitle.Values.Heading = resources.GetString("hdrTitle.Values.Heading")
        Me.hdrTitle.Values.Image = CType(resources.GetObject("hdrTitle.Values.Image"), System.Drawing.Image)
        '
        'hdrAttachment
        '
        resources.ApplyResources(Me.hdrAttachment, "hdrAttachment")
        Me.hdrAttachment.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnAttachFile})
        Me.hdrAttachment.Name = "hdrAttachment"
        Me.hdrAttachment.Values.Description = resources.GetString("hdrAttachment.Values.Description")
        Me.hdrAttachment.Values.Heading = resources.GetString("hdrAttachment.Values.Heading")
        Me.hdrAttachment.Values.Image = CType(resources.GetObject("hdrAttachment.Values.Image"), System.Drawing.Image)
        '
        'btnAttachFile
        '
        resources.ApplyResources(Me.btnAttachFile, "btnAttachFile")
        Me.btnAttachFile.UniqueName = "btnAttachFile"
        '
        'gbAttachment
        '
        resources.ApplyResources(Me.gbAttachment, "gbAttachment")
        Me.gbAttachment.Name = "gbAttachment"
        '
        'gbAttachment.Panel
        '
        Me.gbAttachment.Panel.Controls.Add(Me.dgAttechFile)
        '
        'dgAttechFile
        '
        Me.dgAttechFile.AllowUserToAddRows = False
        resources.ApplyResources(Me.dgAttechFile, "dgAttechFile")
        Me.dgAttechFile.MultiSelect = False
        Me.dgAttechFile.Name = "dgAttechFile"
        Me.dgAttechFile.ReadOnly = True
        Me.dgAttechFile.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgAttechFile.StateCommon.BackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        '
        'RemarkForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbAttachment)
        Me.Controls.Add(Me.hdrAttachment)
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.hdrTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RemarkForm"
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
        CType(Me.gbAttachment.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbAttachment.Panel.ResumeLayout(False)
        CType(Me.gbAttachment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbAttachment.ResumeLayout(False)
        CType(Me.dgAttechFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents txtRemark As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hdrAttachment As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents btnAttachFile As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents gbAttachment As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents dgAttechFile As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
End Class
