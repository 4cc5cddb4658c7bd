<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal e As Boolean)
        Try
            If e AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(e)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoginForm2))
        Me.lblDeskUser = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtDeskUser = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblPassword = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtPassword = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnLogin = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblSlogan = New System.Windows.Forms.Label
        Me.CompanyLabel = New System.Windows.Forms.Label
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.lblELTETIX = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblPropertyName = New System.Windows.Forms.Label
        Me.lblLicenseTo = New System.Windows.Forms.Label
        Me.backWorker = New System.ComponentModel.BackgroundWorker
        Me.pbLoading = New ZALDETIA.Libraries.ProgressBar(Me.components)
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
        Me.lblDeskUser.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Blue
        Me.lblDeskUser.Values.Text = resources.GetString("lblDeskUser.Values.Text")
        '
        'txtDeskUser
        '
        Me.txtDeskUser.AlwaysActive = False
        Me.txtDeskUser.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDeskUser, "txtDeskUser")
        Me.txtDeskUser.Name = "txtDeskUser"
        Me.txtDeskUser.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Blue
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Blue
        Me.lblPassword.Values.Text = resources.GetString("lblPassword.Values.Text")
        '
        'txtPassword
        '
        Me.txtPassword.AlwaysActive = False
        Me.txtPassword.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Blue
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'btnLogin
        '
        resources.ApplyResources(Me.btnLogin, "btnLogin")
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Blue
        Me.btnLogin.Values.Text = resources.GetString("btnLogin.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Blue
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'lblSlogan
        '
        Me.lblSlogan.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblSlogan, "lblSlogan")
        Me.lblSlogan.ForeColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(217, Byte), Integer))
        Me.lblSlogan.Name = "lblSlogan"
        '
        'CompanyLabel
        '
        Me.CompanyLabel.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.CompanyLabel, "lblZALDETIA")
        Me.CompanyLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(217, Byte), Integer))
        Me.CompanyLabel.Name = "lblZALDETIA"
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
        'backWorker
        '
        Me.backWorker.WorkerSupportsCancellation = True
        '
        'pbLoading
        '
        Me.pbLoading.BackColor = System.Drawing.Color.Transparent
        Me.pbLoading.Color = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(217, Byte), Integer))
        Me.pbLoading.InnerCircleRadius = 19
        Me.pbLoading.isRunning = False
        resources.ApplyResources(Me.pbLoading, "pbLoading")
        Me.pbLoading.LoopDensity = 40
        Me.pbLoading.LoopLineThickness = 8
        Me.pbLoading.Name = "pbLoading"
        Me.pbLoading.OuterCircleRadius = 20
        Me.pbLoading.RotationSpeed = 100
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
        Me.cboLanguage.DisplayMember = "EnglishName"
        Me.cboLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLanguage.DropDownWidth = 134
        Me.cboLanguage.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboLanguage, "cboLanguage")
        Me.cboLanguage.Name = "cboLanguage"
        Me.cboLanguage.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Blue
        '
        'loginWindow
        '
        Me.AcceptButton = Me.btnLogin
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.CompanyLabel)
        Me.Controls.Add(Me.pbLoading)
        Me.Controls.Add(Me.cboLanguage)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtDeskUser)
        Me.Controls.Add(Me.lblLanguage)
        Me.Controls.Add(Me.lblLicenseTo)
        Me.Controls.Add(Me.lblPropertyName)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblELTETIX)
        Me.Controls.Add(Me.lblSlogan)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.lblDeskUser)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.btnLogin)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "loginWindow"
        Me.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Blue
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
    Friend WithEvents CompanyLabel As System.Windows.Forms.Label
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblELTETIX As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblPropertyName As System.Windows.Forms.Label
    Friend WithEvents lblLicenseTo As System.Windows.Forms.Label
    Friend WithEvents backWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents pbLoading As ZALDETIA.Libraries.ProgressBar
    Friend WithEvents lblLanguage As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboLanguage As ComponentFactory.Krypton.Toolkit.KryptonComboBox
End Class
