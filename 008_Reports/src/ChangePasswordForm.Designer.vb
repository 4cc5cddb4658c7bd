<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChangePasswordForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnOk As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgAdminPassword As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents txtVerifyPassword As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtNewPassword As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtUserName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblNewPsw As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAdmin As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblVerifyPsw As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtOldPassword As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblOldPassword As ComponentFactory.Krypton.Toolkit.KryptonLabel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChangePasswordForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnOk = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.hgAdminPassword = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.lblOldPassword = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtOldPassword = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtVerifyPassword = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtNewPassword = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtUserName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblNewPsw = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblAdmin = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblVerifyPsw = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.hgAdminPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgAdminPassword.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgAdminPassword.Panel.SuspendLayout()
        Me.hgAdminPassword.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        Me.gbButtons.Panel.Controls.Add(Me.btnOk)
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Values.Text = resources.GetString("btnOk.Values.Text")
        '
        'hgAdminPassword
        '
        resources.ApplyResources(Me.hgAdminPassword, "hgAdminPassword")
        Me.hgAdminPassword.HeaderVisibleSecondary = False
        Me.hgAdminPassword.Name = "hgAdminPassword"
        '
        'hgAdminPassword.Panel
        '
        Me.hgAdminPassword.Panel.Controls.Add(Me.lblOldPassword)
        Me.hgAdminPassword.Panel.Controls.Add(Me.txtOldPassword)
        Me.hgAdminPassword.Panel.Controls.Add(Me.txtVerifyPassword)
        Me.hgAdminPassword.Panel.Controls.Add(Me.txtNewPassword)
        Me.hgAdminPassword.Panel.Controls.Add(Me.txtUserName)
        Me.hgAdminPassword.Panel.Controls.Add(Me.lblNewPsw)
        Me.hgAdminPassword.Panel.Controls.Add(Me.lblAdmin)
        Me.hgAdminPassword.Panel.Controls.Add(Me.lblVerifyPsw)
        Me.hgAdminPassword.ValuesPrimary.Heading = resources.GetString("hgAdminPassword.ValuesPrimary.Heading")
        Me.hgAdminPassword.ValuesPrimary.Image = Nothing
        '
        'lblOldPassword
        '
        resources.ApplyResources(Me.lblOldPassword, "lblOldPassword")
        Me.lblOldPassword.Name = "lblOldPassword"
        Me.lblOldPassword.Values.Text = resources.GetString("lblOldPassword.Values.Text")
        '
        'txtOldPassword
        '
        Me.txtOldPassword.AlwaysActive = False
        Me.txtOldPassword.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtOldPassword, "txtOldPassword")
        Me.txtOldPassword.Name = "txtOldPassword"
        Me.txtOldPassword.UseSystemPasswordChar = True
        '
        'txtVerifyPassword
        '
        Me.txtVerifyPassword.AlwaysActive = False
        Me.txtVerifyPassword.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtVerifyPassword, "txtVerifyPassword")
        Me.txtVerifyPassword.Name = "txtVerifyPassword"
        Me.txtVerifyPassword.UseSystemPasswordChar = True
        '
        'txtNewPassword
        '
        Me.txtNewPassword.AlwaysActive = False
        Me.txtNewPassword.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtNewPassword, "txtNewPassword")
        Me.txtNewPassword.Name = "txtNewPassword"
        Me.txtNewPassword.UseSystemPasswordChar = True
        '
        'txtUserName
        '
        Me.txtUserName.AlwaysActive = False
        Me.txtUserName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtUserName, "txtUserName")
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.ReadOnly = True
        Me.txtUserName.TabStop = False
        '
        'lblNewPsw
        '
        resources.ApplyResources(Me.lblNewPsw, "lblNewPsw")
        Me.lblNewPsw.Name = "lblNewPsw"
        Me.lblNewPsw.Values.Text = resources.GetString("lblNewPsw.Values.Text")
        '
        'lblAdmin
        '
        resources.ApplyResources(Me.lblAdmin, "lblAdmin")
        Me.lblAdmin.Name = "lblAdmin"
        Me.lblAdmin.Values.Text = resources.GetString("lblAdmin.Values.Text")
        '
        'lblVerifyPsw
        '
        resources.ApplyResources(Me.lblVerifyPsw, "lblVerifyPsw")
        Me.lblVerifyPsw.Name = "lblVerifyPsw"
        Me.lblVerifyPsw.Values.Text = resources.GetString("lblVerifyPsw.Values.Text")
        '
        'ChangePasswordForm
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.hgAdminPassword)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChangePasswordForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.hgAdminPassword.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgAdminPassword.Panel.ResumeLayout(False)
        Me.hgAdminPassword.Panel.PerformLayout()
        CType(Me.hgAdminPassword, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgAdminPassword.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
