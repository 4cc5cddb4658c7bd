<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VehicleDetailsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VehicleDetailsForm))
        Me.lblState = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblVehicleColor = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblRemark = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblLicenseNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtLicense = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.cboVehicleModel = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblVehicleModel = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtVehicleColor = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblVehicleType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.lblVehicleYear = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboVehicleMake = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.hgMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.cboVehicleYear = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        CType(Me.cboVehicleModel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.cboVehicleMake, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMain.Panel.SuspendLayout()
        Me.hgMain.SuspendLayout()
        CType(Me.cboVehicleYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblState
        '
        resources.ApplyResources(Me.lblState, "lblState")
        Me.lblState.Name = "lblState"
        Me.lblState.Values.Text = resources.GetString("lblState.Values.Text")
        '
        'lblVehicleColor
        '
        resources.ApplyResources(Me.lblVehicleColor, "lblVehicleColor")
        Me.lblVehicleColor.Name = "lblVehicleColor"
        Me.lblVehicleColor.Values.Text = resources.GetString("lblVehicleColor.Values.Text")
        '
        'lblRemark
        '
        resources.ApplyResources(Me.lblRemark, "lblRemark")
        Me.lblRemark.Name = "lblRemark"
        Me.lblRemark.Values.Text = resources.GetString("lblRemark.Values.Text")
        '
        'lblLicenseNo
        '
        resources.ApplyResources(Me.lblLicenseNo, "lblLicenseNo")
        Me.lblLicenseNo.Name = "lblLicenseNo"
        Me.lblLicenseNo.Values.Text = resources.GetString("lblLicenseNo.Values.Text")
        '
        'txtRemark
        '
        Me.txtRemark.AlwaysActive = False
        Me.txtRemark.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Standalone
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'txtState
        '
        Me.txtState.AlwaysActive = False
        Me.txtState.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Standalone
        resources.ApplyResources(Me.txtState, "txtState")
        Me.txtState.Name = "txtState"
        '
        'txtLicense
        '
        Me.txtLicense.AlwaysActive = False
        Me.txtLicense.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Standalone
        resources.ApplyResources(Me.txtLicense, "txtLicense")
        Me.txtLicense.Name = "txtLicense"
        '
        'cboVehicleModel
        '
        Me.cboVehicleModel.AlwaysActive = False
        Me.cboVehicleModel.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboVehicleModel.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboVehicleModel.DropDownWidth = 150
        Me.cboVehicleModel.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Standalone
        resources.ApplyResources(Me.cboVehicleModel, "cboVehicleModel")
        Me.cboVehicleModel.Name = "cboVehicleModel"
        '
        'lblVehicleModel
        '
        resources.ApplyResources(Me.lblVehicleModel, "lblVehicleModel")
        Me.lblVehicleModel.Name = "lblVehicleModel"
        Me.lblVehicleModel.Values.Text = resources.GetString("lblVehicleModel.Values.Text")
        '
        'txtVehicleColor
        '
        Me.txtVehicleColor.AlwaysActive = False
        Me.txtVehicleColor.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Standalone
        resources.ApplyResources(Me.txtVehicleColor, "txtVehicleColor")
        Me.txtVehicleColor.Name = "txtVehicleColor"
        '
        'lblVehicleType
        '
        resources.ApplyResources(Me.lblVehicleType, "lblVehicleType")
        Me.lblVehicleType.Name = "lblVehicleType"
        Me.lblVehicleType.Values.Text = resources.GetString("lblVehicleType.Values.Text")
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.ButtonCommandAlternate
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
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
        'lblVehicleYear
        '
        resources.ApplyResources(Me.lblVehicleYear, "lblVehicleYear")
        Me.lblVehicleYear.Name = "lblVehicleYear"
        Me.lblVehicleYear.Values.Text = resources.GetString("lblVehicleYear.Values.Text")
        '
        'cboVehicleMake
        '
        Me.cboVehicleMake.AlwaysActive = False
        Me.cboVehicleMake.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboVehicleMake.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboVehicleMake.DropDownWidth = 150
        Me.cboVehicleMake.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Standalone
        resources.ApplyResources(Me.cboVehicleMake, "cboVehicleMake")
        Me.cboVehicleMake.Name = "cboVehicleMake"
        '
        'hgMain
        '
        resources.ApplyResources(Me.hgMain, "hgMain")
        Me.hgMain.HeaderVisibleSecondary = False
        Me.hgMain.Name = "hgMain"
        '
        'hgMain.Panel
        '
        Me.hgMain.Panel.Controls.Add(Me.cboVehicleYear)
        Me.hgMain.Panel.Controls.Add(Me.txtRemark)
        Me.hgMain.Panel.Controls.Add(Me.txtState)
        Me.hgMain.Panel.Controls.Add(Me.txtLicense)
        Me.hgMain.Panel.Controls.Add(Me.cboVehicleModel)
        Me.hgMain.Panel.Controls.Add(Me.txtVehicleColor)
        Me.hgMain.Panel.Controls.Add(Me.cboVehicleMake)
        Me.hgMain.Panel.Controls.Add(Me.lblState)
        Me.hgMain.Panel.Controls.Add(Me.lblVehicleColor)
        Me.hgMain.Panel.Controls.Add(Me.lblRemark)
        Me.hgMain.Panel.Controls.Add(Me.lblLicenseNo)
        Me.hgMain.Panel.Controls.Add(Me.lblVehicleModel)
        Me.hgMain.Panel.Controls.Add(Me.lblVehicleYear)
        Me.hgMain.Panel.Controls.Add(Me.lblVehicleType)
        Me.hgMain.ValuesPrimary.Heading = resources.GetString("hgMain.ValuesPrimary.Heading")
        Me.hgMain.ValuesPrimary.Image = CType(resources.GetObject("hgMain.ValuesPrimary.Image"), System.Drawing.Image)
        '
        'cboVehicleYear
        '
        Me.cboVehicleYear.AlwaysActive = False
        Me.cboVehicleYear.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboVehicleYear.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboVehicleYear.DropDownWidth = 150
        Me.cboVehicleYear.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Standalone
        resources.ApplyResources(Me.cboVehicleYear, "cboVehicleYear")
        Me.cboVehicleYear.Name = "cboVehicleYear"
        '
        'frmAddEditVehicle
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.hgMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddEditVehicle"
        Me.ShowInTaskbar = False
        CType(Me.cboVehicleModel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.cboVehicleMake, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.Panel.ResumeLayout(False)
        Me.hgMain.Panel.PerformLayout()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.ResumeLayout(False)
        CType(Me.cboVehicleYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblState As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblVehicleColor As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblRemark As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblLicenseNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtRemark As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtState As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtLicense As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboVehicleModel As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblVehicleModel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtVehicleColor As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblVehicleType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblVehicleYear As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboVehicleMake As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents hgMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents cboVehicleYear As ComponentFactory.Krypton.Toolkit.KryptonComboBox
End Class
