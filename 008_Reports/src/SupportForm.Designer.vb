Imports ZALDETIA.Libraries.Utility
Imports ZALDETIA.Libraries.Folders
Imports ZALDETIA.Libraries
Partial Public Class SupportForm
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SupportForm))
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.lblUpdate = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.lnkAutoBackupUpload = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.KryptonBorderEdge1 = New ComponentFactory.Krypton.Toolkit.KryptonBorderEdge()
        Me.picPictureBox1 = New System.Windows.Forms.PictureBox
        Me.line2 = New ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
        Me.lblChatTitle = New System.Windows.Forms.Label
        Me.lblLiveChat = New System.Windows.Forms.Label
        Me.lblURLTitle = New System.Windows.Forms.Label
        Me.lblEmailTitle = New System.Windows.Forms.Label
        Me.lblFaxTitle = New System.Windows.Forms.Label
        Me.lblPhoneTitle = New System.Windows.Forms.Label
        Me.lblURL = New System.Windows.Forms.Label
        Me.lblEmail = New System.Windows.Forms.Label
        Me.lblFax = New System.Windows.Forms.Label
        Me.lblPhone = New System.Windows.Forms.Label
        Me.line3 = New ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
        Me.lblConnect = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.lblPinNumber = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtPinNumber = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.picPictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.lblUpdate)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'lblUpdate
        '
        resources.ApplyResources(Me.lblUpdate, "lblUpdate")
        Me.lblUpdate.Name = "lblUpdate"
        Me.lblUpdate.StateCommon.Image.ImageH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblUpdate.StateDisabled.Image.ImageH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblUpdate.StateNormal.Image.ImageH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lblUpdate.Values.Image = CType(resources.GetObject("lblUpdate.Values.Image"), System.Drawing.Image)
        Me.lblUpdate.Values.Text = resources.GetString("lblUpdate.Values.Text")
        '
        'lnkAutoBackupUpload
        '
        resources.ApplyResources(Me.lnkAutoBackupUpload, "lnkAutoBackupUpload")
        Me.lnkAutoBackupUpload.Name = "lnkAutoBackupUpload"
        Me.lnkAutoBackupUpload.StateCommon.Image.ImageH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lnkAutoBackupUpload.StateDisabled.Image.ImageH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lnkAutoBackupUpload.StateNormal.Image.ImageH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.lnkAutoBackupUpload.Values.Image = CType(resources.GetObject("lnkAutoBackupUpload.Values.Image"), System.Drawing.Image)
        Me.lnkAutoBackupUpload.Values.Text = resources.GetString("lnkAutoBackupUpload.Values.Text")
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.txtPinNumber)
        Me.gbMain.Panel.Controls.Add(Me.KryptonBorderEdge1)
        Me.gbMain.Panel.Controls.Add(Me.picPictureBox1)
        Me.gbMain.Panel.Controls.Add(Me.line2)
        Me.gbMain.Panel.Controls.Add(Me.lblChatTitle)
        Me.gbMain.Panel.Controls.Add(Me.lblLiveChat)
        Me.gbMain.Panel.Controls.Add(Me.lblURLTitle)
        Me.gbMain.Panel.Controls.Add(Me.lblEmailTitle)
        Me.gbMain.Panel.Controls.Add(Me.lblFaxTitle)
        Me.gbMain.Panel.Controls.Add(Me.lblPhoneTitle)
        Me.gbMain.Panel.Controls.Add(Me.lblURL)
        Me.gbMain.Panel.Controls.Add(Me.lblEmail)
        Me.gbMain.Panel.Controls.Add(Me.lblFax)
        Me.gbMain.Panel.Controls.Add(Me.lblPhone)
        Me.gbMain.Panel.Controls.Add(Me.line3)
        Me.gbMain.Panel.Controls.Add(Me.lblConnect)
        Me.gbMain.Panel.Controls.Add(Me.lblPinNumber)
        Me.gbMain.Panel.Controls.Add(Me.lnkAutoBackupUpload)
        '
        'KryptonBorderEdge1
        '
        resources.ApplyResources(Me.KryptonBorderEdge1, "KryptonBorderEdge1")
        Me.KryptonBorderEdge1.Name = "KryptonBorderEdge1"
        '
        'picPictureBox1
        '
        Me.picPictureBox1.BackColor = System.Drawing.Color.White
        Me.picPictureBox1.ErrorImage = Nothing
        resources.ApplyResources(Me.picPictureBox1, "picPictureBox1")
        Me.picPictureBox1.InitialImage = Nothing
        Me.picPictureBox1.Name = "picPictureBox1"
        Me.picPictureBox1.TabStop = False
        '
        'line2
        '
        resources.ApplyResources(Me.line2, "line2")
        Me.line2.Name = "line2"
        '
        'lblChatTitle
        '
        resources.ApplyResources(Me.lblChatTitle, "lblChatTitle")
        Me.lblChatTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblChatTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblChatTitle.Name = "lblChatTitle"
        '
        'lblLiveChat
        '
        resources.ApplyResources(Me.lblLiveChat, "lblLiveChat")
        Me.lblLiveChat.BackColor = System.Drawing.Color.Transparent
        Me.lblLiveChat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblLiveChat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblLiveChat.Name = "lblLiveChat"
        '
        'lblURLTitle
        '
        resources.ApplyResources(Me.lblURLTitle, "lblURLTitle")
        Me.lblURLTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblURLTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblURLTitle.Name = "lblURLTitle"
        '
        'lblEmailTitle
        '
        resources.ApplyResources(Me.lblEmailTitle, "lblEmailTitle")
        Me.lblEmailTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblEmailTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblEmailTitle.Name = "lblEmailTitle"
        '
        'lblFaxTitle
        '
        resources.ApplyResources(Me.lblFaxTitle, "lblFaxTitle")
        Me.lblFaxTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblFaxTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblFaxTitle.Name = "lblFaxTitle"
        '
        'lblPhoneTitle
        '
        resources.ApplyResources(Me.lblPhoneTitle, "lblPhoneTitle")
        Me.lblPhoneTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblPhoneTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblPhoneTitle.Name = "lblPhoneTitle"
        '
        'lblURL
        '
        resources.ApplyResources(Me.lblURL, "lblURL")
        Me.lblURL.BackColor = System.Drawing.Color.Transparent
        Me.lblURL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblURL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblURL.Name = "lblURL"
        '
        'lblEmail
        '
        resources.ApplyResources(Me.lblEmail, "lblEmail")
        Me.lblEmail.BackColor = System.Drawing.Color.Transparent
        Me.lblEmail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblEmail.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblEmail.Name = "lblEmail"
        '
        'lblFax
        '
        resources.ApplyResources(Me.lblFax, "lblFax")
        Me.lblFax.BackColor = System.Drawing.Color.Transparent
        Me.lblFax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblFax.Name = "lblFax"
        '
        'lblPhone
        '
        resources.ApplyResources(Me.lblPhone, "lblPhone")
        Me.lblPhone.BackColor = System.Drawing.Color.Transparent
        Me.lblPhone.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblPhone.Name = "lblPhone"
        '
        'line3
        '
        resources.ApplyResources(Me.line3, "line3")
        Me.line3.Name = "line3"
        '
        'lblConnect
        '
        resources.ApplyResources(Me.lblConnect, "lblConnect")
        Me.lblConnect.Name = "lblConnect"
        Me.lblConnect.Values.Text = resources.GetString("lblConnect.Values.Text")
        '
        'lblPinNumber
        '
        resources.ApplyResources(Me.lblPinNumber, "lblPinNumber")
        Me.lblPinNumber.Name = "lblPinNumber"
        Me.lblPinNumber.Values.Text = resources.GetString("lblPinNumber.Values.Text")
        '
        'txtPinNumber
        '
        Me.txtPinNumber.AlwaysActive = False
        Me.txtPinNumber.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPinNumber, "txtPinNumber")
        Me.txtPinNumber.Name = "txtPinNumber"
        '
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, "hdrTitle")
        Me.hdrTitle.Name = "hdrTitle"
        Me.hdrTitle.StateNormal.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.hdrTitle.Values.Description = resources.GetString("hdrTitle.Values.Description")
        Me.hdrTitle.Values.Heading = resources.GetString("hdrTitle.Values.Heading")
        Me.hdrTitle.Values.Image = Nothing
        '
        'SupportForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.hdrTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SupportForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        Me.gbMain.Panel.PerformLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.picPictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents lblPinNumber As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtPinNumber As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents lblConnect As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents line3 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents lblURLTitle As System.Windows.Forms.Label
    Friend WithEvents lblEmailTitle As System.Windows.Forms.Label
    Friend WithEvents lblFaxTitle As System.Windows.Forms.Label
    Friend WithEvents lblPhoneTitle As System.Windows.Forms.Label
    Friend WithEvents lblURL As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents lblChatTitle As System.Windows.Forms.Label
    Friend WithEvents lblLiveChat As System.Windows.Forms.Label
    Friend WithEvents line2 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents picPictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblUpdate As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents lnkAutoBackupUpload As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents KryptonBorderEdge1 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
End Class
