<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FontSettingsForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FontSettingsForm))
        Me.txtFont = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.btnSelectFont = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnOk = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.cboFloorName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblFloorName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblOccupanyTax = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.hgPreview = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnImage = New ZALDETIA.Libraries.GlassButton(Me.components)
        Me.cboTextPosition = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.KryptonLabel3 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtWidth = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.KryptonLabel2 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtHeight = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        Me.btnDefault = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.cboFloorName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBuildingName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgPreview.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgPreview.Panel.SuspendLayout()
        Me.hgPreview.SuspendLayout()
        CType(Me.cboTextPosition, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtFont
        '
        Me.txtFont.AlwaysActive = False
        Me.txtFont.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnSelectFont})
        Me.txtFont.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFont, "txtFont")
        Me.txtFont.Name = "txtFont"
        Me.txtFont.ReadOnly = True
        '
        'btnSelectFont
        '
        resources.ApplyResources(Me.btnSelectFont, "btnSelectFont")
        Me.btnSelectFont.UniqueName = "ce3f91d63f2049eea77ff8db16c204f9"
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelCustom2
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnOk)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Values.Text = resources.GetString("btnOk.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.gbMain.Panel.Controls.Add(Me.cboFloorName)
        Me.gbMain.Panel.Controls.Add(Me.cboBuildingName)
        Me.gbMain.Panel.Controls.Add(Me.lblFloorName)
        Me.gbMain.Panel.Controls.Add(Me.lblBuildingName)
        Me.gbMain.Panel.Controls.Add(Me.lblOccupanyTax)
        Me.gbMain.Panel.Controls.Add(Me.hgPreview)
        Me.gbMain.Panel.Controls.Add(Me.cboTextPosition)
        Me.gbMain.Panel.Controls.Add(Me.KryptonLabel3)
        Me.gbMain.Panel.Controls.Add(Me.txtWidth)
        Me.gbMain.Panel.Controls.Add(Me.KryptonLabel2)
        Me.gbMain.Panel.Controls.Add(Me.txtHeight)
        Me.gbMain.Panel.Controls.Add(Me.KryptonLabel1)
        Me.gbMain.Panel.Controls.Add(Me.txtFont)
        '
        'cboFloorName
        '
        Me.cboFloorName.AlwaysActive = False
        Me.cboFloorName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloorName.DropDownWidth = 142
        Me.cboFloorName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFloorName, "cboFloorName")
        Me.cboFloorName.Name = "cboFloorName"
        '
        'cboBuildingName
        '
        Me.cboBuildingName.AlwaysActive = False
        Me.cboBuildingName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuildingName.DropDownWidth = 142
        Me.cboBuildingName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBuildingName, "cboBuildingName")
        Me.cboBuildingName.Name = "cboBuildingName"
        '
        'lblFloorName
        '
        resources.ApplyResources(Me.lblFloorName, "lblFloorName")
        Me.lblFloorName.Name = "lblFloorName"
        Me.lblFloorName.Values.Text = resources.GetString("lblFloorName.Values.Text")
        '
        'lblBuildingName
        '
        resources.ApplyResources(Me.lblBuildingName, "lblBuildingName")
        Me.lblBuildingName.Name = "lblBuildingName"
        Me.lblBuildingName.Values.Text = resources.GetString("lblBuildingName.Values.Text")
        '
        'lblOccupanyTax
        '
        resources.ApplyResources(Me.lblOccupanyTax, "lblOccupanyTax")
        Me.lblOccupanyTax.Name = "lblOccupanyTax"
        Me.lblOccupanyTax.Values.Text = resources.GetString("lblOccupanyTax.Values.Text")
        '
        'hgPreview
        '
        resources.ApplyResources(Me.hgPreview, "hgPreview")
        Me.hgPreview.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgPreview.HeaderVisibleSecondary = False
        Me.hgPreview.Name = "hgPreview"
        '
        'hgPreview.Panel
        '
        Me.hgPreview.Panel.Controls.Add(Me.btnImage)
        Me.hgPreview.ValuesPrimary.Heading = resources.GetString("hgPreview.ValuesPrimary.Heading")
        Me.hgPreview.ValuesPrimary.Image = Nothing
        '
        'btnImage
        '
        Me.btnImage.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnImage, "btnImage")
        Me.btnImage.Name = "btnImage"
        Me.btnImage.SolidBackground = False
        '
        'cboTextPosition
        '
        Me.cboTextPosition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTextPosition.DropDownWidth = 142
        Me.cboTextPosition.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboTextPosition, "cboTextPosition")
        Me.cboTextPosition.Name = "cboTextPosition"
        '
        'KryptonLabel3
        '
        resources.ApplyResources(Me.KryptonLabel3, "KryptonLabel3")
        Me.KryptonLabel3.Name = "KryptonLabel3"
        Me.KryptonLabel3.Values.Text = resources.GetString("KryptonLabel3.Values.Text")
        '
        'txtWidth
        '
        Me.txtWidth.AlwaysActive = False
        Me.txtWidth.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtWidth, "txtWidth")
        Me.txtWidth.Name = "txtWidth"
        '
        'KryptonLabel2
        '
        resources.ApplyResources(Me.KryptonLabel2, "KryptonLabel2")
        Me.KryptonLabel2.Name = "KryptonLabel2"
        Me.KryptonLabel2.Values.Text = resources.GetString("KryptonLabel2.Values.Text")
        '
        'txtHeight
        '
        Me.txtHeight.AlwaysActive = False
        Me.txtHeight.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtHeight, "txtHeight")
        Me.txtHeight.Name = "txtHeight"
        '
        'KryptonLabel1
        '
        resources.ApplyResources(Me.KryptonLabel1, "KryptonLabel1")
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.Values.Text = resources.GetString("KryptonLabel1.Values.Text")
        '
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, "hdrTitle")
        Me.hdrTitle.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnDefault})
        Me.hdrTitle.Name = "hdrTitle"
        Me.hdrTitle.Values.Description = resources.GetString("hdrTitle.Values.Description")
        Me.hdrTitle.Values.Heading = resources.GetString("hdrTitle.Values.Heading")
        Me.hdrTitle.Values.Image = Nothing
        '
        'btnDefault
        '
        resources.ApplyResources(Me.btnDefault, "btnDefault")
        Me.btnDefault.UniqueName = "3f12167ddfd44500b2a17ab93f8babf9"
        '
        'FontSettingsForm
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.hdrTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FontSettingsForm"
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
        CType(Me.cboFloorName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBuildingName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgPreview.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgPreview.Panel.ResumeLayout(False)
        CType(Me.hgPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgPreview.ResumeLayout(False)
        CType(Me.cboTextPosition, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtFont As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnOk As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents btnSelectFont As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents KryptonLabel3 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtWidth As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents KryptonLabel2 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtHeight As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents KryptonLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboTextPosition As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents hgPreview As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblOccupanyTax As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnImage As ZALDETIA.Libraries.GlassButton
    Friend WithEvents btnDefault As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents cboFloorName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboBuildingName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblFloorName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblBuildingName As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
