#Region "Form Class (Overrides Dispose)"
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class AdminPasswordForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region "Designer Stuff (InitializeComponent)"
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
<System.Diagnostics.DebuggerStepThrough()> _
Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdminPasswordForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnOk = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.hgAdminPassword = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.lblLanguage = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboLanguage = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtVerifyPassword = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtNewPassword = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtAdminName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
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
        CType(Me.cboLanguage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GroupBackLowProfile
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
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Text")
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Values.Text = resources.GetString("btnOk.Text")
        '
        'hgAdminPassword
        '
        resources.ApplyResources(Me.hgAdminPassword, "hgAdminPassword")
        Me.hgAdminPassword.HeaderVisibleSecondary = False
        Me.hgAdminPassword.Name = "hgAdminPassword"
        '
        'hgAdminPassword.Panel
        '
        Me.hgAdminPassword.Panel.Controls.Add(Me.lblLanguage)
        Me.hgAdminPassword.Panel.Controls.Add(Me.cboLanguage)
        Me.hgAdminPassword.Panel.Controls.Add(Me.txtVerifyPassword)
        Me.hgAdminPassword.Panel.Controls.Add(Me.txtNewPassword)
        Me.hgAdminPassword.Panel.Controls.Add(Me.txtAdminName)
        Me.hgAdminPassword.Panel.Controls.Add(Me.lblNewPsw)
        Me.hgAdminPassword.Panel.Controls.Add(Me.lblAdmin)
        Me.hgAdminPassword.Panel.Controls.Add(Me.lblVerifyPsw)
        Me.hgAdminPassword.ValuesPrimary.Heading = resources.GetString("hgAdminPassword.ValuesPrimary.Heading")
        CType(Me.hgAdminPassword.ValuesPrimary, ComponentFactory.Krypton.Toolkit.HeaderValuesBase).Image = Nothing
        '
        'lblLanguage
        '
        resources.ApplyResources(Me.lblLanguage, "lblLanguage")
        Me.lblLanguage.Name = "lblLanguage"
        Me.lblLanguage.Values.Text = resources.GetString("lblLanguage.Text")
        '
        'cboLanguage
        '
        Me.cboLanguage.AlwaysActive = False
        Me.cboLanguage.DisplayMember = "TwoLetterISOLanguageName"
        Me.cboLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLanguage.DropDownWidth = 134
        Me.cboLanguage.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboLanguage, "cboLanguage")
        Me.cboLanguage.Name = "cboLanguage"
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
        'txtAdminName
        '
        Me.txtAdminName.AlwaysActive = False
        Me.txtAdminName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAdminName, "txtAdminName")
        Me.txtAdminName.Name = "txtAdminName"
        Me.txtAdminName.ReadOnly = True
        Me.txtAdminName.TabStop = False
        '
        'lblNewPsw
        '
        resources.ApplyResources(Me.lblNewPsw, "lblNewPsw")
        Me.lblNewPsw.Name = "lblNewPsw"
        Me.lblNewPsw.Values.Text = resources.GetString("lblNewPsw.Text")
        '
        'lblAdmin
        '
        resources.ApplyResources(Me.lblAdmin, "lblAdmin")
        Me.lblAdmin.Name = "lblAdmin"
        Me.lblAdmin.Values.Text = resources.GetString("lblAdmin.Text")
        '
        'lblVerifyPsw
        '
        resources.ApplyResources(Me.lblVerifyPsw, "lblVerifyPsw")
        Me.lblVerifyPsw.Name = "lblVerifyPsw"
        Me.lblVerifyPsw.Values.Text = resources.GetString("lblVerifyPsw.Text")
        '
        'AdminPasswordForm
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
        Me.Name = "ChangePassword"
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
        CType(Me.cboLanguage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnOk As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgAdminPassword As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents txtVerifyPassword As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtNewPassword As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtAdminName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblNewPsw As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAdmin As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblVerifyPsw As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblLanguage As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboLanguage As ComponentFactory.Krypton.Toolkit.KryptonComboBox
#End Region
End Class
