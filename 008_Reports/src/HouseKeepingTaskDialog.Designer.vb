Imports ComponentFactory.Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HouseKeepingTaskDialog
  Inherits KryptonForm

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  Private components As System.ComponentModel.IContainer

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HouseKeepingTaskDialog))
    Me.hgHKTaskSetting = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
    Me.btnCheckAll = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
    Me.btnDefault = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
    Me.btnShowAllDays = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
    Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
    Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
    Me.lblHeaderSelectionMsg = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.lblDateSelectionMsg = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton()
    Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
    Me.KryptonContextMenuItem1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
    Me.KryptonContextMenuItem2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
    Me.KryptonContextMenuItems2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems()
    Me.cmsHKTaskSelect = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.mnuCheckAll = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuUnCheckedAll = New System.Windows.Forms.ToolStripMenuItem()
    Me.chkSunday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
    Me.chkSaturday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
    Me.chkMonDay = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
    Me.chkTuesDay = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
    Me.chkFriday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
    Me.chkWednesday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
    Me.chkThrusday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
    Me.KryptonHeaderGroup1 = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
    Me.lblType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.grpDailyFrequency = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
    Me.lblDaysTitle = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.FrequencyCount = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
    Me.grpWeeklyFrequency = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
    Me.btnApply = New ComponentFactory.Krypton.Toolkit.KryptonButton()
    Me.cboHKFreqType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
    CType(Me.hgHKTaskSetting, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.hgHKTaskSetting.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.hgHKTaskSetting.Panel.SuspendLayout()
    Me.hgHKTaskSetting.SuspendLayout()
    CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.gbButtons.Panel.SuspendLayout()
    Me.gbButtons.SuspendLayout()
    Me.cmsHKTaskSelect.SuspendLayout()
    CType(Me.KryptonHeaderGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.KryptonHeaderGroup1.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.KryptonHeaderGroup1.Panel.SuspendLayout()
    Me.KryptonHeaderGroup1.SuspendLayout()
    CType(Me.grpDailyFrequency, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.grpDailyFrequency.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.grpDailyFrequency.Panel.SuspendLayout()
    Me.grpDailyFrequency.SuspendLayout()
    CType(Me.grpWeeklyFrequency, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.grpWeeklyFrequency.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.grpWeeklyFrequency.Panel.SuspendLayout()
    Me.grpWeeklyFrequency.SuspendLayout()
    CType(Me.cboHKFreqType, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'hgHKTaskSetting
    '
    Me.hgHKTaskSetting.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnCheckAll, Me.btnDefault, Me.btnShowAllDays})
    resources.ApplyResources(Me.hgHKTaskSetting, "hgHKTaskSetting")
    Me.hgHKTaskSetting.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
    Me.hgHKTaskSetting.Name = "hgHKTaskSetting"
    '
    'hgHKTaskSetting.Panel
    '
    Me.hgHKTaskSetting.Panel.Controls.Add(Me.dgList)
    Me.hgHKTaskSetting.StateNormal.HeaderPrimary.Content.LongText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
    Me.hgHKTaskSetting.ValuesPrimary.Heading = resources.GetString("hgHKTaskSetting.ValuesPrimary.Heading")
    Me.hgHKTaskSetting.ValuesPrimary.Image = Nothing
    Me.hgHKTaskSetting.ValuesSecondary.Heading = resources.GetString("hgHKTaskSetting.ValuesSecondary.Heading")
    '
    'btnCheckAll
    '
    resources.ApplyResources(Me.btnCheckAll, "btnCheckAll")
    Me.btnCheckAll.UniqueName = "btnCheckAll"
    '
    'btnDefault
    '
    resources.ApplyResources(Me.btnDefault, "btnDefault")
    Me.btnDefault.UniqueName = "btnDefault"
    '
    'btnShowAllDays
    '
    resources.ApplyResources(Me.btnShowAllDays, "btnShowAllDays")
    Me.btnShowAllDays.UniqueName = "btnShowAllDays"
    '
    'dgList
    '
    Me.dgList.AllowUserToAddRows = False
    Me.dgList.AllowUserToDeleteRows = False
    resources.ApplyResources(Me.dgList, "dgList")
    Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
    Me.dgList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
    Me.dgList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
    Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
    Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
    Me.dgList.HideOuterBorders = True
    Me.dgList.Name = "dgList"
    Me.dgList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
    Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.dgList.StandardTab = True
    Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
    '
    'gbButtons
    '
    resources.ApplyResources(Me.gbButtons, "gbButtons")
    Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.HeaderDockInactive
    Me.gbButtons.Name = "gbButtons"
    '
    'gbButtons.Panel
    '
    Me.gbButtons.Panel.Controls.Add(Me.lblHeaderSelectionMsg)
    Me.gbButtons.Panel.Controls.Add(Me.lblDateSelectionMsg)
    Me.gbButtons.Panel.Controls.Add(Me.btnOK)
    Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
    '
    'lblHeaderSelectionMsg
    '
    resources.ApplyResources(Me.lblHeaderSelectionMsg, "lblHeaderSelectionMsg")
    Me.lblHeaderSelectionMsg.Name = "lblHeaderSelectionMsg"
    Me.lblHeaderSelectionMsg.Values.Text = resources.GetString("lblHeaderSelectionMsg.Values.Text")
    '
    'lblDateSelectionMsg
    '
    resources.ApplyResources(Me.lblDateSelectionMsg, "lblDateSelectionMsg")
    Me.lblDateSelectionMsg.Name = "lblDateSelectionMsg"
    Me.lblDateSelectionMsg.Values.Text = resources.GetString("lblDateSelectionMsg.Values.Text")
    '
    'btnOK
    '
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
    'KryptonContextMenuItem1
    '
    resources.ApplyResources(Me.KryptonContextMenuItem1, "KryptonContextMenuItem1")
    '
    'KryptonContextMenuItem2
    '
    resources.ApplyResources(Me.KryptonContextMenuItem2, "KryptonContextMenuItem2")
    '
    'cmsHKTaskSelect
    '
    resources.ApplyResources(Me.cmsHKTaskSelect, "cmsHKTaskSelect")
    Me.cmsHKTaskSelect.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCheckAll, Me.mnuUnCheckedAll})
    Me.cmsHKTaskSelect.Name = "cmsHKTaskSelect"
    '
    'mnuCheckAll
    '
    Me.mnuCheckAll.Name = "mnuCheckAll"
    resources.ApplyResources(Me.mnuCheckAll, "mnuCheckAll")
    '
    'mnuUnCheckedAll
    '
    Me.mnuUnCheckedAll.Name = "mnuUnCheckedAll"
    resources.ApplyResources(Me.mnuUnCheckedAll, "mnuUnCheckedAll")
    '
    'chkSunday
    '
    Me.chkSunday.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
    resources.ApplyResources(Me.chkSunday, "chkSunday")
    Me.chkSunday.Name = "chkSunday"
    Me.chkSunday.Tag = "0"
    Me.chkSunday.Values.Text = resources.GetString("chkSunday.Values.Text")
    '
    'chkSaturday
    '
    Me.chkSaturday.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
    resources.ApplyResources(Me.chkSaturday, "chkSaturday")
    Me.chkSaturday.Name = "chkSaturday"
    Me.chkSaturday.StateNormal.LongText.Color1 = System.Drawing.Color.Red
    Me.chkSaturday.Tag = "6"
    Me.chkSaturday.Values.Text = resources.GetString("chkSaturday.Values.Text")
    '
    'chkMonDay
    '
    Me.chkMonDay.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
    resources.ApplyResources(Me.chkMonDay, "chkMonDay")
    Me.chkMonDay.Name = "chkMonDay"
    Me.chkMonDay.Tag = "1"
    Me.chkMonDay.Values.Text = resources.GetString("chkMonDay.Values.Text")
    '
    'chkTuesDay
    '
    Me.chkTuesDay.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
    resources.ApplyResources(Me.chkTuesDay, "chkTuesDay")
    Me.chkTuesDay.Name = "chkTuesDay"
    Me.chkTuesDay.Tag = "2"
    Me.chkTuesDay.Values.Text = resources.GetString("chkTuesDay.Values.Text")
    '
    'chkFriday
    '
    Me.chkFriday.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
    resources.ApplyResources(Me.chkFriday, "chkFriday")
    Me.chkFriday.Name = "chkFriday"
    Me.chkFriday.Tag = "5"
    Me.chkFriday.Values.Text = resources.GetString("chkFriday.Values.Text")
    '
    'chkWednesday
    '
    Me.chkWednesday.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
    resources.ApplyResources(Me.chkWednesday, "chkWednesday")
    Me.chkWednesday.Name = "chkWednesday"
    Me.chkWednesday.Tag = "3"
    Me.chkWednesday.Values.Text = resources.GetString("chkWednesday.Values.Text")
    '
    'chkThrusday
    '
    Me.chkThrusday.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
    resources.ApplyResources(Me.chkThrusday, "chkThrusday")
    Me.chkThrusday.Name = "chkThrusday"
    Me.chkThrusday.Tag = "4"
    Me.chkThrusday.Values.Text = resources.GetString("chkThrusday.Values.Text")
    '
    'KryptonHeaderGroup1
    '
    resources.ApplyResources(Me.KryptonHeaderGroup1, "KryptonHeaderGroup1")
    Me.KryptonHeaderGroup1.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
    Me.KryptonHeaderGroup1.HeaderVisibleSecondary = False
    Me.KryptonHeaderGroup1.Name = "KryptonHeaderGroup1"
    '
    'KryptonHeaderGroup1.Panel
    '
    Me.KryptonHeaderGroup1.Panel.Controls.Add(Me.lblType)
    Me.KryptonHeaderGroup1.Panel.Controls.Add(Me.grpDailyFrequency)
    Me.KryptonHeaderGroup1.Panel.Controls.Add(Me.grpWeeklyFrequency)
    Me.KryptonHeaderGroup1.Panel.Controls.Add(Me.btnApply)
    Me.KryptonHeaderGroup1.Panel.Controls.Add(Me.cboHKFreqType)
    Me.KryptonHeaderGroup1.ValuesPrimary.Heading = resources.GetString("KryptonHeaderGroup1.ValuesPrimary.Heading")
    Me.KryptonHeaderGroup1.ValuesPrimary.Image = Nothing
    '
    'lblType
    '
    resources.ApplyResources(Me.lblType, "lblType")
    Me.lblType.Name = "lblType"
    Me.lblType.Values.Text = resources.GetString("lblType.Values.Text")
    '
    'grpDailyFrequency
    '
    resources.ApplyResources(Me.grpDailyFrequency, "grpDailyFrequency")
    Me.grpDailyFrequency.Name = "grpDailyFrequency"
    '
    'grpDailyFrequency.Panel
    '
    Me.grpDailyFrequency.Panel.Controls.Add(Me.lblDaysTitle)
    Me.grpDailyFrequency.Panel.Controls.Add(Me.FrequencyCount)
    '
    'lblDaysTitle
    '
    resources.ApplyResources(Me.lblDaysTitle, "lblDaysTitle")
    Me.lblDaysTitle.Name = "lblDaysTitle"
    Me.lblDaysTitle.Values.Text = resources.GetString("lblDaysTitle.Values.Text")
    '
    'FrequencyCount
    '
    Me.FrequencyCount.AlwaysActive = False
    Me.FrequencyCount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.FrequencyCount, "FrequencyCount")
    Me.FrequencyCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.FrequencyCount.Name = "FrequencyCount"
    Me.FrequencyCount.ReadOnly = True
    Me.FrequencyCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
    '
    'grpWeeklyFrequency
    '
    resources.ApplyResources(Me.grpWeeklyFrequency, "grpWeeklyFrequency")
    Me.grpWeeklyFrequency.Name = "grpWeeklyFrequency"
    '
    'grpWeeklyFrequency.Panel
    '
    Me.grpWeeklyFrequency.Panel.Controls.Add(Me.chkSunday)
    Me.grpWeeklyFrequency.Panel.Controls.Add(Me.chkSaturday)
    Me.grpWeeklyFrequency.Panel.Controls.Add(Me.chkFriday)
    Me.grpWeeklyFrequency.Panel.Controls.Add(Me.chkThrusday)
    Me.grpWeeklyFrequency.Panel.Controls.Add(Me.chkTuesDay)
    Me.grpWeeklyFrequency.Panel.Controls.Add(Me.chkMonDay)
    Me.grpWeeklyFrequency.Panel.Controls.Add(Me.chkWednesday)
    '
    'btnApply
    '
    resources.ApplyResources(Me.btnApply, "btnApply")
    Me.btnApply.Name = "btnApply"
    Me.btnApply.Values.Text = resources.GetString("btnApply.Values.Text")
    '
    'cboHKFreqType
    '
    Me.cboHKFreqType.AlwaysActive = False
    Me.cboHKFreqType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
    Me.cboHKFreqType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
    Me.cboHKFreqType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboHKFreqType.DropDownWidth = 119
    Me.cboHKFreqType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.cboHKFreqType, "cboHKFreqType")
    Me.cboHKFreqType.Name = "cboHKFreqType"
    '
    'HouseKeepingTaskDialog
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.CancelButton = Me.btnCancel
    resources.ApplyResources(Me, "$this")
    Me.Controls.Add(Me.hgHKTaskSetting)
    Me.Controls.Add(Me.gbButtons)
    Me.Controls.Add(Me.KryptonHeaderGroup1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "HouseKeepingTaskDialog"
    Me.ShowInTaskbar = False
    CType(Me.hgHKTaskSetting.Panel, System.ComponentModel.ISupportInitialize).EndInit()
    Me.hgHKTaskSetting.Panel.ResumeLayout(False)
    CType(Me.hgHKTaskSetting, System.ComponentModel.ISupportInitialize).EndInit()
    Me.hgHKTaskSetting.ResumeLayout(False)
    CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
    Me.gbButtons.Panel.ResumeLayout(False)
    Me.gbButtons.Panel.PerformLayout()
    CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
    Me.gbButtons.ResumeLayout(False)
    Me.cmsHKTaskSelect.ResumeLayout(False)
    CType(Me.KryptonHeaderGroup1.Panel, System.ComponentModel.ISupportInitialize).EndInit()
    Me.KryptonHeaderGroup1.Panel.ResumeLayout(False)
    Me.KryptonHeaderGroup1.Panel.PerformLayout()
    CType(Me.KryptonHeaderGroup1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.KryptonHeaderGroup1.ResumeLayout(False)
    CType(Me.grpDailyFrequency.Panel, System.ComponentModel.ISupportInitialize).EndInit()
    Me.grpDailyFrequency.Panel.ResumeLayout(False)
    Me.grpDailyFrequency.Panel.PerformLayout()
    CType(Me.grpDailyFrequency, System.ComponentModel.ISupportInitialize).EndInit()
    Me.grpDailyFrequency.ResumeLayout(False)
    CType(Me.grpWeeklyFrequency.Panel, System.ComponentModel.ISupportInitialize).EndInit()
    Me.grpWeeklyFrequency.Panel.ResumeLayout(False)
    Me.grpWeeklyFrequency.Panel.PerformLayout()
    CType(Me.grpWeeklyFrequency, System.ComponentModel.ISupportInitialize).EndInit()
    Me.grpWeeklyFrequency.ResumeLayout(False)
    CType(Me.cboHKFreqType, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

  Friend WithEvents hgHKTaskSetting As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
  Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
  Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
  Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
  Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
  Friend WithEvents btnCheckAll As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
  Friend WithEvents btnDefault As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
  Friend WithEvents KryptonContextMenuItem1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
  Friend WithEvents KryptonContextMenuItem2 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
  Friend WithEvents KryptonContextMenuItems2 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
  Friend WithEvents cmsHKTaskSelect As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents mnuCheckAll As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents mnuUnCheckedAll As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents lblHeaderSelectionMsg As ComponentFactory.Krypton.Toolkit.KryptonLabel
  Friend WithEvents lblDateSelectionMsg As ComponentFactory.Krypton.Toolkit.KryptonLabel
  Friend WithEvents btnShowAllDays As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
  Friend WithEvents chkSunday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
  Friend WithEvents chkSaturday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
  Friend WithEvents chkMonDay As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
  Friend WithEvents chkTuesDay As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
  Friend WithEvents chkFriday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
  Friend WithEvents chkWednesday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
  Friend WithEvents chkThrusday As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
  Friend WithEvents KryptonHeaderGroup1 As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
  Friend WithEvents cboHKFreqType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
  Friend WithEvents FrequencyCount As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
  Friend WithEvents lblDaysTitle As ComponentFactory.Krypton.Toolkit.KryptonLabel
  Friend WithEvents btnApply As ComponentFactory.Krypton.Toolkit.KryptonButton
  Friend WithEvents grpDailyFrequency As ComponentFactory.Krypton.Toolkit.KryptonGroup
  Friend WithEvents grpWeeklyFrequency As ComponentFactory.Krypton.Toolkit.KryptonGroup
  Friend WithEvents lblType As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
