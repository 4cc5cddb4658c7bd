<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReservationSearchForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal e As Boolean)
        If e AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(e)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReservationSearchForm))
        Me.cmsCheckIn = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsEditRes = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsDeleteRes = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsCancelRes = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsActiveRes = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsCopyRes = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsRegistrationRes = New System.Windows.Forms.ToolStripMenuItem()
        Me.dgReservation = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.lblBusinessSource = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lnkUnPostedBooking = New System.Windows.Forms.LinkLabel()
        Me.btnMailOption = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.cmsEmail = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsSendConfirmation = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsSendCancellation = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsMailFollio = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsMailFollio1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsMailFollio2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCopy = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnEdit = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.lblResDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblChkInDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.gbMiddle = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnFind = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnReset = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.txtResID = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.bspecResID = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        Me.txtFranchiseFolioNo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtFirstName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblFranchiseFolioNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboStatus = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblStatus = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.dtpChkInDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpResDate = New System.Windows.Forms.DateTimePicker()
        Me.cboBusinessSource = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboFloorName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblFloorName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboUnitType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblUnitType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtBookingID = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.bspecBookingID = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        Me.lblBookingID = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblFirstName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtLastName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblReservation = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblBooking = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblLastName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonGroup1 = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnNoshow = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.lblNoShow = New System.Windows.Forms.Label()
        Me.lblNoShowColor = New System.Windows.Forms.Label()
        Me.chkbtnAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.chkbtnCancelled = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.chkbtnActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.lblUnConfirm = New System.Windows.Forms.Label()
        Me.lblConfirm = New System.Windows.Forms.Label()
        Me.lblUnconfirmColor = New System.Windows.Forms.Label()
        Me.lblConfirmColor = New System.Windows.Forms.Label()
        Me.chksetReservationType = New ComponentFactory.Krypton.Toolkit.KryptonCheckSet(Me.components)
        Me.cmsCheckIn.SuspendLayout()
        CType(Me.dgReservation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        Me.cmsEmail.SuspendLayout()
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMiddle.Panel.SuspendLayout()
        Me.gbMiddle.SuspendLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.cboStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBusinessSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFloorName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBuildingName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonGroup1.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonGroup1.Panel.SuspendLayout()
        Me.KryptonGroup1.SuspendLayout()
        CType(Me.chksetReservationType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmsCheckIn
        '
        resources.ApplyResources(Me.cmsCheckIn, "cmsCheckIn")
        Me.cmsCheckIn.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsEditRes, Me.tsDeleteRes, Me.ToolStripSeparator1, Me.tsCancelRes, Me.tsActiveRes, Me.ToolStripSeparator2, Me.tsCopyRes, Me.tsRegistrationRes})
        Me.cmsCheckIn.Name = "cmsCheckIn"
        '
        'tsEditRes
        '
        Me.tsEditRes.Name = "tsEditRes"
        resources.ApplyResources(Me.tsEditRes, "tsEditRes")
        '
        'tsDeleteRes
        '
        Me.tsDeleteRes.Name = "tsDeleteRes"
        resources.ApplyResources(Me.tsDeleteRes, "tsDeleteRes")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tsCancelRes
        '
        Me.tsCancelRes.Name = "tsCancelRes"
        resources.ApplyResources(Me.tsCancelRes, "tsCancelRes")
        '
        'tsActiveRes
        '
        Me.tsActiveRes.Name = "tsActiveRes"
        resources.ApplyResources(Me.tsActiveRes, "tsActiveRes")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tsCopyRes
        '
        Me.tsCopyRes.Name = "tsCopyRes"
        resources.ApplyResources(Me.tsCopyRes, "tsCopyRes")
        '
        'tsRegistrationRes
        '
        Me.tsRegistrationRes.Name = "tsRegistrationRes"
        resources.ApplyResources(Me.tsRegistrationRes, "tsRegistrationRes")
        '
        'dgReservation
        '
        Me.dgReservation.AllowUserToAddRows = False
        Me.dgReservation.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgReservation, "dgReservation")
        Me.dgReservation.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgReservation.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgReservation.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgReservation.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgReservation.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgReservation.Name = "dgReservation"
        Me.dgReservation.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgReservation.StandardTab = True
        Me.dgReservation.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(135732))
        '
        'lblBusinessSource
        '
        resources.ApplyResources(Me.lblBusinessSource, "lblBusinessSource")
        Me.lblBusinessSource.Name = "lblBusinessSource"
        Me.lblBusinessSource.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(135744))
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelAlternate
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.lnkUnPostedBooking)
        Me.gbButtons.Panel.Controls.Add(Me.btnMailOption)
        Me.gbButtons.Panel.Controls.Add(Me.btnCopy)
        Me.gbButtons.Panel.Controls.Add(Me.btnPrint)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        Me.gbButtons.Panel.Controls.Add(Me.btnEdit)
        Me.gbButtons.Panel.Controls.Add(Me.btnDelete)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'lnkUnPostedBooking
        '
        resources.ApplyResources(Me.lnkUnPostedBooking, "lnkUnPostedBooking")
        Me.lnkUnPostedBooking.BackColor = System.Drawing.Color.Transparent
        Me.lnkUnPostedBooking.LinkColor = System.Drawing.Color.Red
        Me.lnkUnPostedBooking.Name = "lnkUnPostedBooking"
        Me.lnkUnPostedBooking.TabStop = True
        '
        'btnMailOption
        '
        Me.btnMailOption.ContextMenuStrip = Me.cmsEmail
        resources.ApplyResources(Me.btnMailOption, "btnMailOption")
        Me.btnMailOption.Name = "btnMailOption"
        Me.btnMailOption.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(135772))
        '
        'cmsEmail
        '
        resources.ApplyResources(Me.cmsEmail, "cmsEmail")
        Me.cmsEmail.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSendConfirmation, Me.tsSendCancellation, Me.ToolStripSeparator3, Me.tsMailFollio, Me.tsMailFollio1, Me.tsMailFollio2})
        Me.cmsEmail.Name = "cmsEmail"
        '
        'tsSendConfirmation
        '
        Me.tsSendConfirmation.Name = "tsSendConfirmation"
        resources.ApplyResources(Me.tsSendConfirmation, "tsSendConfirmation")
        '
        'tsSendCancellation
        '
        Me.tsSendCancellation.Name = "tsSendCancellation"
        resources.ApplyResources(Me.tsSendCancellation, "tsSendCancellation")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'tsMailFollio
        '
        Me.tsMailFollio.Name = "tsMailFollio"
        resources.ApplyResources(Me.tsMailFollio, "tsMailFollio")
        '
        'tsMailFollio1
        '
        Me.tsMailFollio1.Name = "tsMailFollio1"
        resources.ApplyResources(Me.tsMailFollio1, "tsMailFollio1")
        '
        'tsMailFollio2
        '
        Me.tsMailFollio2.Name = "tsMailFollio2"
        resources.ApplyResources(Me.tsMailFollio2, "tsMailFollio2")
        '
        'btnCopy
        '
        resources.ApplyResources(Me.btnCopy, "btnCopy")
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(135840))
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(135852))
        '
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(135864))
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(135876))
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(135888))
        '
        'lblResDate
        '
        resources.ApplyResources(Me.lblResDate, "lblResDate")
        Me.lblResDate.Name = "lblResDate"
        Me.lblResDate.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(135900))
        '
        'lblChkInDate
        '
        resources.ApplyResources(Me.lblChkInDate, "lblChkInDate")
        Me.lblChkInDate.Name = "lblChkInDate"
        Me.lblChkInDate.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(135912))
        '
        'gbMiddle
        '
        resources.ApplyResources(Me.gbMiddle, "gbMiddle")
        Me.gbMiddle.HeaderVisiblePrimary = False
        Me.gbMiddle.Name = "gbMiddle"
        '
        'gbMiddle.Panel
        '
        Me.gbMiddle.Panel.Controls.Add(Me.dgReservation)
        Me.gbMiddle.ValuesPrimary.Image = Nothing
        Me.gbMiddle.ValuesSecondary.Description = resources.GetString(ResourceStrings.StringTable.GetString2(135924))
        Me.gbMiddle.ValuesSecondary.Heading = resources.GetString(ResourceStrings.StringTable.GetString2(135928))
        '
        'gbTop
        '
        Me.gbTop.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnFind, Me.btnReset})
        resources.ApplyResources(Me.gbTop, "gbTop")
        Me.gbTop.HeaderVisibleSecondary = False
        Me.gbTop.Name = "gbTop"
        '
        'gbTop.Panel
        '
        Me.gbTop.Panel.Controls.Add(Me.txtResID)
        Me.gbTop.Panel.Controls.Add(Me.txtFranchiseFolioNo)
        Me.gbTop.Panel.Controls.Add(Me.txtFirstName)
        Me.gbTop.Panel.Controls.Add(Me.lblFranchiseFolioNo)
        Me.gbTop.Panel.Controls.Add(Me.cboStatus)
        Me.gbTop.Panel.Controls.Add(Me.lblStatus)
        Me.gbTop.Panel.Controls.Add(Me.dtpChkInDate)
        Me.gbTop.Panel.Controls.Add(Me.dtpResDate)
        Me.gbTop.Panel.Controls.Add(Me.cboBusinessSource)
        Me.gbTop.Panel.Controls.Add(Me.cboUnit)
        Me.gbTop.Panel.Controls.Add(Me.lblUnit)
        Me.gbTop.Panel.Controls.Add(Me.cboFloorName)
        Me.gbTop.Panel.Controls.Add(Me.lblFloorName)
        Me.gbTop.Panel.Controls.Add(Me.cboUnitType)
        Me.gbTop.Panel.Controls.Add(Me.cboBuildingName)
        Me.gbTop.Panel.Controls.Add(Me.lblUnitType)
        Me.gbTop.Panel.Controls.Add(Me.lblBuildingName)
        Me.gbTop.Panel.Controls.Add(Me.txtBookingID)
        Me.gbTop.Panel.Controls.Add(Me.lblBookingID)
        Me.gbTop.Panel.Controls.Add(Me.lblBusinessSource)
        Me.gbTop.Panel.Controls.Add(Me.lblFirstName)
        Me.gbTop.Panel.Controls.Add(Me.txtLastName)
        Me.gbTop.Panel.Controls.Add(Me.lblReservation)
        Me.gbTop.Panel.Controls.Add(Me.lblBooking)
        Me.gbTop.Panel.Controls.Add(Me.lblLastName)
        Me.gbTop.Panel.Controls.Add(Me.lblChkInDate)
        Me.gbTop.Panel.Controls.Add(Me.lblResDate)
        Me.gbTop.ValuesPrimary.Heading = resources.GetString(ResourceStrings.StringTable.GetString2(135940))
        Me.gbTop.ValuesPrimary.Image = CType(resources.GetObject("gbTop.ValuesPrimary.Image"), System.Drawing.Image)
        '
        'btnFind
        '
        resources.ApplyResources(Me.btnFind, "btnFind")
        Me.btnFind.UniqueName = "BDF7481F771544D53B81F4C79E0AD8BF"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.UniqueName = "2EA15839BDA84EC4D63368292C643DCA"
        '
        'txtResID
        '
        Me.txtResID.AlwaysActive = False
        Me.txtResID.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.bspecResID})
        Me.txtResID.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtResID, "txtResID")
        Me.txtResID.Name = "txtResID"
        '
        'bspecResID
        '
        resources.ApplyResources(Me.bspecResID, "bspecResID")
        Me.bspecResID.UniqueName = "436CBE2331EF4A5E8984E95C404AC460"
        '
        'txtFranchiseFolioNo
        '
        Me.txtFranchiseFolioNo.AlwaysActive = False
        Me.txtFranchiseFolioNo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFranchiseFolioNo, "txtFranchiseFolioNo")
        Me.txtFranchiseFolioNo.Name = "txtFranchiseFolioNo"
        '
        'txtFirstName
        '
        Me.txtFirstName.AlwaysActive = False
        Me.txtFirstName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFirstName, "txtFirstName")
        Me.txtFirstName.Name = "txtFirstName"
        '
        'lblFranchiseFolioNo
        '
        resources.ApplyResources(Me.lblFranchiseFolioNo, "lblFranchiseFolioNo")
        Me.lblFranchiseFolioNo.Name = "lblFranchiseFolioNo"
        Me.lblFranchiseFolioNo.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(136004))
        '
        'cboStatus
        '
        Me.cboStatus.AlwaysActive = False
        Me.cboStatus.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboStatus.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatus.DropDownWidth = 200
        Me.cboStatus.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboStatus, "cboStatus")
        Me.cboStatus.Name = "cboStatus"
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(136024))
        '
        'dtpChkInDate
        '
        Me.dtpChkInDate.Checked = False
        Me.dtpChkInDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpChkInDate, "dtpChkInDate")
        Me.dtpChkInDate.Name = "dtpChkInDate"
        Me.dtpChkInDate.ShowCheckBox = True
        Me.dtpChkInDate.Value = New Date(2007, 12, 19, 0, 0, 0, 0)
        '
        'dtpResDate
        '
        Me.dtpResDate.Checked = False
        Me.dtpResDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpResDate, "dtpResDate")
        Me.dtpResDate.Name = "dtpResDate"
        Me.dtpResDate.ShowCheckBox = True
        '
        'cboBusinessSource
        '
        Me.cboBusinessSource.AlwaysActive = False
        Me.cboBusinessSource.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboBusinessSource.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboBusinessSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBusinessSource.DropDownWidth = 200
        Me.cboBusinessSource.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBusinessSource, "cboBusinessSource")
        Me.cboBusinessSource.Name = "cboBusinessSource"
        '
        'cboUnit
        '
        Me.cboUnit.AlwaysActive = False
        Me.cboUnit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboUnit.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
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
        Me.lblUnit.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(136068))
        '
        'cboFloorName
        '
        Me.cboFloorName.AlwaysActive = False
        Me.cboFloorName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFloorName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFloorName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloorName.DropDownWidth = 200
        Me.cboFloorName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFloorName, "cboFloorName")
        Me.cboFloorName.Name = "cboFloorName"
        '
        'lblFloorName
        '
        resources.ApplyResources(Me.lblFloorName, "lblFloorName")
        Me.lblFloorName.Name = "lblFloorName"
        Me.lblFloorName.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(136088))
        '
        'cboUnitType
        '
        Me.cboUnitType.AlwaysActive = False
        Me.cboUnitType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboUnitType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboUnitType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitType.DropDownWidth = 200
        Me.cboUnitType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnitType, "cboUnitType")
        Me.cboUnitType.Name = "cboUnitType"
        '
        'cboBuildingName
        '
        Me.cboBuildingName.AlwaysActive = False
        Me.cboBuildingName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboBuildingName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboBuildingName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuildingName.DropDownWidth = 200
        Me.cboBuildingName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBuildingName, "cboBuildingName")
        Me.cboBuildingName.Name = "cboBuildingName"
        '
        'lblUnitType
        '
        resources.ApplyResources(Me.lblUnitType, "lblUnitType")
        Me.lblUnitType.Name = "lblUnitType"
        Me.lblUnitType.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(136116))
        '
        'lblBuildingName
        '
        resources.ApplyResources(Me.lblBuildingName, "lblBuildingName")
        Me.lblBuildingName.Name = "lblBuildingName"
        Me.lblBuildingName.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(136128))
        '
        'txtBookingID
        '
        Me.txtBookingID.AlwaysActive = False
        Me.txtBookingID.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.bspecBookingID})
        Me.txtBookingID.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtBookingID, "txtBookingID")
        Me.txtBookingID.Name = "txtBookingID"
        '
        'bspecBookingID
        '
        resources.ApplyResources(Me.bspecBookingID, "bspecBookingID")
        Me.bspecBookingID.UniqueName = "904E7006F0E74045A949B4DD33ED0F67"
        '
        'lblBookingID
        '
        resources.ApplyResources(Me.lblBookingID, "lblBookingID")
        Me.lblBookingID.Name = "lblBookingID"
        Me.lblBookingID.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(136156))
        '
        'lblFirstName
        '
        resources.ApplyResources(Me.lblFirstName, "lblFirstName")
        Me.lblFirstName.Name = "lblFirstName"
        Me.lblFirstName.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(136168))
        '
        'txtLastName
        '
        Me.txtLastName.AlwaysActive = False
        Me.txtLastName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtLastName, "txtLastName")
        Me.txtLastName.Name = "txtLastName"
        '
        'lblReservation
        '
        resources.ApplyResources(Me.lblReservation, "lblReservation")
        Me.lblReservation.Name = "lblReservation"
        Me.lblReservation.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(136188))
        '
        'lblBooking
        '
        resources.ApplyResources(Me.lblBooking, "lblBooking")
        Me.lblBooking.Name = "lblBooking"
        Me.lblBooking.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(136200))
        '
        'lblLastName
        '
        resources.ApplyResources(Me.lblLastName, "lblLastName")
        Me.lblLastName.Name = "lblLastName"
        Me.lblLastName.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(136212))
        '
        'KryptonGroup1
        '
        resources.ApplyResources(Me.KryptonGroup1, "KryptonGroup1")
        Me.KryptonGroup1.Name = "KryptonGroup1"
        '
        'KryptonGroup1.Panel
        '
        Me.KryptonGroup1.Panel.Controls.Add(Me.btnNoshow)
        Me.KryptonGroup1.Panel.Controls.Add(Me.lblNoShow)
        Me.KryptonGroup1.Panel.Controls.Add(Me.lblNoShowColor)
        Me.KryptonGroup1.Panel.Controls.Add(Me.chkbtnAll)
        Me.KryptonGroup1.Panel.Controls.Add(Me.chkbtnCancelled)
        Me.KryptonGroup1.Panel.Controls.Add(Me.chkbtnActive)
        Me.KryptonGroup1.Panel.Controls.Add(Me.lblUnConfirm)
        Me.KryptonGroup1.Panel.Controls.Add(Me.lblConfirm)
        Me.KryptonGroup1.Panel.Controls.Add(Me.lblUnconfirmColor)
        Me.KryptonGroup1.Panel.Controls.Add(Me.lblConfirmColor)
        '
        'btnNoshow
        '
        resources.ApplyResources(Me.btnNoshow, "btnNoshow")
        Me.btnNoshow.Name = "btnNoshow"
        Me.btnNoshow.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(136232))
        '
        'lblNoShow
        '
        resources.ApplyResources(Me.lblNoShow, "lblNoShow")
        Me.lblNoShow.BackColor = System.Drawing.Color.Transparent
        Me.lblNoShow.Name = "lblNoShow"
        '
        'lblNoShowColor
        '
        Me.lblNoShowColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblNoShowColor, "lblNoShowColor")
        Me.lblNoShowColor.Name = "lblNoShowColor"
        '
        'chkbtnAll
        '
        resources.ApplyResources(Me.chkbtnAll, "chkbtnAll")
        Me.chkbtnAll.Name = "chkbtnAll"
        Me.chkbtnAll.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(136260))
        '
        'chkbtnCancelled
        '
        resources.ApplyResources(Me.chkbtnCancelled, "chkbtnCancelled")
        Me.chkbtnCancelled.Name = "chkbtnCancelled"
        Me.chkbtnCancelled.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(136272))
        '
        'chkbtnActive
        '
        Me.chkbtnActive.Checked = True
        resources.ApplyResources(Me.chkbtnActive, "chkbtnActive")
        Me.chkbtnActive.Name = "chkbtnActive"
        Me.chkbtnActive.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString2(136284))
        '
        'lblUnConfirm
        '
        resources.ApplyResources(Me.lblUnConfirm, "lblUnConfirm")
        Me.lblUnConfirm.BackColor = System.Drawing.Color.Transparent
        Me.lblUnConfirm.Name = "lblUnConfirm"
        '
        'lblConfirm
        '
        resources.ApplyResources(Me.lblConfirm, "lblConfirm")
        Me.lblConfirm.BackColor = System.Drawing.Color.Transparent
        Me.lblConfirm.Name = "lblConfirm"
        '
        'lblUnconfirmColor
        '
        Me.lblUnconfirmColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblUnconfirmColor, "lblUnconfirmColor")
        Me.lblUnconfirmColor.Name = "lblUnconfirmColor"
        '
        'lblConfirmColor
        '
        Me.lblConfirmColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblConfirmColor, "lblConfirmColor")
        Me.lblConfirmColor.Name = "lblConfirmColor"
        '
        'chksetReservationType
        '
        Me.chksetReservationType.CheckButtons.Add(Me.chkbtnActive)
        Me.chksetReservationType.CheckButtons.Add(Me.chkbtnCancelled)
        Me.chksetReservationType.CheckButtons.Add(Me.chkbtnAll)
        Me.chksetReservationType.CheckedButton = Me.chkbtnActive
        '
        'ReservationSearchForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbMiddle)
        Me.Controls.Add(Me.KryptonGroup1)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ReservationSearchForm"
        Me.ShowInTaskbar = False
        Me.cmsCheckIn.ResumeLayout(False)
        CType(Me.dgReservation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        Me.cmsEmail.ResumeLayout(False)
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.Panel.ResumeLayout(False)
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.ResumeLayout(False)
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(False)
        Me.gbTop.Panel.PerformLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.ResumeLayout(False)
        CType(Me.cboStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBusinessSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFloorName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBuildingName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KryptonGroup1.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonGroup1.Panel.ResumeLayout(False)
        Me.KryptonGroup1.Panel.PerformLayout()
        CType(Me.KryptonGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonGroup1.ResumeLayout(False)
        CType(Me.chksetReservationType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmsCheckIn As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsEditRes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsDeleteRes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsCancelRes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsRegistrationRes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsCopyRes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsActiveRes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dgReservation As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents lblBusinessSource As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnEdit As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblResDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblChkInDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbMiddle As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnFind As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnReset As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents lblLastName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFirstName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtLastName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtFirstName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblBookingID As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtResID As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtBookingID As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboFloorName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblFloorName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboUnitType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboBuildingName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblUnitType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblBuildingName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboUnit As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboBusinessSource As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents dtpChkInDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpResDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnCopy As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents KryptonGroup1 As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents lblUnConfirm As System.Windows.Forms.Label
    Friend WithEvents lblConfirm As System.Windows.Forms.Label
    Friend WithEvents lblUnconfirmColor As System.Windows.Forms.Label
    Friend WithEvents lblConfirmColor As System.Windows.Forms.Label
    Friend WithEvents chkbtnActive As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents chkbtnCancelled As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents chkbtnAll As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents chksetReservationType As ComponentFactory.Krypton.Toolkit.KryptonCheckSet
    Friend WithEvents lblBooking As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblReservation As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboStatus As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblStatus As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblNoShow As System.Windows.Forms.Label
    Friend WithEvents lblNoShowColor As System.Windows.Forms.Label
    Friend WithEvents lnkUnPostedBooking As System.Windows.Forms.LinkLabel
    Friend WithEvents cmsEmail As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsSendConfirmation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsMailFollio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsMailFollio1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsMailFollio2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnMailOption As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnNoshow As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents lblFranchiseFolioNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtFranchiseFolioNo As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents bspecResID As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents bspecBookingID As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents tsSendCancellation As System.Windows.Forms.ToolStripMenuItem
End Class
