Partial Class GuestLedgerForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GuestLedgerForm2))
        Me.fldBrowserPath = New System.Windows.Forms.FolderBrowserDialog
        Me.hgCalendar = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.calNewDay = New ZALDETIA.Controls.Calender
        Me.lblReservedValue = New System.Windows.Forms.LinkLabel
        Me.lblAllValue = New System.Windows.Forms.LinkLabel
        Me.lblCleanedValue = New System.Windows.Forms.LinkLabel
        Me.lblVacantValue = New System.Windows.Forms.LinkLabel
        Me.lblBlockedValue = New System.Windows.Forms.LinkLabel
        Me.lblCheckInValue = New System.Windows.Forms.LinkLabel
        Me.lblDirtyValue = New System.Windows.Forms.LinkLabel
        Me.lblReserved = New System.Windows.Forms.LinkLabel
        Me.lblAll = New System.Windows.Forms.LinkLabel
        Me.lblCleaned = New System.Windows.Forms.LinkLabel
        Me.lblVacant = New System.Windows.Forms.LinkLabel
        Me.lblBlocked = New System.Windows.Forms.LinkLabel
        Me.lblCheckIn = New System.Windows.Forms.LinkLabel
        Me.lblDirty = New System.Windows.Forms.LinkLabel
        Me.pnlLeft = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.hgTask = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.chkUploadBackup = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkAutoCheckOutStayOver = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkNoShowReservation = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.hgAutomaticNewDay = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnAutomaticNewDaySave = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.dtAutomaticNewDay = New System.Windows.Forms.DateTimePicker
        Me.chkAutomaticNewDay = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.KryptonBorderEdge1 = New ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
        Me.txtPath = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnBrowse = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.chkAutomaticPrint = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkCloseCCProcessBatch = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkAutomaticBackup = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.cboBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.tbGuestLedger = New ComponentFactory.Krypton.Navigator.KryptonNavigator
        Me.tbpInHouseGuest = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.dgInHouse = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.tbpToChkOut = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.dgToChkOut = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.tbpCheckedOut = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.dgCheckedOut = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.tbpRes = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.dgRes = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.tbpBooking = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.dgBooking = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.tbpOtherCharge = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgOtherCharges = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.tbpChangeUnit = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.chkAllChangeUnit = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgChangeUnits = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.hdrStatus = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.bkWorker = New System.ComponentModel.BackgroundWorker
        CType(Me.hgCalendar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCalendar.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgCalendar.Panel.SuspendLayout()
        Me.hgCalendar.SuspendLayout()
        CType(Me.pnlLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLeft.SuspendLayout()
        CType(Me.hgTask, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgTask.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgTask.Panel.SuspendLayout()
        Me.hgTask.SuspendLayout()
        CType(Me.hgAutomaticNewDay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgAutomaticNewDay.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgAutomaticNewDay.Panel.SuspendLayout()
        Me.hgAutomaticNewDay.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.cboBuildingName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbGuestLedger, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbGuestLedger.SuspendLayout()
        CType(Me.tbpInHouseGuest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpInHouseGuest.SuspendLayout()
        CType(Me.dgInHouse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbpToChkOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpToChkOut.SuspendLayout()
        CType(Me.dgToChkOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbpCheckedOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpCheckedOut.SuspendLayout()
        CType(Me.dgCheckedOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbpRes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpRes.SuspendLayout()
        CType(Me.dgRes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbpBooking, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpBooking.SuspendLayout()
        CType(Me.dgBooking, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbpOtherCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpOtherCharge.SuspendLayout()
        CType(Me.dgOtherCharges, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbpChangeUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpChangeUnit.SuspendLayout()
        CType(Me.dgChangeUnits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hdrStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hdrStatus.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hdrStatus.Panel.SuspendLayout()
        Me.hdrStatus.SuspendLayout()
        Me.SuspendLayout()
        'hgCalendar
        resources.ApplyResources(Me.hgCalendar, "hgCalendar")
        Me.hgCalendar.HeaderVisibleSecondary = False
        Me.hgCalendar.Name = "hgCalendar"
        'hgCalendar.Panel
        Me.hgCalendar.Panel.Controls.Add(Me.calNewDay)
        Me.hgCalendar.ValuesPrimary.Description = resources.GetString("hgCalendar.ValuesPrimary.Description")
        Me.hgCalendar.ValuesPrimary.Heading = resources.GetString("hgCalendar.ValuesPrimary.Heading")
        Me.hgCalendar.ValuesPrimary.Image = CType(resources.GetObject("hgCalendar.ValuesPrimary.Image"), System.Drawing.Image)
        Me.hgCalendar.ValuesSecondary.Heading = resources.GetString("hgCalendar.ValuesSecondary.Heading")
        'calNewDay
        Me.calNewDay.CurrentMonth = 1
        Me.calNewDay.CurrentYear = 2013
        resources.ApplyResources(Me.calNewDay, "calNewDay")
        Me.calNewDay.HeadingBackColor = System.Drawing.Color.Blue
        Me.calNewDay.HeadingForeColor = System.Drawing.Color.White
        Me.calNewDay.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me.calNewDay.MinDate = New Date(1957, 1, 1, 0, 0, 0, 0)
        Me.calNewDay.Name = "calNewDay"
        Me.calNewDay.SelectionDateColor = System.Drawing.Color.Yellow
        Me.calNewDay.ShowTodayDate = True
        Me.calNewDay.StringMaxDate = Nothing
        Me.calNewDay.StringMinDate = Nothing
        Me.calNewDay.StringValue = Nothing
        Me.calNewDay.Value = New Date(2012, 9, 6, 0, 0, 0, 0)
        Me.calNewDay.WeekEnds = Nothing
        Me.calNewDay.WeekendsForeColor = System.Drawing.Color.Red
        'lblReservedValue
        Me.lblReservedValue.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblReservedValue, "lblReservedValue")
        Me.lblReservedValue.Name = "lblReservedValue"
        Me.lblReservedValue.TabStop = True
        'lblAllValue
        Me.lblAllValue.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblAllValue, "lblAllValue")
        Me.lblAllValue.Name = "lblAllValue"
        Me.lblAllValue.TabStop = True
        'lblCleanedValue
        Me.lblCleanedValue.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblCleanedValue, "lblCleanedValue")
        Me.lblCleanedValue.Name = "lblCleanedValue"
        Me.lblCleanedValue.TabStop = True
        'lblVacantValue
        Me.lblVacantValue.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblVacantValue, "lblVacantValue")
        Me.lblVacantValue.Name = "lblVacantValue"
        Me.lblVacantValue.TabStop = True
        'lblBlockedValue
        Me.lblBlockedValue.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblBlockedValue, "lblBlockedValue")
        Me.lblBlockedValue.Name = "lblBlockedValue"
        Me.lblBlockedValue.TabStop = True
        'lblCheckInValue
        Me.lblCheckInValue.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblCheckInValue, "lblCheckInValue")
        Me.lblCheckInValue.Name = "lblCheckInValue"
        Me.lblCheckInValue.TabStop = True
        'lblDirtyValue
        Me.lblDirtyValue.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblDirtyValue, "lblDirtyValue")
        Me.lblDirtyValue.Name = "lblDirtyValue"
        Me.lblDirtyValue.TabStop = True
        'lblReserved
        resources.ApplyResources(Me.lblReserved, "lblReserved")
        Me.lblReserved.BackColor = System.Drawing.Color.Transparent
        Me.lblReserved.Name = "lblReserved"
        Me.lblReserved.TabStop = True
        'lblAll
        resources.ApplyResources(Me.lblAll, "lblAll")
        Me.lblAll.BackColor = System.Drawing.Color.Transparent
        Me.lblAll.Name = "lblAll"
        Me.lblAll.TabStop = True
        'lblCleaned
        resources.ApplyResources(Me.lblCleaned, "lblCleaned")
        Me.lblCleaned.BackColor = System.Drawing.Color.Transparent
        Me.lblCleaned.Name = "lblCleaned"
        Me.lblCleaned.TabStop = True
        'lblVacant
        resources.ApplyResources(Me.lblVacant, "lblVacant")
        Me.lblVacant.BackColor = System.Drawing.Color.Transparent
        Me.lblVacant.Name = "lblVacant"
        Me.lblVacant.TabStop = True
        'lblBlocked
        resources.ApplyResources(Me.lblBlocked, "lblBlocked")
        Me.lblBlocked.BackColor = System.Drawing.Color.Transparent
        Me.lblBlocked.Name = "lblBlocked"
        Me.lblBlocked.TabStop = True
        'lblCheckIn
        resources.ApplyResources(Me.lblCheckIn, "lblCheckIn")
        Me.lblCheckIn.BackColor = System.Drawing.Color.Transparent
        Me.lblCheckIn.Name = "lblCheckIn"
        Me.lblCheckIn.TabStop = True
        'lblDirty
        resources.ApplyResources(Me.lblDirty, "lblDirty")
        Me.lblDirty.BackColor = System.Drawing.Color.Transparent
        Me.lblDirty.Name = "lblDirty"
        Me.lblDirty.TabStop = True
        'pnlLeft
        Me.pnlLeft.Controls.Add(Me.hgTask)
        Me.pnlLeft.Controls.Add(Me.hgCalendar)
        resources.ApplyResources(Me.pnlLeft, "pnlLeft")
        Me.pnlLeft.Name = "pnlLeft"
        'hgTask
        resources.ApplyResources(Me.hgTask, "hgTask")
        Me.hgTask.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgTask.HeaderVisibleSecondary = False
        Me.hgTask.Name = "hgTask"
        'hgTask.Panel
        Me.hgTask.Panel.Controls.Add(Me.chkUploadBackup)
        Me.hgTask.Panel.Controls.Add(Me.chkAutoCheckOutStayOver)
        Me.hgTask.Panel.Controls.Add(Me.chkNoShowReservation)
        Me.hgTask.Panel.Controls.Add(Me.hgAutomaticNewDay)
        Me.hgTask.Panel.Controls.Add(Me.KryptonBorderEdge1)
        Me.hgTask.Panel.Controls.Add(Me.txtPath)
        Me.hgTask.Panel.Controls.Add(Me.chkAutomaticPrint)
        Me.hgTask.Panel.Controls.Add(Me.chkCloseCCProcessBatch)
        Me.hgTask.Panel.Controls.Add(Me.chkAutomaticBackup)
        Me.hgTask.ValuesPrimary.Heading = resources.GetString("hgTask.ValuesPrimary.Heading")
        Me.hgTask.ValuesPrimary.Image = Nothing
        'chkUploadBackup
        resources.ApplyResources(Me.chkUploadBackup, "chkUploadBackup")
        Me.chkUploadBackup.Name = "chkUploadBackup"
        Me.chkUploadBackup.Values.Text = resources.GetString("chkUploadBackup.Values.Text")
        'chkAutoCheckOutStayOver
        resources.ApplyResources(Me.chkAutoCheckOutStayOver, "chkAutoCheckOutStayOver")
        Me.chkAutoCheckOutStayOver.Name = "chkAutoCheckOutStayOver"
        Me.chkAutoCheckOutStayOver.Values.Text = resources.GetString("chkAutoCheckOutStayOver.Values.Text")
        'chkNoShowReservation
        resources.ApplyResources(Me.chkNoShowReservation, "chkNoShowReservation")
        Me.chkNoShowReservation.Name = "chkNoShowReservation"
        Me.chkNoShowReservation.Values.Text = resources.GetString("chkNoShowReservation.Values.Text")
        'hgAutomaticNewDay
        Me.hgAutomaticNewDay.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnAutomaticNewDaySave})
        resources.ApplyResources(Me.hgAutomaticNewDay, "hgAutomaticNewDay")
        Me.hgAutomaticNewDay.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgAutomaticNewDay.HeaderVisibleSecondary = False
        Me.hgAutomaticNewDay.Name = "hgAutomaticNewDay"
        'hgAutomaticNewDay.Panel
        Me.hgAutomaticNewDay.Panel.Controls.Add(Me.dtAutomaticNewDay)
        Me.hgAutomaticNewDay.Panel.Controls.Add(Me.chkAutomaticNewDay)
        Me.hgAutomaticNewDay.ValuesPrimary.Heading = resources.GetString("hgAutomaticNewDay.ValuesPrimary.Heading")
        Me.hgAutomaticNewDay.ValuesPrimary.Image = Nothing
        'btnAutomaticNewDaySave
        resources.ApplyResources(Me.btnAutomaticNewDaySave, "btnAutomaticNewDaySave")
        Me.btnAutomaticNewDaySave.UniqueName = "86909ACC341E4818B8C398DDEA1AFF2C"
        'dtAutomaticNewDay
        resources.ApplyResources(Me.dtAutomaticNewDay, "dtAutomaticNewDay")
        Me.dtAutomaticNewDay.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtAutomaticNewDay.Name = "dtAutomaticNewDay"
        Me.dtAutomaticNewDay.ShowUpDown = True
        'chkAutomaticNewDay
        resources.ApplyResources(Me.chkAutomaticNewDay, "chkAutomaticNewDay")
        Me.chkAutomaticNewDay.Name = "chkAutomaticNewDay"
        Me.chkAutomaticNewDay.Values.Text = resources.GetString("chkAutomaticNewDay.Values.Text")
        'KryptonBorderEdge1
        resources.ApplyResources(Me.KryptonBorderEdge1, "KryptonBorderEdge1")
        Me.KryptonBorderEdge1.Name = "KryptonBorderEdge1"
        'txtPath
        Me.txtPath.AlwaysActive = False
        Me.txtPath.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnBrowse})
        Me.txtPath.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPath, "txtPath")
        Me.txtPath.Name = "txtPath"
        'btnBrowse
        Me.btnBrowse.Image = Global.Reports.My.Resources.Resources.Browse
        resources.ApplyResources(Me.btnBrowse, "btnBrowse")
        Me.btnBrowse.UniqueName = "FE38249FABDC460FB7459203BECF4A41"
        'chkAutomaticPrint
        resources.ApplyResources(Me.chkAutomaticPrint, "chkAutomaticPrint")
        Me.chkAutomaticPrint.Name = "chkAutomaticPrint"
        Me.chkAutomaticPrint.Values.Text = resources.GetString("chkAutomaticPrint.Values.Text")
        'chkCloseCCProcessBatch
        resources.ApplyResources(Me.chkCloseCCProcessBatch, "chkCloseCCProcessBatch")
        Me.chkCloseCCProcessBatch.Name = "chkCloseCCProcessBatch"
        Me.chkCloseCCProcessBatch.Values.Text = resources.GetString("chkCloseCCProcessBatch.Values.Text")
        'chkAutomaticBackup
        resources.ApplyResources(Me.chkAutomaticBackup, "chkAutomaticBackup")
        Me.chkAutomaticBackup.Name = "chkAutomaticBackup"
        Me.chkAutomaticBackup.Values.Text = resources.GetString("chkAutomaticBackup.Values.Text")
        'gbButtons
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelClient
        Me.gbButtons.Name = "gbButtons"
        'gbButtons.Panel
        Me.gbButtons.Panel.Controls.Add(Me.btnOK)
        Me.gbButtons.Panel.Controls.Add(Me.cboBuildingName)
        Me.gbButtons.Panel.Controls.Add(Me.lblBuildingName)
        Me.gbButtons.Panel.Controls.Add(Me.btnPrint)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        'btnOK
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Values.Text = resources.GetString("btnOK.Values.Text")
        'cboBuildingName
        Me.cboBuildingName.AlwaysActive = False
        Me.cboBuildingName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuildingName.DropDownWidth = 150
        Me.cboBuildingName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBuildingName, "cboBuildingName")
        Me.cboBuildingName.Name = "cboBuildingName"
        'lblBuildingName
        resources.ApplyResources(Me.lblBuildingName, "lblBuildingName")
        Me.lblBuildingName.Name = "lblBuildingName"
        Me.lblBuildingName.Values.Text = resources.GetString("lblBuildingName.Values.Text")
        'btnPrint
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Values.Text = resources.GetString("btnPrint.Values.Text")
        'btnClose
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        'tbGuestLedger
        Me.tbGuestLedger.AllowTabFocus = False
        Me.tbGuestLedger.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.Dock
        Me.tbGuestLedger.Button.ButtonDisplayLogic = ComponentFactory.Krypton.Navigator.ButtonDisplayLogic.None
        Me.tbGuestLedger.Button.CloseButtonAction = ComponentFactory.Krypton.Navigator.CloseButtonAction.None
        Me.tbGuestLedger.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tbGuestLedger.Button.CloseButtonShortcut = CType(resources.GetObject("tbGuestLedger.Button.CloseButtonShortcut"), System.Windows.Forms.Keys)
        Me.tbGuestLedger.Button.ContextButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tbGuestLedger.Button.ContextButtonShortcut = CType(resources.GetObject("tbGuestLedger.Button.ContextButtonShortcut"), System.Windows.Forms.Keys)
        resources.ApplyResources(Me.tbGuestLedger, "tbGuestLedger")
        Me.tbGuestLedger.Name = "tbGuestLedger"
        Me.tbGuestLedger.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tbpInHouseGuest, Me.tbpToChkOut, Me.tbpCheckedOut, Me.tbpRes, Me.tbpBooking, Me.tbpOtherCharge, Me.tbpChangeUnit})
        Me.tbGuestLedger.SelectedIndex = 0
        Me.tbGuestLedger.StateCommon.Panel.Color1 = System.Drawing.Color.White
        'tbpInHouseGuest
        Me.tbpInHouseGuest.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpInHouseGuest.Controls.Add(Me.dgInHouse)
        Me.tbpInHouseGuest.Flags = 65535
        Me.tbpInHouseGuest.LastVisibleSet = True
        Me.tbpInHouseGuest.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpInHouseGuest.Name = "tbpInHouseGuest"
        resources.ApplyResources(Me.tbpInHouseGuest, "tbpInHouseGuest")
        Me.tbpInHouseGuest.UniqueName = "B474827409DB4995AA342348CAC0BEEF"
        'dgInHouse
        Me.dgInHouse.AllowUserToAddRows = False
        Me.dgInHouse.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgInHouse, "dgInHouse")
        Me.dgInHouse.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgInHouse.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgInHouse.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgInHouse.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgInHouse.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgInHouse.HideOuterBorders = True
        Me.dgInHouse.Name = "dgInHouse"
        Me.dgInHouse.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgInHouse.StandardTab = True
        Me.dgInHouse.StateNormal.Background.Color1 = System.Drawing.Color.White
        'tbpToChkOut
        Me.tbpToChkOut.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpToChkOut.Controls.Add(Me.dgToChkOut)
        Me.tbpToChkOut.Flags = 65535
        Me.tbpToChkOut.LastVisibleSet = True
        Me.tbpToChkOut.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpToChkOut.Name = "tbpToChkOut"
        resources.ApplyResources(Me.tbpToChkOut, "tbpToChkOut")
        Me.tbpToChkOut.UniqueName = "C3B344C543AA4BC4A0580AD57E2C39B7"
        'dgToChkOut
        Me.dgToChkOut.AllowUserToAddRows = False
        Me.dgToChkOut.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgToChkOut, "dgToChkOut")
        Me.dgToChkOut.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgToChkOut.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgToChkOut.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgToChkOut.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgToChkOut.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgToChkOut.HideOuterBorders = True
        Me.dgToChkOut.Name = "dgToChkOut"
        Me.dgToChkOut.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgToChkOut.StandardTab = True
        Me.dgToChkOut.StateNormal.Background.Color1 = System.Drawing.Color.White
        'tbpCheckedOut
        Me.tbpCheckedOut.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpCheckedOut.Controls.Add(Me.dgCheckedOut)
        Me.tbpCheckedOut.Flags = 65535
        Me.tbpCheckedOut.LastVisibleSet = True
        Me.tbpCheckedOut.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpCheckedOut.Name = "tbpCheckedOut"
        resources.ApplyResources(Me.tbpCheckedOut, "tbpCheckedOut")
        Me.tbpCheckedOut.UniqueName = "7E56631156DB49DE919D1D08F5696EC2"
        'dgCheckedOut
        Me.dgCheckedOut.AllowUserToAddRows = False
        Me.dgCheckedOut.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgCheckedOut, "dgCheckedOut")
        Me.dgCheckedOut.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgCheckedOut.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgCheckedOut.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgCheckedOut.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgCheckedOut.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgCheckedOut.HideOuterBorders = True
        Me.dgCheckedOut.Name = "dgCheckedOut"
        Me.dgCheckedOut.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgCheckedOut.StandardTab = True
        Me.dgCheckedOut.StateNormal.Background.Color1 = System.Drawing.Color.White
        'tbpRes
        Me.tbpRes.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        resources.ApplyResources(Me.tbpRes, "tbpRes")
        Me.tbpRes.Controls.Add(Me.dgRes)
        Me.tbpRes.Flags = 65535
        Me.tbpRes.LastVisibleSet = True
        Me.tbpRes.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpRes.Name = "tbpRes"
        Me.tbpRes.UniqueName = "5446696787BB4259A53244D2E7B94E79"
        'dgRes
        Me.dgRes.AllowUserToAddRows = False
        Me.dgRes.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgRes, "dgRes")
        Me.dgRes.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgRes.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgRes.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgRes.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgRes.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgRes.HideOuterBorders = True
        Me.dgRes.Name = "dgRes"
        Me.dgRes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgRes.StandardTab = True
        Me.dgRes.StateNormal.Background.Color1 = System.Drawing.Color.White
        'tbpBooking
        Me.tbpBooking.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        resources.ApplyResources(Me.tbpBooking, "tbpBooking")
        Me.tbpBooking.Controls.Add(Me.dgBooking)
        Me.tbpBooking.Flags = 65535
        Me.tbpBooking.LastVisibleSet = True
        Me.tbpBooking.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpBooking.Name = "tbpBooking"
        Me.tbpBooking.UniqueName = "2EE0687E46A744E89A5B63A352C93BDF"
        'dgBooking
        Me.dgBooking.AllowUserToAddRows = False
        Me.dgBooking.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgBooking, "dgBooking")
        Me.dgBooking.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgBooking.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgBooking.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgBooking.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgBooking.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgBooking.HideOuterBorders = True
        Me.dgBooking.Name = "dgBooking"
        Me.dgBooking.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgBooking.StandardTab = True
        Me.dgBooking.StateNormal.Background.Color1 = System.Drawing.Color.White
        'tbpOtherCharge
        Me.tbpOtherCharge.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpOtherCharge.Controls.Add(Me.chkAll)
        Me.tbpOtherCharge.Controls.Add(Me.dgOtherCharges)
        Me.tbpOtherCharge.Flags = 65535
        Me.tbpOtherCharge.LastVisibleSet = True
        Me.tbpOtherCharge.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpOtherCharge.Name = "tbpOtherCharge"
        resources.ApplyResources(Me.tbpOtherCharge, "tbpOtherCharge")
        Me.tbpOtherCharge.UniqueName = "20B09B7FC05946338B31218CC60C6A46"
        'chkAll
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Values.Text = resources.GetString("chkAll.Values.Text")
        'dgOtherCharges
        Me.dgOtherCharges.AllowUserToAddRows = False
        Me.dgOtherCharges.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgOtherCharges, "dgOtherCharges")
        Me.dgOtherCharges.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgOtherCharges.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgOtherCharges.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOtherCharges.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOtherCharges.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOtherCharges.HideOuterBorders = True
        Me.dgOtherCharges.Name = "dgOtherCharges"
        Me.dgOtherCharges.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgOtherCharges.StandardTab = True
        Me.dgOtherCharges.StateNormal.Background.Color1 = System.Drawing.Color.White
        'tbpChangeUnit
        Me.tbpChangeUnit.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpChangeUnit.Controls.Add(Me.chkAllChangeUnit)
        Me.tbpChangeUnit.Controls.Add(Me.dgChangeUnits)
        Me.tbpChangeUnit.Flags = 65534
        Me.tbpChangeUnit.LastVisibleSet = True
        Me.tbpChangeUnit.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpChangeUnit.Name = "tbpChangeUnit"
        resources.ApplyResources(Me.tbpChangeUnit, "tbpChangeUnit")
        Me.tbpChangeUnit.UniqueName = "3AD1206330EC4AAF900FC65B024F7E52"
        'chkAllChangeUnit
        resources.ApplyResources(Me.chkAllChangeUnit, "chkAllChangeUnit")
        Me.chkAllChangeUnit.Name = "chkAllChangeUnit"
        Me.chkAllChangeUnit.Values.Text = resources.GetString("chkAllChangeUnit.Values.Text")
        'dgChangeUnits
        Me.dgChangeUnits.AllowUserToAddRows = False
        Me.dgChangeUnits.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgChangeUnits, "dgChangeUnits")
        Me.dgChangeUnits.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgChangeUnits.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgChangeUnits.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgChangeUnits.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgChangeUnits.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgChangeUnits.HideOuterBorders = True
        Me.dgChangeUnits.Name = "dgChangeUnits"
        Me.dgChangeUnits.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgChangeUnits.StandardTab = True
        Me.dgChangeUnits.StateNormal.Background.Color1 = System.Drawing.Color.White
        'hdrStatus
        resources.ApplyResources(Me.hdrStatus, "hdrStatus")
        Me.hdrStatus.Name = "hdrStatus"
        'hdrStatus.Panel
        Me.hdrStatus.Panel.Controls.Add(Me.tbGuestLedger)
        Me.hdrStatus.ValuesPrimary.Heading = resources.GetString("hdrStatus.ValuesPrimary.Heading")
        Me.hdrStatus.ValuesPrimary.Image = Nothing
        Me.hdrStatus.ValuesSecondary.Heading = resources.GetString("hdrStatus.ValuesSecondary.Heading")
        'bkWorker
        Me.bkWorker.WorkerSupportsCancellation = True
        'frmOperation
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hdrStatus)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.pnlLeft)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOperation"
        Me.ShowInTaskbar = False
        CType(Me.hgCalendar.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCalendar.Panel.ResumeLayout(False)
        CType(Me.hgCalendar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCalendar.ResumeLayout(False)
        CType(Me.pnlLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLeft.ResumeLayout(False)
        CType(Me.hgTask.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgTask.Panel.ResumeLayout(False)
        Me.hgTask.Panel.PerformLayout()
        CType(Me.hgTask, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgTask.ResumeLayout(False)
        CType(Me.hgAutomaticNewDay.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgAutomaticNewDay.Panel.ResumeLayout(False)
        Me.hgAutomaticNewDay.Panel.PerformLayout()
        CType(Me.hgAutomaticNewDay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgAutomaticNewDay.ResumeLayout(False)
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.cboBuildingName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbGuestLedger, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbGuestLedger.ResumeLayout(False)
        CType(Me.tbpInHouseGuest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpInHouseGuest.ResumeLayout(False)
        CType(Me.dgInHouse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbpToChkOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpToChkOut.ResumeLayout(False)
        CType(Me.dgToChkOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbpCheckedOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpCheckedOut.ResumeLayout(False)
        CType(Me.dgCheckedOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbpRes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpRes.ResumeLayout(False)
        CType(Me.dgRes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbpBooking, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpBooking.ResumeLayout(False)
        CType(Me.dgBooking, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbpOtherCharge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpOtherCharge.ResumeLayout(False)
        CType(Me.dgOtherCharges, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbpChangeUnit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpChangeUnit.ResumeLayout(False)
        CType(Me.dgChangeUnits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hdrStatus.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hdrStatus.Panel.ResumeLayout(False)
        CType(Me.hdrStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hdrStatus.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
