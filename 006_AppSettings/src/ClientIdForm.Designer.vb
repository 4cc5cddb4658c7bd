<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClientIdForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ClientIdForm))
        Me.gdButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnOk = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.txtClientID = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblClientID = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        CType(Me.gdButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gdButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gdButtons.Panel.SuspendLayout()
        Me.gdButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gdButtons
        '
        resources.ApplyResources(Me.gdButtons, "gdButtons")
        Me.gdButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelAlternate
        Me.gdButtons.Name = "gdButtons"
        '
        'gdButtons.Panel
        '
        Me.gdButtons.Panel.Controls.Add(Me.btnCancel)
        Me.gdButtons.Panel.Controls.Add(Me.btnOk)
        '
        'btnCancel
        '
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
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.PictureBox1)
        Me.gbMain.Panel.Controls.Add(Me.txtClientID)
        Me.gbMain.Panel.Controls.Add(Me.lblClientID)
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.InitialImage = Nothing
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'txtClientID
        '
        resources.ApplyResources(Me.txtClientID, "txtClientID")
        Me.txtClientID.Name = "txtClientID"
        '
        'lblClientID
        '
        resources.ApplyResources(Me.lblClientID, "lblClientID")
        Me.lblClientID.Name = "lblClientID"
        Me.lblClientID.Values.Text = resources.GetString("lblClientID.Values.Text")
        '
        'ClientIdForm
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gdButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dl"
        Me.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Blue
        CType(Me.gdButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gdButtons.Panel.ResumeLayout(False)
        CType(Me.gdButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gdButtons.ResumeLayout(False)
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        Me.gbMain.Panel.PerformLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gdButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnOk As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents txtClientID As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblClientID As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
