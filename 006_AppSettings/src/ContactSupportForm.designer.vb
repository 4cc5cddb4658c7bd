Imports System.ComponentModel
Imports ComponentFactory.Krypton.Toolkit
Imports App.Localization

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ContactSupportForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ContactSupportForm))
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.picPictureBox1 = New System.Windows.Forms.PictureBox()
        Me.line2 = New ComponentFactory.Krypton.Toolkit.KryptonBorderEdge()
        Me.lblChatTitle = New System.Windows.Forms.Label()
        Me.lblLiveChat = New System.Windows.Forms.Label()
        Me.lblURLTitle = New System.Windows.Forms.Label()
        Me.lblEmailTitle = New System.Windows.Forms.Label()
        Me.lblFaxTitle = New System.Windows.Forms.Label()
        Me.lblPhoneTitle = New System.Windows.Forms.Label()
        Me.lblURL = New System.Windows.Forms.Label()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.lblFax = New System.Windows.Forms.Label()
        Me.lblPhone = New System.Windows.Forms.Label()
        Me.line3 = New ComponentFactory.Krypton.Toolkit.KryptonBorderEdge()
        Me.lblConnect = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel()
        Me.lblPinNumber = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtPinNumber = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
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
        resources.ApplyResources(Me.btnClose, ProcessMemoryHelper.ResolveName(60296))
        Me.btnClose.Name = ProcessMemoryHelper.ResolveName(60300)
        Me.btnClose.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(60304))
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, ProcessMemoryHelper.ResolveName(60308))
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = ProcessMemoryHelper.ResolveName(60312)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, ProcessMemoryHelper.ResolveName(60316))
        Me.gbMain.Name = ProcessMemoryHelper.ResolveName(60320)
        Me.gbMain.Panel.Controls.Add(Me.txtPinNumber)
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
        '
        'picPictureBox1
        '
        Me.picPictureBox1.BackColor = System.Drawing.Color.White
        Me.picPictureBox1.ErrorImage = Nothing
        resources.ApplyResources(Me.picPictureBox1, ProcessMemoryHelper.ResolveName(60324))
        Me.picPictureBox1.InitialImage = Nothing
        Me.picPictureBox1.Name = ProcessMemoryHelper.ResolveName(60328)
        Me.picPictureBox1.TabStop = False
        '
        'line2
        '
        resources.ApplyResources(Me.line2, ProcessMemoryHelper.ResolveName(60332))
        Me.line2.Name = ProcessMemoryHelper.ResolveName(60336)
        '
        'lblChatTitle
        '
        resources.ApplyResources(Me.lblChatTitle, ProcessMemoryHelper.ResolveName(60340))
        Me.lblChatTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblChatTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblChatTitle.Name = ProcessMemoryHelper.ResolveName(60344)
        '
        'lblLiveChat
        '
        resources.ApplyResources(Me.lblLiveChat, ProcessMemoryHelper.ResolveName(60348))
        Me.lblLiveChat.BackColor = System.Drawing.Color.Transparent
        Me.lblLiveChat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblLiveChat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblLiveChat.Name = ProcessMemoryHelper.ResolveName(60352)
        '
        'lblURLTitle
        '
        resources.ApplyResources(Me.lblURLTitle, ProcessMemoryHelper.ResolveName(60356))
        Me.lblURLTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblURLTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblURLTitle.Name = ProcessMemoryHelper.ResolveName(60360)
        '
        'lblEmailTitle
        '
        resources.ApplyResources(Me.lblEmailTitle, ProcessMemoryHelper.ResolveName(60364))
        Me.lblEmailTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblEmailTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblEmailTitle.Name = ProcessMemoryHelper.ResolveName(60368)
        '
        'lblFaxTitle
        '
        resources.ApplyResources(Me.lblFaxTitle, ProcessMemoryHelper.ResolveName(60372))
        Me.lblFaxTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblFaxTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblFaxTitle.Name = ProcessMemoryHelper.ResolveName(60376)
        '
        'lblPhoneTitle
        '
        resources.ApplyResources(Me.lblPhoneTitle, ProcessMemoryHelper.ResolveName(60380))
        Me.lblPhoneTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblPhoneTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblPhoneTitle.Name = ProcessMemoryHelper.ResolveName(60384)
        '
        'lblURL
        '
        resources.ApplyResources(Me.lblURL, ProcessMemoryHelper.ResolveName(60388))
        Me.lblURL.BackColor = System.Drawing.Color.Transparent
        Me.lblURL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblURL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblURL.Name = ProcessMemoryHelper.ResolveName(60392)
        '
        'lblEmail
        '
        resources.ApplyResources(Me.lblEmail, ProcessMemoryHelper.ResolveName(60396))
        Me.lblEmail.BackColor = System.Drawing.Color.Transparent
        Me.lblEmail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblEmail.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblEmail.Name = ProcessMemoryHelper.ResolveName(60400)
        '
        'lblFax
        '
        resources.ApplyResources(Me.lblFax, ProcessMemoryHelper.ResolveName(60404))
        Me.lblFax.BackColor = System.Drawing.Color.Transparent
        Me.lblFax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblFax.Name = ProcessMemoryHelper.ResolveName(60408)
        '
        'lblPhone
        '
        resources.ApplyResources(Me.lblPhone, ProcessMemoryHelper.ResolveName(60412))
        Me.lblPhone.BackColor = System.Drawing.Color.Transparent
        Me.lblPhone.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblPhone.Name = ProcessMemoryHelper.ResolveName(60416)
        '
        'line3
        '
        resources.ApplyResources(Me.line3, ProcessMemoryHelper.ResolveName(60420))
        Me.line3.Name = ProcessMemoryHelper.ResolveName(60424)
        '
        'lblConnect
        '
        resources.ApplyResources(Me.lblConnect, ProcessMemoryHelper.ResolveName(60428))
        Me.lblConnect.Name = ProcessMemoryHelper.ResolveName(60432)
        Me.lblConnect.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(60436))
        '
        'lblPinNumber
        '
        resources.ApplyResources(Me.lblPinNumber, ProcessMemoryHelper.ResolveName(60440))
        Me.lblPinNumber.Name = ProcessMemoryHelper.ResolveName(60444)
        Me.lblPinNumber.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(60448))
        '
        'txtPinNumber
        '
        Me.txtPinNumber.AlwaysActive = False
        Me.txtPinNumber.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPinNumber, ProcessMemoryHelper.ResolveName(60452))
        Me.txtPinNumber.Name = ProcessMemoryHelper.ResolveName(60456)
        '
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, ProcessMemoryHelper.ResolveName(60460))
        Me.hdrTitle.Name = ProcessMemoryHelper.ResolveName(60464)
        Me.hdrTitle.StateNormal.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.hdrTitle.Values.Description = ""
        Me.hdrTitle.Values.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(60468))
        Me.hdrTitle.Values.Image = Nothing
        '
        'ContactSupportForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, ProcessMemoryHelper.ResolveName(60472))
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.hdrTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = ProcessMemoryHelper.ResolveName(60476)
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
        CType(Me.picPictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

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
End Class
