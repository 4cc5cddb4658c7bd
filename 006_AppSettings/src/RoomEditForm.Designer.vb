<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RoomEditForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RoomEditForm))
        Me.pnlBottom = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.pnlTop = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.Header = New ComponentFactory.Krypton.Toolkit.KryptonHeader
        Me.openImage = New System.Windows.Forms.OpenFileDialog
        Me.pnlFill = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.lnEdge = New ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
        Me.cboImageAlign = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblAlign = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.optBackGroundImage = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.optImage = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.btnForeColor = New ComponentFactory.Krypton.Toolkit.KryptonColorButton
        Me.btnBackColor = New ComponentFactory.Krypton.Toolkit.KryptonColorButton
        Me.hgPreview = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnRemove = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnImage = New ZALDETIA.Libraries.GlassButton(Me.components)
        Me.dtpCreatedOn = New System.Windows.Forms.DateTimePicker
        Me.lblCreateFrom = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtDescription = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboBuilding = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboSize = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboPosition = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblFontSize = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblBuilding = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.chkPosition = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.lblFloor = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboFloor = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblDescription = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkAvailableForHouseKeeping = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.pnlFill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFill.SuspendLayout()
        CType(Me.cboImageAlign, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgPreview.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgPreview.Panel.SuspendLayout()
        Me.hgPreview.SuspendLayout()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPosition, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnSave)
        Me.pnlBottom.Controls.Add(Me.btnSaveClose)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.pnlBottom, "pnlBottom")
        Me.pnlBottom.Name = "pnlBottom"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
        '
        'btnSaveClose
        '
        resources.ApplyResources(Me.btnSaveClose, "btnSaveClose")
        Me.btnSaveClose.Name = "btnSaveClose"
        Me.btnSaveClose.Values.Text = resources.GetString("btnSaveClose.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.Header)
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.Name = "pnlTop"
        '
        'Header
        '
        resources.ApplyResources(Me.Header, "hdrNRU")
        Me.Header.Name = "hdrNRU"
        Me.Header.TabStop = False
        Me.Header.Values.Description = ""
        Me.Header.Values.Heading = resources.GetString("hdrNRU.Values.Heading")
        Me.Header.Values.Image = Nothing
        '
        'pnlFill
        '
        Me.pnlFill.Controls.Add(Me.chkAvailableForHouseKeeping)
        Me.pnlFill.Controls.Add(Me.lnEdge)
        Me.pnlFill.Controls.Add(Me.cboImageAlign)
        Me.pnlFill.Controls.Add(Me.lblAlign)
        Me.pnlFill.Controls.Add(Me.optBackGroundImage)
        Me.pnlFill.Controls.Add(Me.optImage)
        Me.pnlFill.Controls.Add(Me.btnForeColor)
        Me.pnlFill.Controls.Add(Me.btnBackColor)
        Me.pnlFill.Controls.Add(Me.hgPreview)
        Me.pnlFill.Controls.Add(Me.dtpCreatedOn)
        Me.pnlFill.Controls.Add(Me.lblCreateFrom)
        Me.pnlFill.Controls.Add(Me.txtDescription)
        Me.pnlFill.Controls.Add(Me.cboBuilding)
        Me.pnlFill.Controls.Add(Me.cboSize)
        Me.pnlFill.Controls.Add(Me.lblName)
        Me.pnlFill.Controls.Add(Me.cboPosition)
        Me.pnlFill.Controls.Add(Me.lblFontSize)
        Me.pnlFill.Controls.Add(Me.lblBuilding)
        Me.pnlFill.Controls.Add(Me.chkPosition)
        Me.pnlFill.Controls.Add(Me.lblFloor)
        Me.pnlFill.Controls.Add(Me.cboFloor)
        Me.pnlFill.Controls.Add(Me.lblDescription)
        Me.pnlFill.Controls.Add(Me.txtName)
        resources.ApplyResources(Me.pnlFill, "pnlFill")
        Me.pnlFill.Name = "pnlFill"
        Me.pnlFill.StateCommon.Color1 = System.Drawing.Color.White
        '
        'lnEdge
        '
        resources.ApplyResources(Me.lnEdge, "lnEdge")
        Me.lnEdge.Name = "lnEdge"
        Me.lnEdge.Orientation = System.Windows.Forms.Orientation.Vertical
        '
        'cboImageAlign
        '
        Me.cboImageAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImageAlign.DropDownWidth = 87
        resources.ApplyResources(Me.cboImageAlign, "cboImageAlign")
        Me.cboImageAlign.Name = "cboImageAlign"
        '
        'lblAlign
        '
        resources.ApplyResources(Me.lblAlign, "lblAlign")
        Me.lblAlign.Name = "lblAlign"
        Me.lblAlign.Values.Text = resources.GetString("lblAlign.Values.Text")
        '
        'optBackGroundImage
        '
        resources.ApplyResources(Me.optBackGroundImage, "optBackGroundImage")
        Me.optBackGroundImage.Name = "optBackGroundImage"
        Me.optBackGroundImage.Values.Text = resources.GetString("optBackGroundImage.Values.Text")
        '
        'optImage
        '
        resources.ApplyResources(Me.optImage, "optImage")
        Me.optImage.Name = "optImage"
        Me.optImage.Values.Text = resources.GetString("optImage.Values.Text")
        '
        'btnForeColor
        '
        resources.ApplyResources(Me.btnForeColor, "btnForeColor")
        Me.btnForeColor.Name = "btnForeColor"
        Me.btnForeColor.SelectedRect = New System.Drawing.Rectangle(0, 0, 16, 16)
        Me.btnForeColor.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btnForeColor.StateCommon.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnForeColor.Values.Image = CType(resources.GetObject("btnForeColor.Values.Image"), System.Drawing.Image)
        Me.btnForeColor.Values.Text = resources.GetString("btnForeColor.Values.Text")
        '
        'btnBackColor
        '
        resources.ApplyResources(Me.btnBackColor, "btnBackColor")
        Me.btnBackColor.Name = "btnBackColor"
        Me.btnBackColor.SelectedRect = New System.Drawing.Rectangle(0, 0, 16, 16)
        Me.btnBackColor.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btnBackColor.StateCommon.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnBackColor.Values.Image = CType(resources.GetObject("btnBackColor.Values.Image"), System.Drawing.Image)
        Me.btnBackColor.Values.Text = resources.GetString("btnBackColor.Values.Text")
        '
        'hgPreview
        '
        Me.hgPreview.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnAdd, Me.btnRemove})
        Me.hgPreview.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgPreview.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgPreview, "hgPreview")
        Me.hgPreview.Name = "hgPreview"
        Me.hgPreview.Panel.Controls.Add(Me.btnImage)
        Me.hgPreview.ValuesPrimary.Heading = resources.GetString("hgPreview.ValuesPrimary.Heading")
        Me.hgPreview.ValuesPrimary.Image = Nothing
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.UniqueName = "1E12BEEB743D493821DDC4E36E7B4C96"
        '
        'btnRemove
        '
        resources.ApplyResources(Me.btnRemove, "btnRemove")
        Me.btnRemove.UniqueName = "0A166E2FCAC2469D30F5B383031BCA21"
        '
        'btnImage
        '
        Me.btnImage.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnImage, "btnImage")
        Me.btnImage.Name = "btnImage"
        Me.btnImage.SolidBackground = False
        '
        'dtpCreatedOn
        '
        Me.dtpCreatedOn.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpCreatedOn, "dtpCreatedOn")
        Me.dtpCreatedOn.Name = "dtpCreatedOn"
        '
        'lblCreateFrom
        '
        resources.ApplyResources(Me.lblCreateFrom, "lblCreateFrom")
        Me.lblCreateFrom.Name = "lblCreateFrom"
        Me.lblCreateFrom.Values.Text = resources.GetString("lblCreateFrom.Values.Text")
        '
        'txtDescription
        '
        Me.txtDescription.AlwaysActive = False
        Me.txtDescription.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        '
        'cboBuilding
        '
        Me.cboBuilding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuilding.DropDownWidth = 154
        Me.cboBuilding.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBuilding, "cboBuilding")
        Me.cboBuilding.Name = "cboBuilding"
        '
        'cboSize
        '
        Me.cboSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSize.DropDownWidth = 87
        resources.ApplyResources(Me.cboSize, "cboSize")
        Me.cboSize.Name = "cboSize"
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        Me.lblName.Values.Text = resources.GetString("lblName.Values.Text")
        '
        'cboPosition
        '
        Me.cboPosition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPosition.DropDownWidth = 87
        resources.ApplyResources(Me.cboPosition, "cboPosition")
        Me.cboPosition.Name = "cboPosition"
        '
        'lblFontSize
        '
        resources.ApplyResources(Me.lblFontSize, "lblFontSize")
        Me.lblFontSize.Name = "lblFontSize"
        Me.lblFontSize.Values.Text = resources.GetString("lblFontSize.Values.Text")
        '
        'lblBuilding
        '
        resources.ApplyResources(Me.lblBuilding, "lblBuilding")
        Me.lblBuilding.Name = "lblBuilding"
        Me.lblBuilding.Values.Text = resources.GetString("lblBuilding.Values.Text")
        '
        'chkPosition
        '
        resources.ApplyResources(Me.chkPosition, "chkPosition")
        Me.chkPosition.Name = "chkPosition"
        Me.chkPosition.Values.Text = resources.GetString("chkPosition.Values.Text")
        '
        'lblFloor
        '
        resources.ApplyResources(Me.lblFloor, "lblFloor")
        Me.lblFloor.Name = "lblFloor"
        Me.lblFloor.Values.Text = resources.GetString("lblFloor.Values.Text")
        '
        'cboFloor
        '
        Me.cboFloor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloor.DropDownWidth = 154
        Me.cboFloor.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFloor, "cboFloor")
        Me.cboFloor.Name = "cboFloor"
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Values.Text = resources.GetString("lblDescription.Values.Text")
        '
        'txtName
        '
        Me.txtName.AlwaysActive = False
        Me.txtName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtName, "txtName")
        Me.txtName.Name = "txtName"
        '
        'chkAvailableForHouseKeeping
        '
        resources.ApplyResources(Me.chkAvailableForHouseKeeping, "chkAvailableForHouseKeeping")
        Me.chkAvailableForHouseKeeping.Name = "chkAvailableForHouseKeeping"
        Me.chkAvailableForHouseKeeping.Values.Text = resources.GetString("chkAvailableForHouseKeeping.Values.Text")
        '
        'RoomEditForm
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.pnlFill)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAttraction"
        Me.ShowInTaskbar = False
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.pnlFill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFill.ResumeLayout(False)
        Me.pnlFill.PerformLayout()
        CType(Me.cboImageAlign, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgPreview.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgPreview.Panel.ResumeLayout(False)
        CType(Me.hgPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgPreview.ResumeLayout(False)
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPosition, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBottom As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents pnlTop As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents Header As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents openImage As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pnlFill As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents dtpCreatedOn As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblCreateFrom As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtDescription As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboBuilding As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboSize As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboPosition As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblFontSize As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblBuilding As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents chkPosition As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblFloor As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboFloor As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblDescription As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboImageAlign As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblAlign As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents optBackGroundImage As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents optImage As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Private WithEvents btnForeColor As ComponentFactory.Krypton.Toolkit.KryptonColorButton
    Private WithEvents btnBackColor As ComponentFactory.Krypton.Toolkit.KryptonColorButton
    Friend WithEvents hgPreview As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnRemove As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnImage As ZALDETIA.Libraries.GlassButton
    Friend WithEvents lnEdge As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents chkAvailableForHouseKeeping As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
End Class
