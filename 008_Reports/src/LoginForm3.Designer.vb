<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoginForm3))
        Me.lblDeskUser = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblPassword = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtPassword = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnLogin = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.lblELTETIX = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblDeskUserName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.pnlControls = New System.Windows.Forms.Panel
        Me.pnlIcon = New System.Windows.Forms.Panel
        Me.tmrScreenSaver = New System.Windows.Forms.Timer(Me.components)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlControls.SuspendLayout()
        Me.pnlIcon.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDeskUser
        '
        resources.ApplyResources(Me.lblDeskUser, "lblDeskUser")
        Me.lblDeskUser.Name = "lblDeskUser"
        Me.lblDeskUser.Values.Text = resources.GetString("lblDeskUser.Values.Text")
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Values.Text = resources.GetString("lblPassword.Values.Text")
        '
        'txtPassword
        '
        Me.txtPassword.AlwaysActive = False
        Me.txtPassword.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'btnLogin
        '
        resources.ApplyResources(Me.btnLogin, "btnLogin")
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Values.Text = resources.GetString("btnLogin.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'picLogo
        '
        Me.picLogo.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.picLogo, "picLogo")
        Me.picLogo.Name = "picLogo"
        Me.picLogo.TabStop = False
        '
        'lblELTETIX
        '
        resources.ApplyResources(Me.lblELTETIX, "lblELTETIX")
        Me.lblELTETIX.BackColor = System.Drawing.Color.Transparent
        Me.lblELTETIX.ForeColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(217, Byte), Integer))
        Me.lblELTETIX.Name = "lblELTETIX"
        '
        'lblVersion
        '
        resources.ApplyResources(Me.lblVersion, "lblVersion")
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(217, Byte), Integer))
        Me.lblVersion.Name = "lblVersion"
        '
        'lblDeskUserName
        '
        resources.ApplyResources(Me.lblDeskUserName, "lblDeskUserName")
        Me.lblDeskUserName.Name = "lblDeskUserName"
        Me.lblDeskUserName.Values.Text = resources.GetString("lblDeskUserName.Values.Text")
        '
        'pnlControls
        '
        Me.pnlControls.BackColor = System.Drawing.Color.Transparent
        Me.pnlControls.Controls.Add(Me.lblDeskUser)
        Me.pnlControls.Controls.Add(Me.lblDeskUserName)
        Me.pnlControls.Controls.Add(Me.btnCancel)
        Me.pnlControls.Controls.Add(Me.btnLogin)
        Me.pnlControls.Controls.Add(Me.txtPassword)
        Me.pnlControls.Controls.Add(Me.lblPassword)
        resources.ApplyResources(Me.pnlControls, "pnlControls")
        Me.pnlControls.Name = "pnlControls"
        '
        'pnlIcon
        '
        Me.pnlIcon.BackColor = System.Drawing.Color.Transparent
        Me.pnlIcon.Controls.Add(Me.picLogo)
        Me.pnlIcon.Controls.Add(Me.lblELTETIX)
        Me.pnlIcon.Controls.Add(Me.lblVersion)
        resources.ApplyResources(Me.pnlIcon, "pnlIcon")
        Me.pnlIcon.Name = "pnlIcon"
        '
        'LoginForm3
        '
        Me.AcceptButton = Me.btnLogin
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.pnlIcon)
        Me.Controls.Add(Me.pnlControls)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmStartUp"
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlControls.ResumeLayout(False)
        Me.pnlControls.PerformLayout()
        Me.pnlIcon.ResumeLayout(False)
        Me.pnlIcon.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDeskUser As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblPassword As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtPassword As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnLogin As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblELTETIX As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblDeskUserName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents pnlIcon As System.Windows.Forms.Panel
    Friend WithEvents tmrScreenSaver As System.Windows.Forms.Timer
End Class
