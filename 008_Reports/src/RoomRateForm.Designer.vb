<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RoomRateForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm


#Region "Windows Form Designer generated code "

    'KryptonForm overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal e As Boolean)
        If e Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(e)
    End Sub


    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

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
    Friend WithEvents btnUpdateClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgDays As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnAll As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents hgDateMonth As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnToday As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnThisWeek As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnNextWeek As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnThisWeekEnd As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnNextWeekEnd As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnThisMonth As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents dgPlanType As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents chkAllUnitType As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dgUnitType As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents hgPlanType As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents chkRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkAdultRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkChildRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkTeenRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkInfantRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkPetRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents cboBaseRate_Perce As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboTeenRate As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboAdultRate As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboInfantRate As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboChildRate As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboPetRate As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents txtPetRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtInfantRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtTeenRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtChildRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtAdultRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtBaseRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkAllPlanType As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents hgUnitType As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnCalendarYear As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents lblLastUpdateroomType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblLastUpdatePlanType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents btnCurrentDateYear As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RoomRateForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lblLastUpdateroomType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblLastUpdatePlanType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btnUpdateClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnUpdate = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgDays = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnAll = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.chkSunday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkSaturday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkMonDay = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkTuesDay = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkFriday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkWednesday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkThrusday = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.hgPlanType = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.chkAllPlanType = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.dgPlanType = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.chkAllUnitType = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.dgUnitType = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.hgDateMonth = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnToday = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnThisWeek = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnNextWeek = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnThisWeekEnd = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnNextWeekEnd = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnThisMonth = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnCalendarYear = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnCurrentDateYear = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.dtpFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.lblFromDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblToDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.dtpToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.chkRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkAdultRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkChildRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkTeenRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkInfantRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkPetRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.cboBaseRate_Perce = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboTeenRate = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboAdultRate = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboInfantRate = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboChildRate = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboPetRate = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.txtPetRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtInfantRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtTeenRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtChildRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtAdultRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtBaseRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.hgUnitType = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.hgDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDays.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgDays.Panel.SuspendLayout()
        Me.hgDays.SuspendLayout()
        CType(Me.hgPlanType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgPlanType.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgPlanType.Panel.SuspendLayout()
        Me.hgPlanType.SuspendLayout()
        CType(Me.dgPlanType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDateMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDateMonth.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgDateMonth.Panel.SuspendLayout()
        Me.hgDateMonth.SuspendLayout()
        CType(Me.cboBaseRate_Perce, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTeenRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAdultRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboInfantRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboChildRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPetRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.hgUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgUnitType.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgUnitType.Panel.SuspendLayout()
        Me.hgUnitType.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelClient
        Me.gbButtons.Name = "gbButtons"
        Me.gbButtons.Panel.Controls.Add(Me.lblLastUpdateroomType)
        Me.gbButtons.Panel.Controls.Add(Me.lblLastUpdatePlanType)
        Me.gbButtons.Panel.Controls.Add(Me.btnUpdate)
        Me.gbButtons.Panel.Controls.Add(Me.btnUpdateClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'lblLastUpdateroomType
        '
        resources.ApplyResources(Me.lblLastUpdateroomType, "lblLastUpdateroomType")
        Me.lblLastUpdateroomType.Name = "lblLastUpdateroomType"
        Me.lblLastUpdateroomType.Values.Text = resources.GetString("lblLastUpdateroomType.Values.Text")
        '
        'lblLastUpdatePlanType
        '
        resources.ApplyResources(Me.lblLastUpdatePlanType, "lblLastUpdatePlanType")
        Me.lblLastUpdatePlanType.Name = "lblLastUpdatePlanType"
        Me.lblLastUpdatePlanType.StateCommon.LongText.Color1 = System.Drawing.Color.Red
        Me.lblLastUpdatePlanType.StateCommon.ShortText.Color1 = System.Drawing.Color.Red
        Me.lblLastUpdatePlanType.Values.Text = resources.GetString("lblLastUpdatePlanType.Values.Text")
        '
        'btnUpdateClose
        '
        resources.ApplyResources(Me.btnUpdateClose, "btnUpdateClose")
        Me.btnUpdateClose.Name = "btnUpdateClose"
        Me.btnUpdateClose.StateCommon.Content.LongText.ColorAlign = ComponentFactory.Krypton.Toolkit.PaletteRectangleAlign.Control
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
        'hgDays
        '
        Me.hgDays.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnAll})
        resources.ApplyResources(Me.hgDays, "hgDays")
        Me.hgDays.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgDays.HeaderVisibleSecondary = False
        Me.hgDays.Name = "hgDays"
        Me.hgDays.Panel.Controls.Add(Me.chkSunday)
        Me.hgDays.Panel.Controls.Add(Me.chkMonDay)
        Me.hgDays.Panel.Controls.Add(Me.chkTuesDay)
        Me.hgDays.Panel.Controls.Add(Me.chkWednesday)
        Me.hgDays.Panel.Controls.Add(Me.chkThrusday)
        Me.hgDays.Panel.Controls.Add(Me.chkFriday)
        Me.hgDays.Panel.Controls.Add(Me.chkSaturday)
        Me.hgDays.ValuesPrimary.Heading = resources.GetString("hgDays.ValuesPrimary.Heading")
        Me.hgDays.ValuesPrimary.Image = Nothing
        '
        'btnAll
        '
        resources.ApplyResources(Me.btnAll, "btnAll")
        Me.btnAll.UniqueName = "btnAll.UniqueName"
        '
        'chkSunday
        '
        Me.chkSunday.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkSunday, "chkSunday")
        Me.chkSunday.Name = "chkSunday"
        Me.chkSunday.Values.Text = resources.GetString("chkSunday.Values.Text")
        '
        'chkSaturday
        '
        Me.chkSaturday.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkSaturday, "chkSaturday")
        Me.chkSaturday.Name = "chkSaturday"
        Me.chkSaturday.StateNormal.LongText.Color1 = System.Drawing.Color.Red
        Me.chkSaturday.Values.Text = resources.GetString("chkSaturday.Values.Text")
        '
        'chkMonDay
        '
        Me.chkMonDay.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkMonDay, "chkMonDay")
        Me.chkMonDay.Name = "chkMonDay"
        Me.chkMonDay.Values.Text = resources.GetString("chkMonDay.Values.Text")
        '
        'chkTuesDay
        '
        Me.chkTuesDay.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkTuesDay, "chkTuesDay")
        Me.chkTuesDay.Name = "chkTuesDay"
        Me.chkTuesDay.Values.Text = resources.GetString("chkTuesDay.Values.Text")
        '
        'chkFriday
        '
        Me.chkFriday.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkFriday, "chkFriday")
        Me.chkFriday.Name = "chkFriday"
        Me.chkFriday.Values.Text = resources.GetString("chkFriday.Values.Text")
        '
        'chkWednesday
        '
        Me.chkWednesday.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkWednesday, "chkWednesday")
        Me.chkWednesday.Name = "chkWednesday"
        Me.chkWednesday.Values.Text = resources.GetString("chkWednesday.Values.Text")
        '
        'chkThrusday
        '
        Me.chkThrusday.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkThrusday, "chkThrusday")
        Me.chkThrusday.Name = "chkThrusday"
        Me.chkThrusday.Values.Text = resources.GetString("chkThrusday.Values.Text")
        '
        'hgPlanType
        '
        resources.ApplyResources(Me.hgPlanType, "hgPlanType")
        Me.hgPlanType.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgPlanType.HeaderVisibleSecondary = False
        Me.hgPlanType.Name = "hgPlanType"
        Me.hgPlanType.Panel.Controls.Add(Me.chkAllPlanType)
        Me.hgPlanType.Panel.Controls.Add(Me.dgPlanType)
        Me.hgPlanType.StateCommon.Border.DrawBorders = CType((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgPlanType.StateCommon.HeaderPrimary.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgPlanType.ValuesPrimary.Heading = resources.GetString("hgPlanType.ValuesPrimary.Heading")
        Me.hgPlanType.ValuesPrimary.Image = Nothing
        Me.hgPlanType.ValuesSecondary.Heading = resources.GetString("hgPlanType.ValuesSecondary.Heading")
        '
        'chkAllPlanType
        '
        resources.ApplyResources(Me.chkAllPlanType, "chkAllPlanType")
        Me.chkAllPlanType.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAllPlanType.Name = "chkAllPlanType"
        Me.chkAllPlanType.Values.Text = resources.GetString("chkAllPlanType.Values.Text")
        '
        'dgPlanType
        '
        Me.dgPlanType.AllowUserToAddRows = False
        Me.dgPlanType.AllowUserToDeleteRows = False
        Me.dgPlanType.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgPlanType, "dgPlanType")
        Me.dgPlanType.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgPlanType.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgPlanType.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgPlanType.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgPlanType.HideOuterBorders = True
        Me.dgPlanType.Name = "dgPlanType"
        Me.dgPlanType.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.dgPlanType.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgPlanType.StandardTab = True
        Me.dgPlanType.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgPlanType.StateCommon.BackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        '
        'chkAllUnitType
        '
        resources.ApplyResources(Me.chkAllUnitType, "chkAllUnitType")
        Me.chkAllUnitType.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAllUnitType.Name = "chkAllUnitType"
        Me.chkAllUnitType.Values.Text = resources.GetString("chkAllUnitType.Values.Text")
        '
        'dgUnitType
        '
        Me.dgUnitType.AllowUserToAddRows = False
        Me.dgUnitType.AllowUserToDeleteRows = False
        Me.dgUnitType.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgUnitType, "dgUnitType")
        Me.dgUnitType.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgUnitType.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgUnitType.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnitType.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnitType.HideOuterBorders = True
        Me.dgUnitType.Name = "dgUnitType"
        Me.dgUnitType.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.dgUnitType.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgUnitType.StandardTab = True
        Me.dgUnitType.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgUnitType.StateCommon.BackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        '
        'hgDateMonth
        '
        Me.hgDateMonth.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnToday, Me.btnThisWeek, Me.btnNextWeek, Me.btnThisWeekEnd, Me.btnNextWeekEnd, Me.btnThisMonth, Me.btnCalendarYear, Me.btnCurrentDateYear})
        resources.ApplyResources(Me.hgDateMonth, "hgDateMonth")
        Me.hgDateMonth.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgDateMonth.HeaderVisibleSecondary = False
        Me.hgDateMonth.Name = "hgDateMonth"
        Me.hgDateMonth.Panel.Controls.Add(Me.dtpFromDate)
        Me.hgDateMonth.Panel.Controls.Add(Me.lblFromDate)
        Me.hgDateMonth.Panel.Controls.Add(Me.dtpToDate)
        Me.hgDateMonth.Panel.Controls.Add(Me.lblToDate)
        Me.hgDateMonth.StateCommon.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgDateMonth.ValuesPrimary.Heading = resources.GetString("hgDateMonth.ValuesPrimary.Heading")
        Me.hgDateMonth.ValuesPrimary.Image = Nothing
        '
        'btnToday
        '
        resources.ApplyResources(Me.btnToday, "btnToday")
        Me.btnToday.UniqueName = "btnToday.UniqueName"
        '
        'btnThisWeek
        '
        resources.ApplyResources(Me.btnThisWeek, "btnThisWeek")
        Me.btnThisWeek.UniqueName = "btnThisWeek.UniqueName"
        '
        'btnNextWeek
        '
        resources.ApplyResources(Me.btnNextWeek, "btnNextWeek")
        Me.btnNextWeek.UniqueName = "btnNextWeek.UniqueName"
        '
        'btnThisWeekEnd
        '
        resources.ApplyResources(Me.btnThisWeekEnd, "btnThisWeekEnd")
        Me.btnThisWeekEnd.UniqueName = "btnThisWeekEnd.UniqueName"
        '
        'btnNextWeekEnd
        '
        resources.ApplyResources(Me.btnNextWeekEnd, "btnNextWeekEnd")
        Me.btnNextWeekEnd.UniqueName = "btnNextWeekEnd.UniqueName"
        '
        'btnThisMonth
        '
        resources.ApplyResources(Me.btnThisMonth, "btnThisMonth")
        Me.btnThisMonth.UniqueName = "btnThisMonth.UniqueName"
        '
        'btnCalendarYear
        '
        resources.ApplyResources(Me.btnCalendarYear, "btnCalendarYear")
        Me.btnCalendarYear.UniqueName = "btnCalendarYear.UniqueName"
        '
        'btnCurrentDateYear
        '
        resources.ApplyResources(Me.btnCurrentDateYear, "btnCurrentDateYear")
        Me.btnCurrentDateYear.UniqueName = "btnCurrentDateYear.UniqueName"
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
        'lblToDate
        '
        resources.ApplyResources(Me.lblToDate, "lblToDate")
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Values.Text = resources.GetString("lblToDate.Values.Text")
        '
        'dtpToDate
        '
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpToDate, "dtpToDate")
        Me.dtpToDate.Name = "dtpToDate"
        '
        'chkRate
        '
        Me.chkRate.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkRate, "chkRate")
        Me.chkRate.Name = "chkRate"
        Me.chkRate.Values.Text = resources.GetString("chkRate.Values.Text")
        '
        'chkAdultRate
        '
        Me.chkAdultRate.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkAdultRate, "chkAdultRate")
        Me.chkAdultRate.Name = "chkAdultRate"
        Me.chkAdultRate.Values.Text = resources.GetString("chkAdultRate.Values.Text")
        '
        'chkChildRate
        '
        Me.chkChildRate.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkChildRate, "chkChildRate")
        Me.chkChildRate.Name = "chkChildRate"
        Me.chkChildRate.Values.Text = resources.GetString("chkChildRate.Values.Text")
        '
        'chkTeenRate
        '
        Me.chkTeenRate.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkTeenRate, "chkTeenRate")
        Me.chkTeenRate.Name = "chkTeenRate"
        Me.chkTeenRate.Values.Text = resources.GetString("chkTeenRate.Values.Text")
        '
        'chkInfantRate
        '
        Me.chkInfantRate.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkInfantRate, "chkInfantRate")
        Me.chkInfantRate.Name = "chkInfantRate"
        Me.chkInfantRate.Values.Text = resources.GetString("chkInfantRate.Values.Text")
        '
        'chkPetRate
        '
        Me.chkPetRate.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPetRate, "chkPetRate")
        Me.chkPetRate.Name = "chkPetRate"
        Me.chkPetRate.Values.Text = resources.GetString("chkPetRate.Values.Text")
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
        'cboTeenRate
        '
        Me.cboTeenRate.AlwaysActive = False
        Me.cboTeenRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeenRate.DropDownWidth = 200
        resources.ApplyResources(Me.cboTeenRate, "cboTeenRate")
        Me.cboTeenRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboTeenRate.Name = "cboTeenRate"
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
        'cboInfantRate
        '
        Me.cboInfantRate.AlwaysActive = False
        Me.cboInfantRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInfantRate.DropDownWidth = 200
        resources.ApplyResources(Me.cboInfantRate, "cboInfantRate")
        Me.cboInfantRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboInfantRate.Name = "cboInfantRate"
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
        'cboPetRate
        '
        Me.cboPetRate.AlwaysActive = False
        Me.cboPetRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPetRate.DropDownWidth = 200
        resources.ApplyResources(Me.cboPetRate, "cboPetRate")
        Me.cboPetRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboPetRate.Name = "cboPetRate"
        '
        'gbTop
        '
        resources.ApplyResources(Me.gbTop, "gbTop")
        Me.gbTop.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.gbTop.HeaderVisibleSecondary = False
        Me.gbTop.Name = "gbTop"
        Me.gbTop.Panel.Controls.Add(Me.txtBaseRate)
        Me.gbTop.Panel.Controls.Add(Me.cboBaseRate_Perce)
        Me.gbTop.Panel.Controls.Add(Me.chkRate)
        Me.gbTop.Panel.Controls.Add(Me.txtAdultRate)
        Me.gbTop.Panel.Controls.Add(Me.cboAdultRate)
        Me.gbTop.Panel.Controls.Add(Me.chkAdultRate)
        Me.gbTop.Panel.Controls.Add(Me.txtChildRate)
        Me.gbTop.Panel.Controls.Add(Me.cboChildRate)
        Me.gbTop.Panel.Controls.Add(Me.chkChildRate)
        Me.gbTop.Panel.Controls.Add(Me.txtTeenRate)
        Me.gbTop.Panel.Controls.Add(Me.cboTeenRate)
        Me.gbTop.Panel.Controls.Add(Me.chkTeenRate)
        Me.gbTop.Panel.Controls.Add(Me.txtInfantRate)
        Me.gbTop.Panel.Controls.Add(Me.cboInfantRate)
        Me.gbTop.Panel.Controls.Add(Me.chkInfantRate)
        Me.gbTop.Panel.Controls.Add(Me.txtPetRate)
        Me.gbTop.Panel.Controls.Add(Me.cboPetRate)
        Me.gbTop.Panel.Controls.Add(Me.chkPetRate)
        Me.gbTop.StateCommon.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.gbTop.ValuesPrimary.Heading = resources.GetString("gbTop.ValuesPrimary.Heading")
        Me.gbTop.ValuesPrimary.Image = Nothing
        '
        'txtPetRate
        '
        Me.txtPetRate.AlwaysActive = False
        resources.ApplyResources(Me.txtPetRate, "txtPetRate")
        Me.txtPetRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtPetRate.Name = "txtPetRate"
        '
        'txtInfantRate
        '
        Me.txtInfantRate.AlwaysActive = False
        resources.ApplyResources(Me.txtInfantRate, "txtInfantRate")
        Me.txtInfantRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtInfantRate.Name = "txtInfantRate"
        '
        'txtTeenRate
        '
        Me.txtTeenRate.AlwaysActive = False
        resources.ApplyResources(Me.txtTeenRate, "txtTeenRate")
        Me.txtTeenRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtTeenRate.Name = "txtTeenRate"
        '
        'txtChildRate
        '
        Me.txtChildRate.AlwaysActive = False
        resources.ApplyResources(Me.txtChildRate, "txtChildRate")
        Me.txtChildRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtChildRate.Name = "txtChildRate"
        '
        'txtAdultRate
        '
        Me.txtAdultRate.AlwaysActive = False
        resources.ApplyResources(Me.txtAdultRate, "txtAdultRate")
        Me.txtAdultRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtAdultRate.Name = "txtAdultRate"
        '
        'txtBaseRate
        '
        Me.txtBaseRate.AlwaysActive = False
        resources.ApplyResources(Me.txtBaseRate, "txtBaseRate")
        Me.txtBaseRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtBaseRate.Name = "txtBaseRate"
        '
        'hgUnitType
        '
        resources.ApplyResources(Me.hgUnitType, "hgUnitType")
        Me.hgUnitType.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgUnitType.HeaderVisibleSecondary = False
        Me.hgUnitType.Name = "hgUnitType"
        Me.hgUnitType.Panel.Controls.Add(Me.chkAllUnitType)
        Me.hgUnitType.Panel.Controls.Add(Me.dgUnitType)
        Me.hgUnitType.StateCommon.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgUnitType.ValuesPrimary.Heading = resources.GetString("hgUnitType.ValuesPrimary.Heading")
        Me.hgUnitType.ValuesPrimary.Image = Nothing
        '
        'RoomRateForm
        '
        Me.AcceptButton = Me.btnUpdate
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgUnitType)
        Me.Controls.Add(Me.hgPlanType)
        Me.Controls.Add(Me.gbTop)
        Me.Controls.Add(Me.hgDays)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.hgDateMonth)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RoomRateForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.hgDays.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDays.Panel.ResumeLayout(False)
        Me.hgDays.Panel.PerformLayout()
        CType(Me.hgDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDays.ResumeLayout(False)
        CType(Me.hgPlanType.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgPlanType.Panel.ResumeLayout(False)
        CType(Me.hgPlanType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgPlanType.ResumeLayout(False)
        CType(Me.dgPlanType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgDateMonth.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDateMonth.Panel.ResumeLayout(False)
        Me.hgDateMonth.Panel.PerformLayout()
        CType(Me.hgDateMonth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDateMonth.ResumeLayout(False)
        CType(Me.cboBaseRate_Perce, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTeenRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAdultRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboInfantRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboChildRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPetRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(False)
        Me.gbTop.Panel.PerformLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.ResumeLayout(False)
        CType(Me.hgUnitType.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitType.Panel.ResumeLayout(False)
        CType(Me.hgUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitType.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
