<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RateSettingsForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RateSettingsForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnUpdateClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnUpdate = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.hgDays = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnAll = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.chkSunday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkSaturday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkMonDay = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkTuesDay = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkFriday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkWednesday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkThrusday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.cboPetRate = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboChildRate = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboInfantRate = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboAdultRate = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboTeenRate = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboBaseRate_Perce = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.dtpToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.lblToDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.dtpFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.lblFromDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.chkPetRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtPetRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkInfantRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtInfantRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkTeenRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtTeenRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkChildRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtChildRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkAdultRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtAdultRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtBaseRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboRateType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblRateType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblUnitType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboUnitType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.hgDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDays.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgDays.Panel.SuspendLayout()
        Me.hgDays.SuspendLayout()
        CType(Me.cboPetRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboChildRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboInfantRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAdultRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTeenRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBaseRate_Perce, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboRateType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnUpdateClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnUpdate)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'btnUpdateClose
        '
        resources.ApplyResources(Me.btnUpdateClose, "btnUpdateClose")
        Me.btnUpdateClose.Name = "btnUpdateClose"
        Me.btnUpdateClose.StateCommon.Content.LongText.ColorAlign = ComponentFactory.Krypton.Toolkit.PaletteRectangleAlign.Form
        Me.btnUpdateClose.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btnUpdateClose.StateCommon.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btnUpdateClose.Values.Text = resources.GetString("btnUpdateClose.Values.Text")
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Values.Text = resources.GetString("btnUpdate.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'gbTop
        '
        resources.ApplyResources(Me.gbTop, "gbTop")
        Me.gbTop.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.gbTop.HeaderVisibleSecondary = False
        Me.gbTop.Name = "gbTop"
        '
        'gbTop.Panel
        '
        Me.gbTop.Panel.Controls.Add(Me.hgDays)
        Me.gbTop.Panel.Controls.Add(Me.cboPetRate)
        Me.gbTop.Panel.Controls.Add(Me.cboChildRate)
        Me.gbTop.Panel.Controls.Add(Me.cboInfantRate)
        Me.gbTop.Panel.Controls.Add(Me.cboAdultRate)
        Me.gbTop.Panel.Controls.Add(Me.cboTeenRate)
        Me.gbTop.Panel.Controls.Add(Me.cboBaseRate_Perce)
        Me.gbTop.Panel.Controls.Add(Me.dtpToDate)
        Me.gbTop.Panel.Controls.Add(Me.lblToDate)
        Me.gbTop.Panel.Controls.Add(Me.dtpFromDate)
        Me.gbTop.Panel.Controls.Add(Me.lblFromDate)
        Me.gbTop.Panel.Controls.Add(Me.chkPetRate)
        Me.gbTop.Panel.Controls.Add(Me.txtPetRate)
        Me.gbTop.Panel.Controls.Add(Me.chkInfantRate)
        Me.gbTop.Panel.Controls.Add(Me.txtInfantRate)
        Me.gbTop.Panel.Controls.Add(Me.chkTeenRate)
        Me.gbTop.Panel.Controls.Add(Me.txtTeenRate)
        Me.gbTop.Panel.Controls.Add(Me.chkChildRate)
        Me.gbTop.Panel.Controls.Add(Me.txtChildRate)
        Me.gbTop.Panel.Controls.Add(Me.chkAdultRate)
        Me.gbTop.Panel.Controls.Add(Me.txtAdultRate)
        Me.gbTop.Panel.Controls.Add(Me.chkRate)
        Me.gbTop.Panel.Controls.Add(Me.txtBaseRate)
        Me.gbTop.Panel.Controls.Add(Me.cboRateType)
        Me.gbTop.Panel.Controls.Add(Me.lblRateType)
        Me.gbTop.Panel.Controls.Add(Me.lblUnitType)
        Me.gbTop.Panel.Controls.Add(Me.cboUnitType)
        Me.gbTop.ValuesPrimary.Heading = resources.GetString("gbTop.ValuesPrimary.Heading")
        Me.gbTop.ValuesPrimary.Image = Nothing
        '
        'hgDays
        '
        Me.hgDays.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnAll})
        Me.hgDays.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgDays.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgDays, "hgDays")
        Me.hgDays.Name = "hgDays"
        '
        'hgDays.Panel
        '
        Me.hgDays.Panel.Controls.Add(Me.chkSunday)
        Me.hgDays.Panel.Controls.Add(Me.chkSaturday)
        Me.hgDays.Panel.Controls.Add(Me.chkMonDay)
        Me.hgDays.Panel.Controls.Add(Me.chkTuesDay)
        Me.hgDays.Panel.Controls.Add(Me.chkFriday)
        Me.hgDays.Panel.Controls.Add(Me.chkWednesday)
        Me.hgDays.Panel.Controls.Add(Me.chkThrusday)
        Me.hgDays.ValuesPrimary.Heading = resources.GetString("hgDays.ValuesPrimary.Heading")
        Me.hgDays.ValuesPrimary.Image = Nothing
        '
        'btnAll
        '
        resources.ApplyResources(Me.btnAll, "btnAll")
        Me.btnAll.UniqueName = "8BB1305361384BE68BB1305361384BE6"
        '
        'chkSunday
        '
        resources.ApplyResources(Me.chkSunday, "chkSunday")
        Me.chkSunday.Name = "chkSunday"
        Me.chkSunday.Values.Text = resources.GetString("chkSunday.Values.Text")
        '
        'chkSaturday
        '
        resources.ApplyResources(Me.chkSaturday, "chkSaturday")
        Me.chkSaturday.Name = "chkSaturday"
        Me.chkSaturday.StateNormal.LongText.Color1 = System.Drawing.Color.Red
        Me.chkSaturday.Values.Text = resources.GetString("chkSaturday.Values.Text")
        '
        'chkMonDay
        '
        resources.ApplyResources(Me.chkMonDay, "chkMonDay")
        Me.chkMonDay.Name = "chkMonDay"
        Me.chkMonDay.Values.Text = resources.GetString("chkMonDay.Values.Text")
        '
        'chkTuesDay
        '
        resources.ApplyResources(Me.chkTuesDay, "chkTuesDay")
        Me.chkTuesDay.Name = "chkTuesDay"
        Me.chkTuesDay.Values.Text = resources.GetString("chkTuesDay.Values.Text")
        '
        'chkFriday
        '
        resources.ApplyResources(Me.chkFriday, "chkFriday")
        Me.chkFriday.Name = "chkFriday"
        Me.chkFriday.Values.Text = resources.GetString("chkFriday.Values.Text")
        '
        'chkWednesday
        '
        resources.ApplyResources(Me.chkWednesday, "chkWednesday")
        Me.chkWednesday.Name = "chkWednesday"
        Me.chkWednesday.Values.Text = resources.GetString("chkWednesday.Values.Text")
        '
        'chkThrusday
        '
        resources.ApplyResources(Me.chkThrusday, "chkThrusday")
        Me.chkThrusday.Name = "chkThrusday"
        Me.chkThrusday.Values.Text = resources.GetString("chkThrusday.Values.Text")
        '
        'cboPetRate
        '
        Me.cboPetRate.AlwaysActive = False
        Me.cboPetRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPetRate.DropDownWidth = 200
        resources.ApplyResources(Me.cboPetRate, "cboPetRate")
        Me.cboPetRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboPetRate.Name = "cboPetRate"
        '
        'cboChildRate
        '
        Me.cboChildRate.AlwaysActive = False
        Me.cboChildRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChildRate.DropDownWidth = 200
        resources.ApplyResources(Me.cboChildRate, "cboChildRate")
        Me.cboChildRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboChildRate.Name = "cboChildRate"
        '
        'cboInfantRate
        '
        Me.cboInfantRate.AlwaysActive = False
        Me.cboInfantRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInfantRate.DropDownWidth = 200
        resources.ApplyResources(Me.cboInfantRate, "cboInfantRate")
        Me.cboInfantRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboInfantRate.Name = "cboInfantRate"
        '
        'cboAdultRate
        '
        Me.cboAdultRate.AlwaysActive = False
        Me.cboAdultRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdultRate.DropDownWidth = 200
        resources.ApplyResources(Me.cboAdultRate, "cboAdultRate")
        Me.cboAdultRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboAdultRate.Name = "cboAdultRate"
        '
        'cboTeenRate
        '
        Me.cboTeenRate.AlwaysActive = False
        Me.cboTeenRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeenRate.DropDownWidth = 200
        resources.ApplyResources(Me.cboTeenRate, "cboTeenRate")
        Me.cboTeenRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboTeenRate.Name = "cboTeenRate"
        '
        'cboBaseRate_Perce
        '
        Me.cboBaseRate_Perce.AlwaysActive = False
        Me.cboBaseRate_Perce.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBaseRate_Perce.DropDownWidth = 200
        resources.ApplyResources(Me.cboBaseRate_Perce, "cboBaseRate_Perce")
        Me.cboBaseRate_Perce.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboBaseRate_Perce.Name = "cboBaseRate_Perce"
        '
        'dtpToDate
        '
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpToDate, "dtpToDate")
        Me.dtpToDate.Name = "dtpToDate"
        '
        'lblToDate
        '
        resources.ApplyResources(Me.lblToDate, "lblToDate")
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Values.Text = resources.GetString("lblToDate.Values.Text")
        '
        'dtpFromDate
        '
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpFromDate, "dtpFromDate")
        Me.dtpFromDate.Name = "dtpFromDate"
        '
        'lblFromDate
        '
        resources.ApplyResources(Me.lblFromDate, "lblFromDate")
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.Values.Text = resources.GetString("lblFromDate.Values.Text")
        '
        'chkPetRate
        '
        resources.ApplyResources(Me.chkPetRate, "chkPetRate")
        Me.chkPetRate.Name = "chkPetRate"
        Me.chkPetRate.Values.Text = resources.GetString("chkPetRate.Values.Text")
        '
        'txtPetRate
        '
        Me.txtPetRate.AlwaysActive = False
        resources.ApplyResources(Me.txtPetRate, "txtPetRate")
        Me.txtPetRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtPetRate.Name = "txtPetRate"
        '
        'chkInfantRate
        '
        resources.ApplyResources(Me.chkInfantRate, "chkInfantRate")
        Me.chkInfantRate.Name = "chkInfantRate"
        Me.chkInfantRate.Values.Text = resources.GetString("chkInfantRate.Values.Text")
        '
        'txtInfantRate
        '
        Me.txtInfantRate.AlwaysActive = False
        resources.ApplyResources(Me.txtInfantRate, "txtInfantRate")
        Me.txtInfantRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtInfantRate.Name = "txtInfantRate"
        '
        'chkTeenRate
        '
        resources.ApplyResources(Me.chkTeenRate, "chkTeenRate")
        Me.chkTeenRate.Name = "chkTeenRate"
        Me.chkTeenRate.Values.Text = resources.GetString("chkTeenRate.Values.Text")
        '
        'txtTeenRate
        '
        Me.txtTeenRate.AlwaysActive = False
        resources.ApplyResources(Me.txtTeenRate, "txtTeenRate")
        Me.txtTeenRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtTeenRate.Name = "txtTeenRate"
        '
        'chkChildRate
        '
        resources.ApplyResources(Me.chkChildRate, "chkChildRate")
        Me.chkChildRate.Name = "chkChildRate"
        Me.chkChildRate.Values.Text = resources.GetString("chkChildRate.Values.Text")
        '
        'txtChildRate
        '
        Me.txtChildRate.AlwaysActive = False
        resources.ApplyResources(Me.txtChildRate, "txtChildRate")
        Me.txtChildRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtChildRate.Name = "txtChildRate"
        '
        'chkAdultRate
        '
        resources.ApplyResources(Me.chkAdultRate, "chkAdultRate")
        Me.chkAdultRate.Name = "chkAdultRate"
        Me.chkAdultRate.Values.Text = resources.GetString("chkAdultRate.Values.Text")
        '
        'txtAdultRate
        '
        Me.txtAdultRate.AlwaysActive = False
        resources.ApplyResources(Me.txtAdultRate, "txtAdultRate")
        Me.txtAdultRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtAdultRate.Name = "txtAdultRate"
        '
        'chkRate
        '
        resources.ApplyResources(Me.chkRate, "chkRate")
        Me.chkRate.Name = "chkRate"
        Me.chkRate.Values.Text = resources.GetString("chkRate.Values.Text")
        '
        'txtBaseRate
        '
        Me.txtBaseRate.AlwaysActive = False
        resources.ApplyResources(Me.txtBaseRate, "txtBaseRate")
        Me.txtBaseRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtBaseRate.Name = "txtBaseRate"
        '
        'cboRateType
        '
        Me.cboRateType.AlwaysActive = False
        Me.cboRateType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRateType.DropDownWidth = 200
        Me.cboRateType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboRateType, "cboRateType")
        Me.cboRateType.Name = "cboRateType"
        '
        'lblRateType
        '
        resources.ApplyResources(Me.lblRateType, "lblRateType")
        Me.lblRateType.Name = "lblRateType"
        Me.lblRateType.Values.Text = resources.GetString("lblRateType.Values.Text")
        '
        'lblUnitType
        '
        resources.ApplyResources(Me.lblUnitType, "lblUnitType")
        Me.lblUnitType.Name = "lblUnitType"
        Me.lblUnitType.Values.Text = resources.GetString("lblUnitType.Values.Text")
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
        'RateSettingsForm
        '
        Me.AcceptButton = Me.btnUpdate
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.gbTop)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RateSettingsForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(False)
        Me.gbTop.Panel.PerformLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.ResumeLayout(False)
        CType(Me.hgDays.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDays.Panel.ResumeLayout(False)
        Me.hgDays.Panel.PerformLayout()
        CType(Me.hgDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDays.ResumeLayout(False)
        CType(Me.cboPetRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboChildRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboInfantRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAdultRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTeenRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBaseRate_Perce, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboRateType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents chkPetRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtPetRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkInfantRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtInfantRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkTeenRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtTeenRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkChildRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtChildRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkAdultRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtAdultRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtBaseRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboRateType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblRateType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblUnitType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboUnitType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents dtpToDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents lblToDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpFromDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents lblFromDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents chkTuesDay As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkSaturday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkWednesday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkFriday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkSunday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkThrusday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkMonDay As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnUpdate As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents cboBaseRate_Perce As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboTeenRate As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboInfantRate As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboAdultRate As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboPetRate As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboChildRate As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents btnUpdateClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgDays As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnAll As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
End Class
