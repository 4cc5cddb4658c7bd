<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoginForm))
        Me.lblDeskUser = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtDeskUser = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblPassword = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtPassword = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnLogin = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblSlogan = New System.Windows.Forms.Label
        Me.ZaldetiaLabel = New System.Windows.Forms.Label
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.lblELTETIX = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblPropertyName = New System.Windows.Forms.Label
        Me.lblLicenseTo = New System.Windows.Forms.Label
        Me.lblConfiguration = New System.Windows.Forms.Label
        Me.KryptonManager = New ComponentFactory.Krypton.Toolkit.KryptonManager(Me.components)
        Me.lblLanguage = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboLanguage = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboLanguage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDeskUser
        '
        resources.ApplyResources(Me.lblDeskUser, "lblDeskUser")
        Me.lblDeskUser.Name = "lblDeskUser"
        Me.lblDeskUser.Values.Text = resources.GetString("lblDeskUser.Values.Text")
        '
        'txtDeskUser
        '
        Me.txtDeskUser.AlwaysActive = False
        Me.txtDeskUser.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDeskUser, "txtDeskUser")
        Me.txtDeskUser.Name = "txtDeskUser"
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
        'lblSlogan
        '
        Me.lblSlogan.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblSlogan, "lblSlogan")
        Me.lblSlogan.ForeColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(217, Byte), Integer))
        Me.lblSlogan.Name = "lblSlogan"
        '
        'ZaldetiaLabel
        '
        Me.ZaldetiaLabel.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ZaldetiaLabel, "lblZALDETIA")
        Me.ZaldetiaLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(217, Byte), Integer))
        Me.ZaldetiaLabel.Name = "lblZALDETIA"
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
        Me.lblELTETIX.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblELTETIX, "lblELTETIX")
        Me.lblELTETIX.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(13, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.lblELTETIX.Name = "lblELTETIX"
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(217, Byte), Integer))
        resources.ApplyResources(Me.lblVersion, "lblVersion")
        Me.lblVersion.Name = "lblVersion"
        '
        'lblPropertyName
        '
        resources.ApplyResources(Me.lblPropertyName, "lblPropertyName")
        Me.lblPropertyName.BackColor = System.Drawing.Color.Transparent
        Me.lblPropertyName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(217, Byte), Integer))
        Me.lblPropertyName.Name = "lblPropertyName"
        '
        'lblLicenseTo
        '
        resources.ApplyResources(Me.lblLicenseTo, "lblLicenseTo")
        Me.lblLicenseTo.BackColor = System.Drawing.Color.Transparent
        Me.lblLicenseTo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(217, Byte), Integer))
        Me.lblLicenseTo.Name = "lblLicenseTo"
        '
        'lblConfiguration
        '
        Me.lblConfiguration.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblConfiguration, "lblConfiguration")
        Me.lblConfiguration.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(13, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.lblConfiguration.Name = "lblConfiguration"
        '
        'lblLanguage
        '
        resources.ApplyResources(Me.lblLanguage, "lblLanguage")
        Me.lblLanguage.Name = "lblLanguage"
        Me.lblLanguage.Values.Text = resources.GetString("lblLanguage.Values.Text")
        '
        'cboLanguage
        '
        Me.cboLanguage.AlwaysActive = False
        Me.cboLanguage.DisplayMember = "Values.Text"
        Me.cboLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLanguage.DropDownWidth = 134
        Me.cboLanguage.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboLanguage, "cboLanguage")
        Me.cboLanguage.Name = "cboLanguage"
        '
        'LoginForm
        '
        Me.AcceptButton = Me.btnLogin
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.cboLanguage)
        Me.Controls.Add(Me.txtDeskUser)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.lblLanguage)
        Me.Controls.Add(Me.lblConfiguration)
        Me.Controls.Add(Me.lblLicenseTo)
        Me.Controls.Add(Me.lblPropertyName)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblELTETIX)
        Me.Controls.Add(Me.lblSlogan)
        Me.Controls.Add(Me.ZaldetiaLabel)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.btnLogin)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblDeskUser)
        Me.Controls.Add(Me.lblPassword)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "LoginForm"
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboLanguage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDeskUser As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtDeskUser As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblPassword As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtPassword As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnLogin As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblSlogan As System.Windows.Forms.Label
    Friend WithEvents ZaldetiaLabel As System.Windows.Forms.Label
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblELTETIX As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblPropertyName As System.Windows.Forms.Label
    Friend WithEvents lblLicenseTo As System.Windows.Forms.Label
    Friend WithEvents lblConfiguration As System.Windows.Forms.Label
    Friend WithEvents KryptonManager As ComponentFactory.Krypton.Toolkit.KryptonManager
    Friend WithEvents lblLanguage As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboLanguage As ComponentFactory.Krypton.Toolkit.KryptonComboBox
End Class
