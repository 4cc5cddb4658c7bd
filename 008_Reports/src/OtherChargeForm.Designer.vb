<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OtherChargeForm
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
        Me.hgMohelRabbi = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.txtOtherChargeRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkOtherCharge = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.lblName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblAlias = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboOtherCharge = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.chkActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtAlias = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        CType(Me.hgMohelRabbi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMohelRabbi.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMohelRabbi.Panel.SuspendLayout()
        Me.hgMohelRabbi.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.cboOtherCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'hgMohelRabbi
        '
        Me.hgMohelRabbi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.hgMohelRabbi.HeaderVisibleSecondary = False
        Me.hgMohelRabbi.Location = New System.Drawing.Point(0, 0)
        Me.hgMohelRabbi.Name = "hgMohelRabbi"
        '
        'hgMohelRabbi.Panel
        '
        Me.hgMohelRabbi.Panel.Controls.Add(Me.gbMain)
        Me.hgMohelRabbi.Panel.Controls.Add(Me.gbButtons)
        Me.hgMohelRabbi.Size = New System.Drawing.Size(318, 212)
        Me.hgMohelRabbi.TabIndex = 0
        Me.hgMohelRabbi.ValuesPrimary.Heading = ""
        Me.hgMohelRabbi.ValuesPrimary.Image = Nothing
        '
        'gbMain
        '
        Me.gbMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbMain.Location = New System.Drawing.Point(0, 0)
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.txtOtherChargeRate)
        Me.gbMain.Panel.Controls.Add(Me.chkOtherCharge)
        Me.gbMain.Panel.Controls.Add(Me.lblName)
        Me.gbMain.Panel.Controls.Add(Me.lblAlias)
        Me.gbMain.Panel.Controls.Add(Me.cboOtherCharge)
        Me.gbMain.Panel.Controls.Add(Me.chkActive)
        Me.gbMain.Panel.Controls.Add(Me.txtName)
        Me.gbMain.Panel.Controls.Add(Me.txtAlias)
        Me.gbMain.Size = New System.Drawing.Size(316, 127)
        Me.gbMain.TabIndex = 0
        '
        'txtOtherChargeRate
        '
        Me.txtOtherChargeRate.AlwaysActive = False
        Me.txtOtherChargeRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtOtherChargeRate.Location = New System.Drawing.Point(259, 94)
        Me.txtOtherChargeRate.Name = "txtOtherChargeRate"
        Me.txtOtherChargeRate.Size = New System.Drawing.Size(46, 20)
        Me.txtOtherChargeRate.TabIndex = 7
        '
        'chkOtherCharge
        '
        Me.chkOtherCharge.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkOtherCharge.Location = New System.Drawing.Point(10, 93)
        Me.chkOtherCharge.Name = "chkOtherCharge"
        Me.chkOtherCharge.Size = New System.Drawing.Size(62, 20)
        Me.chkOtherCharge.TabIndex = 5
        Me.chkOtherCharge.Text = "Charge"
        Me.chkOtherCharge.Values.Text = "Charge"
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(7, 41)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(43, 20)
        Me.lblName.TabIndex = 2
        Me.lblName.Values.Text = "Name:"
        '
        'lblAlias
        '
        Me.lblAlias.Location = New System.Drawing.Point(7, 15)
        Me.lblAlias.Name = "lblAlias"
        Me.lblAlias.Size = New System.Drawing.Size(76, 20)
        Me.lblAlias.TabIndex = 0
        Me.lblAlias.Values.Text = "Alias Name:"
        '
        'cboOtherCharge
        '
        Me.cboOtherCharge.AlwaysActive = False
        Me.cboOtherCharge.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOtherCharge.DropDownWidth = 200
        Me.cboOtherCharge.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboOtherCharge.Location = New System.Drawing.Point(105, 93)
        Me.cboOtherCharge.Name = "cboOtherCharge"
        Me.cboOtherCharge.Size = New System.Drawing.Size(148, 21)
        Me.cboOtherCharge.TabIndex = 6
        '
        'chkActive
        '
        Me.chkActive.AutoSize = False
        Me.chkActive.CheckPosition = ComponentFactory.Krypton.Toolkit.VisualOrientation.Right
        Me.chkActive.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkActive.Location = New System.Drawing.Point(7, 67)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(111, 20)
        Me.chkActive.TabIndex = 4
        Me.chkActive.Text = "Active"
        Me.chkActive.Values.Text = "Active"
        '
        'txtName
        '
        Me.txtName.AlwaysActive = False
        Me.txtName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtName.Location = New System.Drawing.Point(105, 41)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(200, 20)
        Me.txtName.TabIndex = 3
        '
        'txtAlias
        '
        Me.txtAlias.AlwaysActive = False
        Me.txtAlias.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtAlias.Location = New System.Drawing.Point(105, 15)
        Me.txtAlias.Name = "txtAlias"
        Me.txtAlias.Size = New System.Drawing.Size(60, 20)
        Me.txtAlias.TabIndex = 1
        '
        'gbButtons
        '
        Me.gbButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Location = New System.Drawing.Point(0, 127)
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnSaveClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        Me.gbButtons.Size = New System.Drawing.Size(316, 53)
        Me.gbButtons.TabIndex = 1
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(47, 13)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(82, 28)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Values.Text = "Save"
        '
        'btnSaveClose
        '
        Me.btnSaveClose.Location = New System.Drawing.Point(135, 13)
        Me.btnSaveClose.Name = "btnSaveClose"
        Me.btnSaveClose.Size = New System.Drawing.Size(82, 28)
        Me.btnSaveClose.TabIndex = 1
        Me.btnSaveClose.Values.Text = "Save && Close"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(223, 13)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 28)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Values.Text = "Cancel"
        '
        'frmOtherCharge
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(318, 212)
        Me.Controls.Add(Me.hgMohelRabbi)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOtherCharge"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Other Charge"
        CType(Me.hgMohelRabbi.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMohelRabbi.Panel.ResumeLayout(False)
        CType(Me.hgMohelRabbi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMohelRabbi.ResumeLayout(False)
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        Me.gbMain.Panel.PerformLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.cboOtherCharge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents hgMohelRabbi As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents txtName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtAlias As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkActive As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents cboOtherCharge As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblAlias As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents chkOtherCharge As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents txtOtherChargeRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
End Class
