<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChargeEditForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChargeEditForm))
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.chkActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtAlias = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.cboMeasurement = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnAddMeasurement = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.txtDefaultRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnAddCategory = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.cboFrequency = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtDescription = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkCRSCharge = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dtpCreationDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.lblCreationDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCategory = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.chkCallLoggingCharge = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkReoccureCharge = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkAlwaysCharge = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkTaxable = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.hdrProperties = New ComponentFactory.Krypton.Toolkit.KryptonHeader
        Me.lblDescription = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDefaultRate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblAlias = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.cboMeasurement, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFrequency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSaveClose
        '
        resources.ApplyResources(Me.btnSaveClose, "btnSaveClose")
        Me.btnSaveClose.Name = "btnSaveClose"
        Me.btnSaveClose.Values.Text = resources.GetString("btnSaveClose.Values.Text")
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GroupToolStrip
        Me.gbButtons.Name = "gbButtons"
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnSaveClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'chkActive
        '
        resources.ApplyResources(Me.chkActive, "chkActive")
        Me.chkActive.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Values.Text = resources.GetString("chkActive.Values.Text")
        '
        'txtAlias
        '
        Me.txtAlias.AlwaysActive = False
        Me.txtAlias.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAlias, "txtAlias")
        Me.txtAlias.Name = "txtAlias"
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.cboMeasurement)
        Me.gbMain.Panel.Controls.Add(Me.txtDefaultRate)
        Me.gbMain.Panel.Controls.Add(Me.cboCategory)
        Me.gbMain.Panel.Controls.Add(Me.cboFrequency)
        Me.gbMain.Panel.Controls.Add(Me.txtDescription)
        Me.gbMain.Panel.Controls.Add(Me.txtName)
        Me.gbMain.Panel.Controls.Add(Me.txtAlias)
        Me.gbMain.Panel.Controls.Add(Me.chkCRSCharge)
        Me.gbMain.Panel.Controls.Add(Me.dtpCreationDate)
        Me.gbMain.Panel.Controls.Add(Me.lblCreationDate)
        Me.gbMain.Panel.Controls.Add(Me.lblCategory)
        Me.gbMain.Panel.Controls.Add(Me.chkCallLoggingCharge)
        Me.gbMain.Panel.Controls.Add(Me.chkReoccureCharge)
        Me.gbMain.Panel.Controls.Add(Me.chkAlwaysCharge)
        Me.gbMain.Panel.Controls.Add(Me.chkTaxable)
        Me.gbMain.Panel.Controls.Add(Me.hdrProperties)
        Me.gbMain.Panel.Controls.Add(Me.chkActive)
        Me.gbMain.Panel.Controls.Add(Me.lblDescription)
        Me.gbMain.Panel.Controls.Add(Me.lblName)
        Me.gbMain.Panel.Controls.Add(Me.lblDefaultRate)
        Me.gbMain.Panel.Controls.Add(Me.lblAlias)
        '
        'cboMeasurement
        '
        Me.cboMeasurement.AlwaysActive = False
        Me.cboMeasurement.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnAddMeasurement})
        Me.cboMeasurement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMeasurement.DropDownWidth = 134
        Me.cboMeasurement.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboMeasurement, "cboMeasurement")
        Me.cboMeasurement.Name = "cboMeasurement"
        '
        'btnAddMeasurement
        '
        resources.ApplyResources(Me.btnAddMeasurement, "btnAddMeasurement")
        Me.btnAddMeasurement.UniqueName = "59730AF8041944E39BDAF2E1B49AF95F"
        '
        'txtDefaultRate
        '
        Me.txtDefaultRate.AlwaysActive = False
        Me.txtDefaultRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDefaultRate, "txtDefaultRate")
        Me.txtDefaultRate.Name = "txtDefaultRate"
        '
        'cboCategory
        '
        Me.cboCategory.AlwaysActive = False
        Me.cboCategory.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnAddCategory})
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.DropDownWidth = 134
        Me.cboCategory.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCategory, "cboCategory")
        Me.cboCategory.Name = "cboCategory"
        '
        'btnAddCategory
        '
        resources.ApplyResources(Me.btnAddCategory, "btnAddCategory")
        Me.btnAddCategory.UniqueName = "25394E47249644EBBD823CEB9BD040F4"
        '
        'cboFrequency
        '
        Me.cboFrequency.AlwaysActive = False
        Me.cboFrequency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrequency.DropDownWidth = 134
        Me.cboFrequency.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFrequency, "cboFrequency")
        Me.cboFrequency.Name = "cboFrequency"
        '
        'txtDescription
        '
        Me.txtDescription.AlwaysActive = False
        Me.txtDescription.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        '
        'txtName
        '
        Me.txtName.AlwaysActive = False
        Me.txtName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtName, "txtName")
        Me.txtName.Name = "txtName"
        '
        'chkCRSCharge
        '
        resources.ApplyResources(Me.chkCRSCharge, "chkCRSCharge")
        Me.chkCRSCharge.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkCRSCharge.Name = "chkCRSCharge"
        Me.chkCRSCharge.Values.Text = resources.GetString("chkCRSCharge.Values.Text")
        '
        'dtpCreationDate
        '
        Me.dtpCreationDate.AlwaysActive = False
        Me.dtpCreationDate.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpCreationDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpCreationDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpCreationDate, "dtpCreationDate")
        Me.dtpCreationDate.Name = "dtpCreationDate"
        '
        'lblCreationDate
        '
        resources.ApplyResources(Me.lblCreationDate, "lblCreationDate")
        Me.lblCreationDate.Name = "lblCreationDate"
        Me.lblCreationDate.Values.Text = resources.GetString("lblCreationDate.Values.Text")
        '
        'lblCategory
        '
        resources.ApplyResources(Me.lblCategory, "lblCategory")
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Values.Text = resources.GetString("lblCategory.Values.Text")
        '
        'chkCallLoggingCharge
        '
        resources.ApplyResources(Me.chkCallLoggingCharge, "chkCallLoggingCharge")
        Me.chkCallLoggingCharge.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkCallLoggingCharge.Name = "chkCallLoggingCharge"
        Me.chkCallLoggingCharge.Values.Text = resources.GetString("chkCallLoggingCharge.Values.Text")
        '
        'chkReoccureCharge
        '
        resources.ApplyResources(Me.chkReoccureCharge, "chkReoccureCharge")
        Me.chkReoccureCharge.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkReoccureCharge.Name = "chkReoccureCharge"
        Me.chkReoccureCharge.Values.Text = resources.GetString("chkReoccureCharge.Values.Text")
        '
        'chkAlwaysCharge
        '
        resources.ApplyResources(Me.chkAlwaysCharge, "chkAlwaysCharge")
        Me.chkAlwaysCharge.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAlwaysCharge.Name = "chkAlwaysCharge"
        Me.chkAlwaysCharge.Values.Text = resources.GetString("chkAlwaysCharge.Values.Text")
        '
        'chkTaxable
        '
        resources.ApplyResources(Me.chkTaxable, "chkTaxable")
        Me.chkTaxable.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkTaxable.Name = "chkTaxable"
        Me.chkTaxable.Values.Text = resources.GetString("chkTaxable.Values.Text")
        '
        'hdrProperties
        '
        resources.ApplyResources(Me.hdrProperties, "hdrProperties")
        Me.hdrProperties.Name = "hdrProperties"
        Me.hdrProperties.Values.Description = ""
        Me.hdrProperties.Values.Heading = resources.GetString("hdrProperties.Values.Heading")
        Me.hdrProperties.Values.Image = Nothing
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Values.Text = resources.GetString("lblDescription.Values.Text")
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        Me.lblName.Values.Text = resources.GetString("lblName.Values.Text")
        '
        'lblDefaultRate
        '
        resources.ApplyResources(Me.lblDefaultRate, "lblDefaultRate")
        Me.lblDefaultRate.Name = "lblDefaultRate"
        Me.lblDefaultRate.Values.Text = resources.GetString("lblDefaultRate.Values.Text")
        '
        'lblAlias
        '
        resources.ApplyResources(Me.lblAlias, "lblAlias")
        Me.lblAlias.Name = "lblAlias"
        Me.lblAlias.Values.Text = resources.GetString("lblAlias.Values.Text")
        '
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, "hdrTitle")
        Me.hdrTitle.Name = "hdrTitle"
        Me.hdrTitle.Values.Description = ""
        Me.hdrTitle.Values.Heading = resources.GetString("hdrTitle.Values.Heading")
        Me.hdrTitle.Values.Image = Nothing
        '
        'ChargeEditForm
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.hdrTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChargeEditForm"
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
        CType(Me.cboMeasurement, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFrequency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents chkActive As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtAlias As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents lblDescription As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtDescription As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblAlias As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents hdrProperties As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents chkTaxable As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkReoccureCharge As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkAlwaysCharge As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkCallLoggingCharge As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents cboFrequency As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboCategory As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboMeasurement As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtDefaultRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblDefaultRate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCategory As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnAddMeasurement As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents btnAddCategory As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents dtpCreationDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents lblCreationDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents chkCRSCharge As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
End Class
