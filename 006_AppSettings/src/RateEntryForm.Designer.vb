<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RateEntryForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RateEntryForm))
        Me.flxgdRate = New FlexCell.Grid()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lnkBusinessSourceRate = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel()
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnGo = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.cboSeason = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblSeason = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboMicroUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblMicroUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboFloor = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblFloorName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboUnitType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboBuilding = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblUnitType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.cboSeason, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboMicroUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'flxgdRate
        '
        Me.flxgdRate.BackColorBkg = System.Drawing.Color.White
        Me.flxgdRate.BorderStyle = FlexCell.BorderStyleEnum.FixedSingle
        Me.flxgdRate.CheckedImage = CType(resources.GetObject("flxgdRate.CheckedImage"), System.Drawing.Bitmap)
        Me.flxgdRate.Cols = 5
        resources.ApplyResources(Me.flxgdRate, "flxgdRate")
        Me.flxgdRate.GridColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.flxgdRate.Name = "flxgdRate"
        Me.flxgdRate.Rows = 10
        Me.flxgdRate.UncheckedImage = CType(resources.GetObject("flxgdRate.UncheckedImage"), System.Drawing.Bitmap)
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.FormMain
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.lnkBusinessSourceRate)
        Me.gbButtons.Panel.Controls.Add(Me.btnOK)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'lnkBusinessSourceRate
        '
        resources.ApplyResources(Me.lnkBusinessSourceRate, "lnkBusinessSourceRate")
        Me.lnkBusinessSourceRate.Name = "lnkBusinessSourceRate"
        Me.lnkBusinessSourceRate.Values.Text = resources.GetString("lnkBusinessSourceRate.Values.Text")
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Values.Text = resources.GetString("btnOK.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'gbMain
        '
        Me.gbMain.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnGo})
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.HeaderVisibleSecondary = False
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.cboSeason)
        Me.gbMain.Panel.Controls.Add(Me.lblSeason)
        Me.gbMain.Panel.Controls.Add(Me.cboMicroUnit)
        Me.gbMain.Panel.Controls.Add(Me.lblMicroUnit)
        Me.gbMain.Panel.Controls.Add(Me.cboUnit)
        Me.gbMain.Panel.Controls.Add(Me.lblUnit)
        Me.gbMain.Panel.Controls.Add(Me.cboFloor)
        Me.gbMain.Panel.Controls.Add(Me.lblFloorName)
        Me.gbMain.Panel.Controls.Add(Me.cboUnitType)
        Me.gbMain.Panel.Controls.Add(Me.cboBuilding)
        Me.gbMain.Panel.Controls.Add(Me.lblUnitType)
        Me.gbMain.Panel.Controls.Add(Me.lblBuildingName)
        Me.gbMain.ValuesPrimary.Heading = resources.GetString("gbMain.ValuesPrimary.Heading")
        Me.gbMain.ValuesPrimary.Image = CType(resources.GetObject("gbMain.ValuesPrimary.Image"), System.Drawing.Image)
        Me.gbMain.ValuesSecondary.Heading = resources.GetString("gbMain.ValuesSecondary.Heading")
        '
        'btnGo
        '
        resources.ApplyResources(Me.btnGo, "btnGo")
        Me.btnGo.UniqueName = "3B663CBB5A824DD76F3F5302CDFADCC9"
        '
        'cboSeason
        '
        Me.cboSeason.AlwaysActive = False
        Me.cboSeason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSeason.DropDownWidth = 200
        Me.cboSeason.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboSeason, "cboSeason")
        Me.cboSeason.Name = "cboSeason"
        '
        'lblSeason
        '
        resources.ApplyResources(Me.lblSeason, "lblSeason")
        Me.lblSeason.Name = "lblSeason"
        Me.lblSeason.Values.Text = resources.GetString("lblSeason.Values.Text")
        '
        'cboMicroUnit
        '
        Me.cboMicroUnit.AlwaysActive = False
        Me.cboMicroUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMicroUnit.DropDownWidth = 200
        Me.cboMicroUnit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboMicroUnit, "cboMicroUnit")
        Me.cboMicroUnit.Name = "cboMicroUnit"
        '
        'lblMicroUnit
        '
        resources.ApplyResources(Me.lblMicroUnit, "lblMicroUnit")
        Me.lblMicroUnit.Name = "lblMicroUnit"
        Me.lblMicroUnit.Values.Text = resources.GetString("lblMicroUnit.Values.Text")
        '
        'cboUnit
        '
        Me.cboUnit.AlwaysActive = False
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.DropDownWidth = 200
        Me.cboUnit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnit, "cboUnit")
        Me.cboUnit.Name = "cboUnit"
        '
        'lblUnit
        '
        resources.ApplyResources(Me.lblUnit, "lblUnit")
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Values.Text = resources.GetString("lblUnit.Values.Text")
        '
        'cboFloor
        '
        Me.cboFloor.AlwaysActive = False
        Me.cboFloor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloor.DropDownWidth = 200
        Me.cboFloor.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFloor, "cboFloor")
        Me.cboFloor.Name = "cboFloor"
        '
        'lblFloorName
        '
        resources.ApplyResources(Me.lblFloorName, "lblFloorName")
        Me.lblFloorName.Name = "lblFloorName"
        Me.lblFloorName.Values.Text = resources.GetString("lblFloorName.Values.Text")
        '
        'cboUnitType
        '
        Me.cboUnitType.AlwaysActive = False
        Me.cboUnitType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitType.DropDownWidth = 200
        Me.cboUnitType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnitType, "cboUnitType")
        Me.cboUnitType.Name = "cboUnitType"
        '
        'cboBuilding
        '
        Me.cboBuilding.AlwaysActive = False
        Me.cboBuilding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuilding.DropDownWidth = 200
        Me.cboBuilding.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBuilding, "cboBuilding")
        Me.cboBuilding.Name = "cboBuilding"
        '
        'lblUnitType
        '
        resources.ApplyResources(Me.lblUnitType, "lblUnitType")
        Me.lblUnitType.Name = "lblUnitType"
        Me.lblUnitType.Values.Text = resources.GetString("lblUnitType.Values.Text")
        '
        'lblBuildingName
        '
        resources.ApplyResources(Me.lblBuildingName, "lblBuildingName")
        Me.lblBuildingName.Name = "lblBuildingName"
        Me.lblBuildingName.Values.Text = resources.GetString("lblBuildingName.Values.Text")
        '
        'RateEntryForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.flxgdRate)
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RateEntryForm"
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
        CType(Me.cboSeason, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboMicroUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents flxgdRate As FlexCell.Grid
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnGo As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents cboUnitType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboBuilding As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblUnitType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblBuildingName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboFloor As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblFloorName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboUnit As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboSeason As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblSeason As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboMicroUnit As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblMicroUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lnkBusinessSourceRate As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
End Class
