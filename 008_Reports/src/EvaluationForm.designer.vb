<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EvaluationForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EvaluationForm))
        Me.btnContinue = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.lbMsgEvaluationCopy = New System.Windows.Forms.Label()
        Me.lblEvaluationDays = New System.Windows.Forms.Label()
        Me.lblMsg1 = New System.Windows.Forms.Label()
        Me.KryptonBorderEdge1 = New ComponentFactory.Krypton.Toolkit.KryptonBorderEdge()
        Me.lblPhone = New System.Windows.Forms.Label()
        Me.lblFax = New System.Windows.Forms.Label()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.lblEmailTitle = New System.Windows.Forms.Label()
        Me.lblFaxTitle = New System.Windows.Forms.Label()
        Me.lblPhoneTitle = New System.Windows.Forms.Label()
        Me.lblURLTitle = New System.Windows.Forms.Label()
        Me.lblURL = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnContinue
        '
        Me.btnContinue.Location = New System.Drawing.Point(132, 315)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Blue
        Me.btnContinue.Size = New System.Drawing.Size(75, 28)
        Me.btnContinue.TabIndex = 12
        Me.btnContinue.Values.Text = "Continue"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(213, 315)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Blue
        Me.btnClose.Size = New System.Drawing.Size(75, 28)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Values.Text = "Close"
        '
        'lbMsgEvaluationCopy
        '
        Me.lbMsgEvaluationCopy.BackColor = System.Drawing.Color.Transparent
        Me.lbMsgEvaluationCopy.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMsgEvaluationCopy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lbMsgEvaluationCopy.Location = New System.Drawing.Point(16, 134)
        Me.lbMsgEvaluationCopy.Name = "lbMsgEvaluationCopy"
        Me.lbMsgEvaluationCopy.Size = New System.Drawing.Size(384, 16)
        Me.lbMsgEvaluationCopy.TabIndex = 0
        Me.lbMsgEvaluationCopy.Text = "This copy of ELTETIX will expire in"
        Me.lbMsgEvaluationCopy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEvaluationDays
        '
        Me.lblEvaluationDays.BackColor = System.Drawing.Color.Transparent
        Me.lblEvaluationDays.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEvaluationDays.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblEvaluationDays.Location = New System.Drawing.Point(16, 159)
        Me.lblEvaluationDays.Name = "lblEvaluationDays"
        Me.lblEvaluationDays.Size = New System.Drawing.Size(384, 16)
        Me.lblEvaluationDays.TabIndex = 1
        Me.lblEvaluationDays.Text = "5 days"
        Me.lblEvaluationDays.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMsg1
        '
        Me.lblMsg1.BackColor = System.Drawing.Color.Transparent
        Me.lblMsg1.Font = New System.Drawing.Font("Arial Unicode MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblMsg1.Location = New System.Drawing.Point(16, 196)
        Me.lblMsg1.Name = "lblMsg1"
        Me.lblMsg1.Size = New System.Drawing.Size(384, 32)
        Me.lblMsg1.TabIndex = 3
        Me.lblMsg1.Text = "You can get your company logo integrated into this box. For more information plea" & _
            "se contact Company X."
        Me.lblMsg1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'KryptonBorderEdge1
        '
        Me.KryptonBorderEdge1.Location = New System.Drawing.Point(24, 186)
        Me.KryptonBorderEdge1.Name = "KryptonBorderEdge1"
        Me.KryptonBorderEdge1.Size = New System.Drawing.Size(380, 1)
        Me.KryptonBorderEdge1.StateNormal.Color1 = System.Drawing.Color.White
        Me.KryptonBorderEdge1.Text = "KryptonBorderEdge1"
        '
        'lblPhone
        '
        Me.lblPhone.AutoSize = True
        Me.lblPhone.BackColor = System.Drawing.Color.Transparent
        Me.lblPhone.Font = New System.Drawing.Font("Arial Unicode MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhone.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblPhone.Location = New System.Drawing.Point(60, 239)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(0, 13)
        Me.lblPhone.TabIndex = 5
        '
        'lblFax
        '
        Me.lblFax.AutoSize = True
        Me.lblFax.BackColor = System.Drawing.Color.Transparent
        Me.lblFax.Font = New System.Drawing.Font("Arial Unicode MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblFax.Location = New System.Drawing.Point(60, 258)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(0, 13)
        Me.lblFax.TabIndex = 7
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.BackColor = System.Drawing.Color.Transparent
        Me.lblEmail.Font = New System.Drawing.Font("Arial Unicode MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmail.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblEmail.Location = New System.Drawing.Point(60, 277)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(0, 13)
        Me.lblEmail.TabIndex = 9
        '
        'lblEmailTitle
        '
        Me.lblEmailTitle.AutoSize = True
        Me.lblEmailTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblEmailTitle.Font = New System.Drawing.Font("Arial Unicode MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmailTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblEmailTitle.Location = New System.Drawing.Point(16, 277)
        Me.lblEmailTitle.Name = "lblEmailTitle"
        Me.lblEmailTitle.Size = New System.Drawing.Size(43, 13)
        Me.lblEmailTitle.TabIndex = 8
        Me.lblEmailTitle.Text = "Email :"
        '
        'lblFaxTitle
        '
        Me.lblFaxTitle.AutoSize = True
        Me.lblFaxTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblFaxTitle.Font = New System.Drawing.Font("Arial Unicode MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFaxTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblFaxTitle.Location = New System.Drawing.Point(16, 258)
        Me.lblFaxTitle.Name = "lblFaxTitle"
        Me.lblFaxTitle.Size = New System.Drawing.Size(31, 13)
        Me.lblFaxTitle.TabIndex = 6
        Me.lblFaxTitle.Text = "Fax :"
        '
        'lblPhoneTitle
        '
        Me.lblPhoneTitle.AutoSize = True
        Me.lblPhoneTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblPhoneTitle.Font = New System.Drawing.Font("Arial Unicode MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhoneTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblPhoneTitle.Location = New System.Drawing.Point(16, 239)
        Me.lblPhoneTitle.Name = "lblPhoneTitle"
        Me.lblPhoneTitle.Size = New System.Drawing.Size(47, 13)
        Me.lblPhoneTitle.TabIndex = 4
        Me.lblPhoneTitle.Text = "Phone :"
        '
        'lblURLTitle
        '
        Me.lblURLTitle.AutoSize = True
        Me.lblURLTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblURLTitle.Font = New System.Drawing.Font("Arial Unicode MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblURLTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblURLTitle.Location = New System.Drawing.Point(16, 296)
        Me.lblURLTitle.Name = "lblURLTitle"
        Me.lblURLTitle.Size = New System.Drawing.Size(34, 13)
        Me.lblURLTitle.TabIndex = 10
        Me.lblURLTitle.Text = "URL :"
        '
        'lblURL
        '
        Me.lblURL.AutoSize = True
        Me.lblURL.BackColor = System.Drawing.Color.Transparent
        Me.lblURL.Font = New System.Drawing.Font("Arial Unicode MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblURL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblURL.Location = New System.Drawing.Point(60, 296)
        Me.lblURL.Name = "lblURL"
        Me.lblURL.Size = New System.Drawing.Size(0, 13)
        Me.lblURL.TabIndex = 11
        '
        'EvaluationForm
        '
        Me.AcceptButton = Me.btnContinue
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(420, 372)
        Me.Controls.Add(Me.lblURLTitle)
        Me.Controls.Add(Me.lblMsg1)
        Me.Controls.Add(Me.lblEmailTitle)
        Me.Controls.Add(Me.lblFaxTitle)
        Me.Controls.Add(Me.lblPhoneTitle)
        Me.Controls.Add(Me.KryptonBorderEdge1)
        Me.Controls.Add(Me.lblEvaluationDays)
        Me.Controls.Add(Me.lbMsgEvaluationCopy)
        Me.Controls.Add(Me.btnContinue)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblURL)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.lblFax)
        Me.Controls.Add(Me.lblPhone)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EvaluationForm"
        Me.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2007Blue
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Copyright Notice"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnContinue As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lbMsgEvaluationCopy As System.Windows.Forms.Label
    Friend WithEvents lblEvaluationDays As System.Windows.Forms.Label
    Friend WithEvents lblMsg1 As System.Windows.Forms.Label
    Friend WithEvents KryptonBorderEdge1 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents lblEmailTitle As System.Windows.Forms.Label
    Friend WithEvents lblFaxTitle As System.Windows.Forms.Label
    Friend WithEvents lblPhoneTitle As System.Windows.Forms.Label
    Friend WithEvents lblURLTitle As System.Windows.Forms.Label
    Friend WithEvents lblURL As System.Windows.Forms.Label
End Class
