<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmailEditDialog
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

  'This call is required by the Windows Form Designer.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmailEditDialog))
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.lblEmail = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.txtEmail = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
    Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
    Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
    Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
    Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
    Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
    Me.chkIsEmail = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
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
    'lblEmail
    '
    resources.ApplyResources(Me.lblEmail, "lblEmail")
    Me.lblEmail.Name = "lblEmail"
    Me.lblEmail.Values.Text = resources.GetString("lblEmail.Values.Text")
    '
    'txtEmail
    '
    Me.txtEmail.AlwaysActive = False
    Me.txtEmail.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.txtEmail, "txtEmail")
    Me.txtEmail.Name = "txtEmail"
    '
    'gbButtons
    '
    resources.ApplyResources(Me.gbButtons, "gbButtons")
    Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.HeaderCustom2
    Me.gbButtons.Name = "gbButtons"
    '
    'gbButtons.Panel
    '
    Me.gbButtons.Panel.Controls.Add(Me.btnSave)
    Me.gbButtons.Panel.Controls.Add(Me.btnSaveClose)
    Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
    '
    'btnSave
    '
    resources.ApplyResources(Me.btnSave, "btnSave")
    Me.btnSave.Name = "btnSave"
    Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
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
    'gbMain
    '
    resources.ApplyResources(Me.gbMain, "gbMain")
    Me.gbMain.Name = "gbMain"
    '
    'gbMain.Panel
    '
    Me.gbMain.Panel.Controls.Add(Me.chkIsEmail)
    Me.gbMain.Panel.Controls.Add(Me.txtEmail)
    Me.gbMain.Panel.Controls.Add(Me.lblEmail)
    '
    'chkIsEmail
    '
    resources.ApplyResources(Me.chkIsEmail, "chkIsEmail")
    Me.chkIsEmail.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
    Me.chkIsEmail.Name = "chkIsEmail"
    Me.chkIsEmail.Values.Text = resources.GetString("chkIsEmail.Values.Text")
    '
    'hdrTitle
    '
    resources.ApplyResources(Me.hdrTitle, "hdrTitle")
    Me.hdrTitle.Name = "hdrTitle"
    Me.hdrTitle.Values.Description = resources.GetString("hdrTitle.Values.Description")
    Me.hdrTitle.Values.Heading = resources.GetString("hdrTitle.Values.Heading")
    Me.hdrTitle.Values.Image = Nothing
    '
    'EmailEditDialog
    '
    Me.AcceptButton = Me.btnSave
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.CancelButton = Me.btnCancel
    resources.ApplyResources(Me, "$this")
    Me.Controls.Add(Me.gbButtons)
    Me.Controls.Add(Me.gbMain)
    Me.Controls.Add(Me.hdrTitle)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "ContactInfo"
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
    Me.PerformLayout()

  End Sub
  Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
  Friend WithEvents lblEmail As ComponentFactory.Krypton.Toolkit.KryptonLabel
  Friend WithEvents txtEmail As ComponentFactory.Krypton.Toolkit.KryptonTextBox
  Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
  Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
  Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
  Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
  Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
  Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
  Friend WithEvents chkIsEmail As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
End Class
