<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnitAllocationForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnitAllocationForm2))
        Me.hgStayInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnBooking = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnReservation = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnCheckIn = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.dtpInTime = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.dtpInDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.dtpOutDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.lblDateOut = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblDateIn = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.dtpOutTime = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.nduNoOfDays = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.lblNoofDays = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lblBookingComment = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btnOk = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.cboUnitType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboBuilding = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel2 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboFloor = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblUnitType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.hgCriteria = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.dtpGridDateIn = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.nduGridNoOfHours = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.ndugridNoOfDays = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.chkAvailableAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.cboPlanType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.dgAvailableList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.hgBuildingAndFloor = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.chkOccupied = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.dgOccupiedList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.hgCenter = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.tbMain = New ComponentFactory.Krypton.Navigator.KryptonNavigator()
        Me.tbpAvailableUnit = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.tbpOccupiedUnit = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.hgStayInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgStayInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgStayInfo.Panel.SuspendLayout()
        Me.hgStayInfo.SuspendLayout()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCriteria.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgCriteria.Panel.SuspendLayout()
        Me.hgCriteria.SuspendLayout()
        CType(Me.cboPlanType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgAvailableList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgBuildingAndFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgBuildingAndFloor.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgBuildingAndFloor.Panel.SuspendLayout()
        Me.hgBuildingAndFloor.SuspendLayout()
        CType(Me.dgOccupiedList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCenter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCenter.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgCenter.Panel.SuspendLayout()
        Me.hgCenter.SuspendLayout()
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbMain.SuspendLayout()
        CType(Me.tbpAvailableUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpAvailableUnit.SuspendLayout()
        CType(Me.tbpOccupiedUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpOccupiedUnit.SuspendLayout()
        Me.SuspendLayout()
        '
        'hgStayInfo
        '
        Me.hgStayInfo.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnBooking, Me.btnReservation, Me.btnCheckIn})
        resources.ApplyResources(Me.hgStayInfo, Resources2.StringTable.GetString2(150200))
        Me.hgStayInfo.HeaderPositionSecondary = ComponentFactory.Krypton.Toolkit.VisualOrientation.Top
        Me.hgStayInfo.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgStayInfo.Name = Resources2.StringTable.GetString2(150204)
        Me.hgStayInfo.Panel.Controls.Add(Me.dtpInTime)
        Me.hgStayInfo.Panel.Controls.Add(Me.dtpInDate)
        Me.hgStayInfo.Panel.Controls.Add(Me.dtpOutDate)
        Me.hgStayInfo.Panel.Controls.Add(Me.lblDateOut)
        Me.hgStayInfo.Panel.Controls.Add(Me.lblDateIn)
        Me.hgStayInfo.Panel.Controls.Add(Me.dtpOutTime)
        Me.hgStayInfo.Panel.Controls.Add(Me.nduNoOfDays)
        Me.hgStayInfo.Panel.Controls.Add(Me.lblNoofDays)
        Me.hgStayInfo.StateCommon.Border.DrawBorders = ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.TopLeft
        Me.hgStayInfo.StateCommon.HeaderPrimary.Border.DrawBorders = ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.TopBottomLeft
        Me.hgStayInfo.StateCommon.HeaderSecondary.Border.DrawBorders = ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.TopBottomLeft
        Me.hgStayInfo.ValuesPrimary.Heading = resources.GetString(Resources2.StringTable.GetString2(150208))
        Me.hgStayInfo.ValuesPrimary.Image = Nothing
        Me.hgStayInfo.ValuesSecondary.Description = resources.GetString(Resources2.StringTable.GetString2(150212))
        '
        'btnBooking
        '
        resources.ApplyResources(Me.btnBooking, Resources2.StringTable.GetString2(150216))
        Me.btnBooking.UniqueName = Resources2.StringTable.GetString2(150220)
        '
        'btnReservation
        '
        resources.ApplyResources(Me.btnReservation, Resources2.StringTable.GetString2(150224))
        Me.btnReservation.UniqueName = Resources2.StringTable.GetString2(150228)
        '
        'btnCheckIn
        '
        resources.ApplyResources(Me.btnCheckIn, Resources2.StringTable.GetString2(150232))
        Me.btnCheckIn.UniqueName = Resources2.StringTable.GetString2(150236)
        '
        'dtpInTime
        '
        Me.dtpInTime.AlwaysActive = False
        resources.ApplyResources(Me.dtpInTime, Resources2.StringTable.GetString2(150240))
        Me.dtpInTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpInTime.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.dtpInTime.Name = Resources2.StringTable.GetString2(150244)
        Me.dtpInTime.ShowUpDown = True
        '
        'dtpInDate
        '
        Me.dtpInDate.AlwaysActive = False
        Me.dtpInDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpInDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpInDate, Resources2.StringTable.GetString2(150248))
        Me.dtpInDate.Name = Resources2.StringTable.GetString2(150252)
        '
        'dtpOutDate
        '
        Me.dtpOutDate.AlwaysActive = False
        resources.ApplyResources(Me.dtpOutDate, Resources2.StringTable.GetString2(150256))
        Me.dtpOutDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpOutDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.dtpOutDate.Name = Resources2.StringTable.GetString2(150260)
        '
        'lblDateOut
        '
        resources.ApplyResources(Me.lblDateOut, Resources2.StringTable.GetString2(150264))
        Me.lblDateOut.Name = Resources2.StringTable.GetString2(150268)
        Me.lblDateOut.Values.Text = resources.GetString(Resources2.StringTable.GetString2(150272))
        '
        'lblDateIn
        '
        resources.ApplyResources(Me.lblDateIn, Resources2.StringTable.GetString2(150276))
        Me.lblDateIn.Name = Resources2.StringTable.GetString2(150280)
        Me.lblDateIn.Values.Text = resources.GetString(Resources2.StringTable.GetString2(150284))
        '
        'dtpOutTime
        '
        Me.dtpOutTime.AlwaysActive = False
        resources.ApplyResources(Me.dtpOutTime, Resources2.StringTable.GetString2(150288))
        Me.dtpOutTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpOutTime.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.dtpOutTime.Name = Resources2.StringTable.GetString2(150292)
        Me.dtpOutTime.ShowUpDown = True
        '
        'nduNoOfDays
        '
        Me.nduNoOfDays.AlwaysActive = False
        Me.nduNoOfDays.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduNoOfDays, Resources2.StringTable.GetString2(150296))
        Me.nduNoOfDays.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nduNoOfDays.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nduNoOfDays.Name = Resources2.StringTable.GetString2(150300)
        Me.nduNoOfDays.ReadOnly = True
        Me.nduNoOfDays.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblNoofDays
        '
        resources.ApplyResources(Me.lblNoofDays, Resources2.StringTable.GetString2(150304))
        Me.lblNoofDays.Name = Resources2.StringTable.GetString2(150308)
        Me.lblNoofDays.Values.Text = resources.GetString(Resources2.StringTable.GetString2(150312))
        '
        'gbButton
        '
        resources.ApplyResources(Me.gbButton, Resources2.StringTable.GetString2(150316))
        Me.gbButton.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButton.Name = Resources2.StringTable.GetString2(150320)
        Me.gbButton.Panel.Controls.Add(Me.lblBookingComment)
        Me.gbButton.Panel.Controls.Add(Me.btnOk)
        Me.gbButton.Panel.Controls.Add(Me.btnClose)
        '
        'lblBookingComment
        '
        resources.ApplyResources(Me.lblBookingComment, Resources2.StringTable.GetString2(150324))
        Me.lblBookingComment.Name = Resources2.StringTable.GetString2(150328)
        Me.lblBookingComment.Values.Text = resources.GetString(Resources2.StringTable.GetString2(150332))
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, Resources2.StringTable.GetString2(150336))
        Me.btnOk.Name = Resources2.StringTable.GetString2(150340)
        Me.btnOk.Values.Text = resources.GetString(Resources2.StringTable.GetString2(150344))
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, Resources2.StringTable.GetString2(150348))
        Me.btnClose.Name = Resources2.StringTable.GetString2(150352)
        Me.btnClose.Values.Text = resources.GetString(Resources2.StringTable.GetString2(150356))
        '
        'cboUnitType
        '
        Me.cboUnitType.AlwaysActive = False
        Me.cboUnitType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitType.DropDownWidth = 132
        Me.cboUnitType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnitType, Resources2.StringTable.GetString2(150360))
        Me.cboUnitType.Name = Resources2.StringTable.GetString2(150364)
        '
        'cboBuilding
        '
        Me.cboBuilding.AlwaysActive = False
        Me.cboBuilding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuilding.DropDownWidth = 132
        Me.cboBuilding.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBuilding, Resources2.StringTable.GetString2(150368))
        Me.cboBuilding.Name = Resources2.StringTable.GetString2(150372)
        '
        'KryptonLabel1
        '
        resources.ApplyResources(Me.KryptonLabel1, Resources2.StringTable.GetString2(150376))
        Me.KryptonLabel1.Name = Resources2.StringTable.GetString2(150380)
        Me.KryptonLabel1.Values.Text = resources.GetString(Resources2.StringTable.GetString2(150384))
        '
        'KryptonLabel2
        '
        resources.ApplyResources(Me.KryptonLabel2, Resources2.StringTable.GetString2(150388))
        Me.KryptonLabel2.Name = Resources2.StringTable.GetString2(150392)
        Me.KryptonLabel2.Values.Text = resources.GetString(Resources2.StringTable.GetString2(150396))
        '
        'cboFloor
        '
        Me.cboFloor.AlwaysActive = False
        Me.cboFloor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloor.DropDownWidth = 132
        Me.cboFloor.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFloor, Resources2.StringTable.GetString2(150400))
        Me.cboFloor.Name = Resources2.StringTable.GetString2(150404)
        '
        'lblUnitType
        '
        resources.ApplyResources(Me.lblUnitType, Resources2.StringTable.GetString2(150408))
        Me.lblUnitType.Name = Resources2.StringTable.GetString2(150412)
        Me.lblUnitType.Values.Text = resources.GetString(Resources2.StringTable.GetString2(150416))
        '
        'hgCriteria
        '
        resources.ApplyResources(Me.hgCriteria, Resources2.StringTable.GetString2(150420))
        Me.hgCriteria.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgCriteria.HeaderVisibleSecondary = False
        Me.hgCriteria.Name = Resources2.StringTable.GetString2(150424)
        Me.hgCriteria.Panel.Controls.Add(Me.dtpGridDateIn)
        Me.hgCriteria.Panel.Controls.Add(Me.nduGridNoOfHours)
        Me.hgCriteria.Panel.Controls.Add(Me.ndugridNoOfDays)
        Me.hgCriteria.Panel.Controls.Add(Me.chkAvailableAll)
        Me.hgCriteria.Panel.Controls.Add(Me.cboPlanType)
        Me.hgCriteria.Panel.Controls.Add(Me.dgAvailableList)
        Me.hgCriteria.StateCommon.Border.DrawBorders = ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top
        Me.hgCriteria.StateCommon.HeaderPrimary.Border.DrawBorders = ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.TopBottom
        Me.hgCriteria.ValuesPrimary.Heading = resources.GetString(Resources2.StringTable.GetString2(150428))
        Me.hgCriteria.ValuesPrimary.Image = Nothing
        '
        'dtpGridDateIn
        '
        Me.dtpGridDateIn.AlwaysActive = False
        Me.dtpGridDateIn.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpGridDateIn.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpGridDateIn, Resources2.StringTable.GetString2(150432))
        Me.dtpGridDateIn.Name = Resources2.StringTable.GetString2(150436)
        '
        'nduGridNoOfHours
        '
        Me.nduGridNoOfHours.AlwaysActive = False
        Me.nduGridNoOfHours.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduGridNoOfHours, Resources2.StringTable.GetString2(150440))
        Me.nduGridNoOfHours.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nduGridNoOfHours.Name = Resources2.StringTable.GetString2(150444)
        Me.nduGridNoOfHours.ReadOnly = True
        Me.nduGridNoOfHours.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ndugridNoOfDays
        '
        Me.ndugridNoOfDays.AlwaysActive = False
        Me.ndugridNoOfDays.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.ndugridNoOfDays, Resources2.StringTable.GetString2(150448))
        Me.ndugridNoOfDays.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.ndugridNoOfDays.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ndugridNoOfDays.Name = Resources2.StringTable.GetString2(150452)
        Me.ndugridNoOfDays.ReadOnly = True
        Me.ndugridNoOfDays.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkAvailableAll
        '
        resources.ApplyResources(Me.chkAvailableAll, Resources2.StringTable.GetString2(150456))
        Me.chkAvailableAll.Name = Resources2.StringTable.GetString2(150460)
        Me.chkAvailableAll.Values.Text = resources.GetString(Resources2.StringTable.GetString2(150464))
        '
        'cboPlanType
        '
        Me.cboPlanType.AlwaysActive = False
        Me.cboPlanType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlanType.DropDownWidth = 112
        Me.cboPlanType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboPlanType, Resources2.StringTable.GetString2(150468))
        Me.cboPlanType.Name = Resources2.StringTable.GetString2(150472)
        '
        'dgAvailableList
        '
        Me.dgAvailableList.AllowUserToAddRows = False
        Me.dgAvailableList.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgAvailableList, Resources2.StringTable.GetString2(150476))
        Me.dgAvailableList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgAvailableList.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgAvailableList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgAvailableList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgAvailableList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgAvailableList.HideOuterBorders = True
        Me.dgAvailableList.Name = Resources2.StringTable.GetString2(150480)
        Me.dgAvailableList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgAvailableList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'hgBuildingAndFloor
        '
        resources.ApplyResources(Me.hgBuildingAndFloor, Resources2.StringTable.GetString2(150484))
        Me.hgBuildingAndFloor.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgBuildingAndFloor.HeaderVisibleSecondary = False
        Me.hgBuildingAndFloor.Name = Resources2.StringTable.GetString2(150488)
        Me.hgBuildingAndFloor.Panel.Controls.Add(Me.cboBuilding)
        Me.hgBuildingAndFloor.Panel.Controls.Add(Me.cboFloor)
        Me.hgBuildingAndFloor.Panel.Controls.Add(Me.cboUnitType)
        Me.hgBuildingAndFloor.Panel.Controls.Add(Me.lblUnitType)
        Me.hgBuildingAndFloor.Panel.Controls.Add(Me.KryptonLabel1)
        Me.hgBuildingAndFloor.Panel.Controls.Add(Me.KryptonLabel2)
        Me.hgBuildingAndFloor.StateCommon.Border.DrawBorders = ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top
        Me.hgBuildingAndFloor.StateCommon.HeaderPrimary.Border.DrawBorders = ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.TopBottom
        Me.hgBuildingAndFloor.ValuesPrimary.Heading = resources.GetString(Resources2.StringTable.GetString2(150492))
        Me.hgBuildingAndFloor.ValuesPrimary.Image = Nothing
        '
        'chkOccupied
        '
        resources.ApplyResources(Me.chkOccupied, Resources2.StringTable.GetString2(150496))
        Me.chkOccupied.Name = Resources2.StringTable.GetString2(150500)
        Me.chkOccupied.Values.Text = resources.GetString(Resources2.StringTable.GetString2(150504))
        '
        'dgOccupiedList
        '
        Me.dgOccupiedList.AllowUserToAddRows = False
        Me.dgOccupiedList.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgOccupiedList, Resources2.StringTable.GetString2(150508))
        Me.dgOccupiedList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgOccupiedList.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgOccupiedList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOccupiedList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOccupiedList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOccupiedList.Name = Resources2.StringTable.GetString2(150512)
        Me.dgOccupiedList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgOccupiedList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'hgCenter
        '
        resources.ApplyResources(Me.hgCenter, Resources2.StringTable.GetString2(150516))
        Me.hgCenter.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgCenter.HeaderVisiblePrimary = False
        Me.hgCenter.Name = Resources2.StringTable.GetString2(150520)
        Me.hgCenter.Panel.Controls.Add(Me.tbMain)
        Me.hgCenter.StateCommon.HeaderSecondary.Border.DrawBorders = ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.BottomLeftRight
        Me.hgCenter.ValuesPrimary.Heading = resources.GetString(Resources2.StringTable.GetString2(150524))
        Me.hgCenter.ValuesPrimary.Image = Nothing
        '
        'tbMain
        '
        Me.tbMain.AllowPageReorder = False
        Me.tbMain.AllowTabFocus = False
        Me.tbMain.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.StandardProfile
        Me.tbMain.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tbMain.Button.CloseButtonShortcut = CType(resources.GetObject(Resources2.StringTable.GetString2(150528)), System.Windows.Forms.Keys)
        Me.tbMain.Button.ContextButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        resources.ApplyResources(Me.tbMain, Resources2.StringTable.GetString2(150532))
        Me.tbMain.Name = Resources2.StringTable.GetString2(150536)
        Me.tbMain.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tbpAvailableUnit, Me.tbpOccupiedUnit})
        Me.tbMain.SelectedIndex = 0
        Me.tbMain.StateCommon.Panel.Color1 = System.Drawing.Color.White
        '
        'tbpAvailableUnit
        '
        Me.tbpAvailableUnit.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpAvailableUnit.Controls.Add(Me.hgStayInfo)
        Me.tbpAvailableUnit.Controls.Add(Me.hgBuildingAndFloor)
        Me.tbpAvailableUnit.Controls.Add(Me.hgCriteria)
        Me.tbpAvailableUnit.Flags = 65534
        Me.tbpAvailableUnit.LastVisibleSet = True
        Me.tbpAvailableUnit.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpAvailableUnit.Name = Resources2.StringTable.GetString2(150540)
        resources.ApplyResources(Me.tbpAvailableUnit, Resources2.StringTable.GetString2(150544))
        Me.tbpAvailableUnit.StateSelected.Tab.Content.ShortText.Font = New System.Drawing.Font(Resources2.StringTable.GetString2(150548), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbpAvailableUnit.UniqueName = Resources2.StringTable.GetString2(150552)
        '
        'tbpOccupiedUnit
        '
        Me.tbpOccupiedUnit.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpOccupiedUnit.Controls.Add(Me.chkOccupied)
        Me.tbpOccupiedUnit.Controls.Add(Me.dgOccupiedList)
        Me.tbpOccupiedUnit.Flags = 65534
        Me.tbpOccupiedUnit.LastVisibleSet = True
        Me.tbpOccupiedUnit.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpOccupiedUnit.Name = Resources2.StringTable.GetString2(150556)
        resources.ApplyResources(Me.tbpOccupiedUnit, Resources2.StringTable.GetString2(150560))
        Me.tbpOccupiedUnit.UniqueName = Resources2.StringTable.GetString2(150564)
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 1500
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'UnitAllocationForm2
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, Resources2.StringTable.GetString2(150568))
        Me.Controls.Add(Me.hgCenter)
        Me.Controls.Add(Me.gbButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = Resources2.StringTable.GetString2(150572)
        Me.ShowInTaskbar = False
        CType(Me.hgStayInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgStayInfo.Panel.ResumeLayout(False)
        Me.hgStayInfo.Panel.PerformLayout()
        CType(Me.hgStayInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgStayInfo.ResumeLayout(False)
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        Me.gbButton.Panel.PerformLayout()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgCriteria.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCriteria.Panel.ResumeLayout(False)
        CType(Me.hgCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCriteria.ResumeLayout(False)
        CType(Me.cboPlanType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgAvailableList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgBuildingAndFloor.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBuildingAndFloor.Panel.ResumeLayout(False)
        Me.hgBuildingAndFloor.Panel.PerformLayout()
        CType(Me.hgBuildingAndFloor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBuildingAndFloor.ResumeLayout(False)
        CType(Me.dgOccupiedList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgCenter.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCenter.Panel.ResumeLayout(False)
        CType(Me.hgCenter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCenter.ResumeLayout(False)
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbMain.ResumeLayout(False)
        CType(Me.tbpAvailableUnit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpAvailableUnit.ResumeLayout(False)
        CType(Me.tbpOccupiedUnit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpOccupiedUnit.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents hgStayInfo As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents lblNoofDays As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboBuilding As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboUnitType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblUnitType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboFloor As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents KryptonLabel2 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents hgCriteria As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnOk As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgBuildingAndFloor As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents chkAvailableAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dgAvailableList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents hgCenter As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents cboPlanType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkOccupied As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dgOccupiedList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents btnBooking As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnReservation As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnCheckIn As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents nduNoOfDays As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents ndugridNoOfDays As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents nduGridNoOfHours As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents lblBookingComment As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents tbMain As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents tbpAvailableUnit As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents tbpOccupiedUnit As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents dtpInTime As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents dtpInDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents dtpOutTime As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents dtpOutDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents lblDateOut As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblDateIn As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpGridDateIn As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
End Class
