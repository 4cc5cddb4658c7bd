Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Docking
Imports ComponentFactory.Krypton.Workspace
Imports ComponentFactory.Krypton.Ribbon
Imports ComponentFactory.Krypton.Navigator
Imports System.Data.SqlClient
Partial Class GuestFolioForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GuestFolioForm2))
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.cmsRemark = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsmGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmCheckIn = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmCheckOut = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmInHouse = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmPayment = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsPhoneNo = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsmBusinessPhoneNo1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmBusinessPhoneNo2 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmBusinessFaxNo = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmHomePhoneNo1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmHomePhoneNo2 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmHomeFaxNo = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmMobileNo = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOtherPhoneNo = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOtherFaxNo = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsEmail = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsmBusinessEmail = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmHomeEmail = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOtherEmail = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsAddress = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsmBusinessAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmHomeAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOtherAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.txtSwipeCard = New System.Windows.Forms.TextBox
        Me.BottomToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.TopToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.RightToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.LeftToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.ContentPanel = New System.Windows.Forms.ToolStripContentPanel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me._components)
        Me.cmsPrint = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsFolio = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPrintFolio = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewFolio = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewFolio1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewFolio2 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsSepFolio1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsEmailFolio = New System.Windows.Forms.ToolStripMenuItem
        Me.tsSepFolio2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsEMailReservationConfirmation = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewResConfirmation = New System.Windows.Forms.ToolStripMenuItem
        Me.tsSepFolio3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsPrintAllFolio = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPrintAllResConfirmation = New System.Windows.Forms.ToolStripMenuItem
        Me.tsSepFolio4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsDirectBillingFolio = New System.Windows.Forms.ToolStripMenuItem
        Me.tssplitFolio = New System.Windows.Forms.ToolStripMenuItem
        Me.tsRegistrationForm = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPrintRegistrationForm = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewRegistrationForm = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsAmuntPaidReport = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPrintamountPaid = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewAmountPaid = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewAmountPaidReceipt = New System.Windows.Forms.ToolStripMenuItem
        Me.tsOtherChargesReport = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPrintOtherCharges = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewOtherCharges = New System.Windows.Forms.ToolStripMenuItem
        Me.tsRentalChargesReport = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPrintRentalCharges = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewRentalCharges = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsGuestInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPrintGuestInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewGuestInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.timerSwipeCard = New System.Windows.Forms.Timer(Me._components)
        Me.KrypSearchGuest = New ComponentFactory.Krypton.Toolkit.KryptonCommand
        Me.KrypSwipeCard = New ComponentFactory.Krypton.Toolkit.KryptonCommand
        Me.KrypScanID = New ComponentFactory.Krypton.Toolkit.KryptonCommand
        Me.KrypScanPassport = New ComponentFactory.Krypton.Toolkit.KryptonCommand
        Me.KrypGuestSignature = New ComponentFactory.Krypton.Toolkit.KryptonCommand
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnUndo = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.kcmPrint = New ComponentFactory.Krypton.Toolkit.KryptonContextMenu
        Me.KryptonContextMenuItems1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
        Me.KryptonContextMenuItem1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmFolioHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmFolio = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmFolio1Heading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmFolio1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmFolio2Heading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmFolio2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.KryptonContextMenuHeading2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmFolioConfirmation = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.KryptonContextMenuSeparator2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
        Me.KryptonContextMenuItems8 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
        Me.kcmPrintAllFolio = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmEMailAllFolio = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmPrintAllConfirmation = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmRegistrationFormParent = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.KryptonContextMenuHeading5 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmRegistrationForm = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.KryptonContextMenuSeparator1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
        Me.KryptonContextMenuItem4 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.KryptonContextMenuHeading6 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmPayment = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.KryptonContextMenuSeparator3 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
        Me.KryptonContextMenuItems6 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
        Me.kcmAmountPaidReceiptNo = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.KryptonContextMenuItem7 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.KryptonContextMenuHeading10 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmOtherCharges = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmRentalChargesParent = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.KryptonContextMenuHeading11 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmRentalCharges = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.KryptonContextMenuSeparator4 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
        Me.kcmGroupStatusReport = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.txtFolioNumber = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblFolioNumber = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtFranchiseFolio = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblFranchiseFolio = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.tpgUnit = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.tbGuestInfo = New ComponentFactory.Krypton.Navigator.KryptonNavigator
        Me.tbpGroupInfo = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.hgUnitPlanInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnMultipleRate = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.txtTotalAmtPaid_Authorized = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtTotalAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtTotalOtherChargesAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboPlanType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtDiscountAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtBalanceAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtTotalAmtPaid = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblExpiryDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtTotalOccupancyTaxAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.dtpExpiryDate = New System.Windows.Forms.DateTimePicker
        Me.txtTotalOccupancyChargeAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtRatePeriod = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtTotalRentAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblTotalAmountPaid_authorized = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblPlanType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hgGroupMembers = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnCheckOut = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnCheckIn = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnReservation = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnBooking = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnOperation = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnEdit = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnRemove = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnPrintMember = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnGroupMembersMinMax = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnStayInformation = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgGroupMembers = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.chkBox = New ComponentFactory.Krypton.Toolkit.KryptonDataGridViewCheckBoxColumn
        Me.colUnit = New ComponentFactory.Krypton.Toolkit.KryptonDataGridViewTextBoxColumn
        Me.colBalance = New ComponentFactory.Krypton.Toolkit.KryptonDataGridViewTextBoxColumn
        Me.lblTotlRental = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lnkDiscount = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.lblTotal = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.chkOccupancyTaxCount = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.lnklblTaxRemark = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.lnkRatePeriod = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.lnkAmountPaid = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.lnkOtherCharges = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.lblBalance = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblTotlCharges = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hgStayInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.ButtonSpecHeaderGroup1 = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.nduNoOfDays = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
        Me.nduNoOfHours = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
        Me.lblNoofDays = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.dtpOutDate = New System.Windows.Forms.DateTimePicker
        Me.dtpOutTime = New System.Windows.Forms.DateTimePicker
        Me.dtpInTime = New System.Windows.Forms.DateTimePicker
        Me.dtpInDate = New System.Windows.Forms.DateTimePicker
        Me.hgGuestInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnGuestSearch = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnGuestSwipe = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnGuestScanID = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnGuestScanPassport = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnGuestSignature = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.hgDocumentInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnDocumentAdd = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnDocumentEdit = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnDocumentDelete = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.chkAllDoc = New System.Windows.Forms.CheckBox
        Me.dgDocumentType = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.lblGroupName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtCountry = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtZipCode = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnGetZipData = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkPrimary = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.cboPrimary = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnRemark = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.gbGuestPicture = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.picGuestPicture = New System.Windows.Forms.PictureBox
        Me.txtEmail = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtPhoneNumber = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboBusinessSourceCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnBusinessSource = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnFullName = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnPhone = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.btnEmail = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.btnAddress = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.chkPrimaryEmail = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkPrimaryPhoneNo = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtStreet = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblContactInfo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtGroupName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtFullName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkPrimaryAddress = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.KryptonContextMenuHeading1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.KryptonContextMenuItems2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
        Me.bkWorker = New System.ComponentModel.BackgroundWorker
        Me.cmsRemark.SuspendLayout()
        Me.cmsPhoneNo.SuspendLayout()
        Me.cmsEmail.SuspendLayout()
        Me.cmsAddress.SuspendLayout()
        Me.cmsPrint.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.tpgUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbGuestInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbGuestInfo.SuspendLayout()
        CType(Me.tbpGroupInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpGroupInfo.SuspendLayout()
        CType(Me.hgUnitPlanInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgUnitPlanInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgUnitPlanInfo.Panel.SuspendLayout()
        Me.hgUnitPlanInfo.SuspendLayout()
        CType(Me.cboPlanType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGroupMembers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGroupMembers.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGroupMembers.Panel.SuspendLayout()
        Me.hgGroupMembers.SuspendLayout()
        CType(Me.dgGroupMembers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgStayInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgStayInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgStayInfo.Panel.SuspendLayout()
        Me.hgStayInfo.SuspendLayout()
        CType(Me.hgGuestInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGuestInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGuestInfo.Panel.SuspendLayout()
        Me.hgGuestInfo.SuspendLayout()
        CType(Me.hgDocumentInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDocumentInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgDocumentInfo.Panel.SuspendLayout()
        Me.hgDocumentInfo.SuspendLayout()
        CType(Me.dgDocumentType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPrimary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbGuestPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbGuestPicture.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGuestPicture.Panel.SuspendLayout()
        Me.gbGuestPicture.SuspendLayout()
        CType(Me.picGuestPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBusinessSourceCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmsRemark
        '
        resources.ApplyResources(Me.cmsRemark, "cmsRemark")
        Me.cmsRemark.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmGroup, Me.tsmCheckIn, Me.tsmCheckOut, Me.tsmInHouse, Me.tsmPayment})
        Me.cmsRemark.Name = "cmsRemark"
        '
        'tsmGroup
        '
        Me.tsmGroup.Name = "tsmGroup"
        resources.ApplyResources(Me.tsmGroup, "tsmGroup")
        '
        'tsmCheckIn
        '
        Me.tsmCheckIn.Name = "tsmCheckIn"
        resources.ApplyResources(Me.tsmCheckIn, "tsmCheckIn")
        '
        'tsmCheckOut
        '
        Me.tsmCheckOut.Name = "tsmCheckOut"
        resources.ApplyResources(Me.tsmCheckOut, "tsmCheckOut")
        '
        'tsmInHouse
        '
        Me.tsmInHouse.Name = "tsmInHouse"
        resources.ApplyResources(Me.tsmInHouse, "tsmInHouse")
        '
        'tsmPayment
        '
        Me.tsmPayment.Name = "tsmPayment"
        resources.ApplyResources(Me.tsmPayment, "tsmPayment")
        '
        'cmsPhoneNo
        '
        resources.ApplyResources(Me.cmsPhoneNo, "cmsPhoneNo")
        Me.cmsPhoneNo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmBusinessPhoneNo1, Me.tsmBusinessPhoneNo2, Me.tsmBusinessFaxNo, Me.tsmHomePhoneNo1, Me.tsmHomePhoneNo2, Me.tsmHomeFaxNo, Me.tsmMobileNo, Me.tsmOtherPhoneNo, Me.tsmOtherFaxNo})
        Me.cmsPhoneNo.Name = "cmsPhoneNo"
        '
        'tsmBusinessPhoneNo1
        '
        Me.tsmBusinessPhoneNo1.Name = "tsmBusinessPhoneNo1"
        resources.ApplyResources(Me.tsmBusinessPhoneNo1, "tsmBusinessPhoneNo1")
        '
        'tsmBusinessPhoneNo2
        '
        Me.tsmBusinessPhoneNo2.Name = "tsmBusinessPhoneNo2"
        resources.ApplyResources(Me.tsmBusinessPhoneNo2, "tsmBusinessPhoneNo2")
        '
        'tsmBusinessFaxNo
        '
        Me.tsmBusinessFaxNo.Name = "tsmBusinessFaxNo"
        resources.ApplyResources(Me.tsmBusinessFaxNo, "tsmBusinessFaxNo")
        '
        'tsmHomePhoneNo1
        '
        Me.tsmHomePhoneNo1.Name = "tsmHomePhoneNo1"
        resources.ApplyResources(Me.tsmHomePhoneNo1, "tsmHomePhoneNo1")
        '
        'tsmHomePhoneNo2
        '
        Me.tsmHomePhoneNo2.Name = "tsmHomePhoneNo2"
        resources.ApplyResources(Me.tsmHomePhoneNo2, "tsmHomePhoneNo2")
        '
        'tsmHomeFaxNo
        '
        Me.tsmHomeFaxNo.Name = "tsmHomeFaxNo"
        resources.ApplyResources(Me.tsmHomeFaxNo, "tsmHomeFaxNo")
        '
        'tsmMobileNo
        '
        Me.tsmMobileNo.Name = "tsmMobileNo"
        resources.ApplyResources(Me.tsmMobileNo, "tsmMobileNo")
        '
        'tsmOtherPhoneNo
        '
        Me.tsmOtherPhoneNo.Name = "tsmOtherPhoneNo"
        resources.ApplyResources(Me.tsmOtherPhoneNo, "tsmOtherPhoneNo")
        '
        'tsmOtherFaxNo
        '
        Me.tsmOtherFaxNo.Name = "tsmOtherFaxNo"
        resources.ApplyResources(Me.tsmOtherFaxNo, "tsmOtherFaxNo")
        '
        'cmsEmail
        '
        resources.ApplyResources(Me.cmsEmail, "cmsEmail")
        Me.cmsEmail.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmBusinessEmail, Me.tsmHomeEmail, Me.tsmOtherEmail})
        Me.cmsEmail.Name = "cmsEmail"
        '
        'tsmBusinessEmail
        '
        Me.tsmBusinessEmail.Name = "tsmBusinessEmail"
        resources.ApplyResources(Me.tsmBusinessEmail, "tsmBusinessEmail")
        '
        'tsmHomeEmail
        '
        Me.tsmHomeEmail.Name = "tsmHomeEmail"
        resources.ApplyResources(Me.tsmHomeEmail, "tsmHomeEmail")
        '
        'tsmOtherEmail
        '
        Me.tsmOtherEmail.Name = "tsmOtherEmail"
        resources.ApplyResources(Me.tsmOtherEmail, "tsmOtherEmail")
        '
        'cmsAddress
        '
        resources.ApplyResources(Me.cmsAddress, "cmsAddress")
        Me.cmsAddress.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmBusinessAdd, Me.tsmHomeAdd, Me.tsmOtherAdd})
        Me.cmsAddress.Name = "cmsAddress"
        '
        'tsmBusinessAdd
        '
        Me.tsmBusinessAdd.Name = "tsmBusinessAdd"
        resources.ApplyResources(Me.tsmBusinessAdd, "tsmBusinessAdd")
        '
        'tsmHomeAdd
        '
        Me.tsmHomeAdd.Name = "tsmHomeAdd"
        resources.ApplyResources(Me.tsmHomeAdd, "tsmHomeAdd")
        '
        'tsmOtherAdd
        '
        Me.tsmOtherAdd.Name = "tsmOtherAdd"
        resources.ApplyResources(Me.tsmOtherAdd, "tsmOtherAdd")
        '
        'txtSwipeCard
        '
        resources.ApplyResources(Me.txtSwipeCard, "txtSwipeCard")
        Me.txtSwipeCard.Name = "txtSwipeCard"
        '
        'BottomToolStripPanel
        '
        resources.ApplyResources(Me.BottomToolStripPanel, "BottomToolStripPanel")
        Me.BottomToolStripPanel.Name = "BottomToolStripPanel"
        Me.BottomToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.BottomToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        '
        'TopToolStripPanel
        '
        resources.ApplyResources(Me.TopToolStripPanel, "TopToolStripPanel")
        Me.TopToolStripPanel.Name = "TopToolStripPanel"
        Me.TopToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TopToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        '
        'RightToolStripPanel
        '
        resources.ApplyResources(Me.RightToolStripPanel, "RightToolStripPanel")
        Me.RightToolStripPanel.Name = "RightToolStripPanel"
        Me.RightToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.RightToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        '
        'LeftToolStripPanel
        '
        resources.ApplyResources(Me.LeftToolStripPanel, "LeftToolStripPanel")
        Me.LeftToolStripPanel.Name = "LeftToolStripPanel"
        Me.LeftToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.LeftToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        '
        'ContentPanel
        '
        resources.ApplyResources(Me.ContentPanel, "ContentPanel")
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 1500
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'cmsPrint
        '
        resources.ApplyResources(Me.cmsPrint, "cmsPrint")
        Me.cmsPrint.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsFolio, Me.tsRegistrationForm, Me.ToolStripSeparator4, Me.tsAmuntPaidReport, Me.tsOtherChargesReport, Me.tsRentalChargesReport, Me.ToolStripSeparator2, Me.tsGuestInfo})
        Me.cmsPrint.Name = "cmsPrint"
        '
        'tsFolio
        '
        Me.tsFolio.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPrintFolio, Me.tsPreviewFolio, Me.tsPreviewFolio1, Me.tsPreviewFolio2, Me.tsSepFolio1, Me.tsEmailFolio, Me.tsSepFolio2, Me.tsEMailReservationConfirmation, Me.tsPreviewResConfirmation, Me.tsSepFolio3, Me.tsPrintAllFolio, Me.tsPrintAllResConfirmation, Me.tsSepFolio4, Me.tsDirectBillingFolio, Me.tssplitFolio})
        Me.tsFolio.Name = "tsFolio"
        resources.ApplyResources(Me.tsFolio, "tsFolio")
        '
        'tsPrintFolio
        '
        Me.tsPrintFolio.Name = "tsPrintFolio"
        resources.ApplyResources(Me.tsPrintFolio, "tsPrintFolio")
        '
        'tsPreviewFolio
        '
        Me.tsPreviewFolio.Name = "tsPreviewFolio"
        resources.ApplyResources(Me.tsPreviewFolio, "tsPreviewFolio")
        '
        'tsPreviewFolio1
        '
        Me.tsPreviewFolio1.Name = "tsPreviewFolio1"
        resources.ApplyResources(Me.tsPreviewFolio1, "tsPreviewFolio1")
        '
        'tsPreviewFolio2
        '
        Me.tsPreviewFolio2.Name = "tsPreviewFolio2"
        resources.ApplyResources(Me.tsPreviewFolio2, "tsPreviewFolio2")
        '
        'tsSepFolio1
        '
        Me.tsSepFolio1.Name = "tsSepFolio1"
        resources.ApplyResources(Me.tsSepFolio1, "tsSepFolio1")
        '
        'tsEmailFolio
        '
        Me.tsEmailFolio.Name = "tsEmailFolio"
        resources.ApplyResources(Me.tsEmailFolio, "tsEmailFolio")
        '
        'tsSepFolio2
        '
        Me.tsSepFolio2.Name = "tsSepFolio2"
        resources.ApplyResources(Me.tsSepFolio2, "tsSepFolio2")
        '
        'tsEMailReservationConfirmation
        '
        Me.tsEMailReservationConfirmation.Name = "tsEMailReservationConfirmation"
        resources.ApplyResources(Me.tsEMailReservationConfirmation, "tsEMailReservationConfirmation")
        '
        'tsPreviewResConfirmation
        '
        Me.tsPreviewResConfirmation.Name = "tsPreviewResConfirmation"
        resources.ApplyResources(Me.tsPreviewResConfirmation, "tsPreviewResConfirmation")
        '
        'tsSepFolio3
        '
        Me.tsSepFolio3.Name = "tsSepFolio3"
        resources.ApplyResources(Me.tsSepFolio3, "tsSepFolio3")
        '
        'tsPrintAllFolio
        '
        Me.tsPrintAllFolio.Name = "tsPrintAllFolio"
        resources.ApplyResources(Me.tsPrintAllFolio, "tsPrintAllFolio")
        '
        'tsPrintAllResConfirmation
        '
        Me.tsPrintAllResConfirmation.Name = "tsPrintAllResConfirmation"
        resources.ApplyResources(Me.tsPrintAllResConfirmation, "tsPrintAllResConfirmation")
        '
        'tsSepFolio4
        '
        Me.tsSepFolio4.Name = "tsSepFolio4"
        resources.ApplyResources(Me.tsSepFolio4, "tsSepFolio4")
        '
        'tsDirectBillingFolio
        '
        resources.ApplyResources(Me.tsDirectBillingFolio, "tsDirectBillingFolio")
        Me.tsDirectBillingFolio.Name = "tsDirectBillingFolio"
        '
        'tssplitFolio
        '
        Me.tssplitFolio.Name = "tssplitFolio"
        resources.ApplyResources(Me.tssplitFolio, "tssplitFolio")
        '
        'tsRegistrationForm
        '
        Me.tsRegistrationForm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPrintRegistrationForm, Me.tsPreviewRegistrationForm})
        Me.tsRegistrationForm.Name = "tsRegistrationForm"
        resources.ApplyResources(Me.tsRegistrationForm, "tsRegistrationForm")
        '
        'tsPrintRegistrationForm
        '
        Me.tsPrintRegistrationForm.Name = "tsPrintRegistrationForm"
        resources.ApplyResources(Me.tsPrintRegistrationForm, "tsPrintRegistrationForm")
        '
        'tsPreviewRegistrationForm
        '
        Me.tsPreviewRegistrationForm.Name = "tsPreviewRegistrationForm"
        resources.ApplyResources(Me.tsPreviewRegistrationForm, "tsPreviewRegistrationForm")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'tsAmuntPaidReport
        '
        Me.tsAmuntPaidReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPrintamountPaid, Me.tsPreviewAmountPaid, Me.tsPreviewAmountPaidReceipt})
        Me.tsAmuntPaidReport.Name = "tsAmuntPaidReport"
        resources.ApplyResources(Me.tsAmuntPaidReport, "tsAmuntPaidReport")
        '
        'tsPrintamountPaid
        '
        Me.tsPrintamountPaid.Name = "tsPrintamountPaid"
        resources.ApplyResources(Me.tsPrintamountPaid, "tsPrintamountPaid")
        '
        'tsPreviewAmountPaid
        '
        Me.tsPreviewAmountPaid.Name = "tsPreviewAmountPaid"
        resources.ApplyResources(Me.tsPreviewAmountPaid, "tsPreviewAmountPaid")
        '
        'tsPreviewAmountPaidReceipt
        '
        Me.tsPreviewAmountPaidReceipt.Name = "tsPreviewAmountPaidReceipt"
        resources.ApplyResources(Me.tsPreviewAmountPaidReceipt, "tsPreviewAmountPaidReceipt")
        '
        'tsOtherChargesReport
        '
        Me.tsOtherChargesReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPrintOtherCharges, Me.tsPreviewOtherCharges})
        Me.tsOtherChargesReport.Name = "tsOtherChargesReport"
        resources.ApplyResources(Me.tsOtherChargesReport, "tsOtherChargesReport")
        '
        'tsPrintOtherCharges
        '
        Me.tsPrintOtherCharges.Name = "tsPrintOtherCharges"
        resources.ApplyResources(Me.tsPrintOtherCharges, "tsPrintOtherCharges")
        '
        'tsPreviewOtherCharges
        '
        Me.tsPreviewOtherCharges.Name = "tsPreviewOtherCharges"
        resources.ApplyResources(Me.tsPreviewOtherCharges, "tsPreviewOtherCharges")
        '
        'tsRentalChargesReport
        '
        Me.tsRentalChargesReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPrintRentalCharges, Me.tsPreviewRentalCharges})
        Me.tsRentalChargesReport.Name = "tsRentalChargesReport"
        resources.ApplyResources(Me.tsRentalChargesReport, "tsRentalChargesReport")
        '
        'tsPrintRentalCharges
        '
        Me.tsPrintRentalCharges.Name = "tsPrintRentalCharges"
        resources.ApplyResources(Me.tsPrintRentalCharges, "tsPrintRentalCharges")
        '
        'tsPreviewRentalCharges
        '
        Me.tsPreviewRentalCharges.Name = "tsPreviewRentalCharges"
        resources.ApplyResources(Me.tsPreviewRentalCharges, "tsPreviewRentalCharges")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tsGuestInfo
        '
        Me.tsGuestInfo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPrintGuestInfo, Me.tsPreviewGuestInfo})
        resources.ApplyResources(Me.tsGuestInfo, "tsGuestInfo")
        Me.tsGuestInfo.Name = "tsGuestInfo"
        '
        'tsPrintGuestInfo
        '
        resources.ApplyResources(Me.tsPrintGuestInfo, "tsPrintGuestInfo")
        Me.tsPrintGuestInfo.Name = "tsPrintGuestInfo"
        '
        'tsPreviewGuestInfo
        '
        resources.ApplyResources(Me.tsPreviewGuestInfo, "tsPreviewGuestInfo")
        Me.tsPreviewGuestInfo.Name = "tsPreviewGuestInfo"
        '
        'timerSwipeCard
        '
        Me.timerSwipeCard.Interval = 10
        '
        'KrypSearchGuest
        '
        resources.ApplyResources(Me.KrypSearchGuest, "KrypSearchGuest")
        '
        'KrypSwipeCard
        '
        resources.ApplyResources(Me.KrypSwipeCard, "KrypSwipeCard")
        '
        'KrypScanID
        '
        resources.ApplyResources(Me.KrypScanID, "KrypScanID")
        '
        'KrypScanPassport
        '
        resources.ApplyResources(Me.KrypScanPassport, "KrypScanPassport")
        '
        'KrypGuestSignature
        '
        resources.ApplyResources(Me.KrypGuestSignature, "KrypGuestSignature")
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelAlternate
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnUndo)
        Me.gbButtons.Panel.Controls.Add(Me.btnPrint)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
        '
        'btnUndo
        '
        resources.ApplyResources(Me.btnUndo, "btnUndo")
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Values.Text = resources.GetString("btnUndo.Values.Text")
        '
        'btnPrint
        '
        Me.btnPrint.KryptonContextMenu = Me.kcmPrint
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Values.Text = resources.GetString("btnPrint.Values.Text")
        '
        'kcmPrint
        '
        Me.kcmPrint.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItems1})
        '
        'KryptonContextMenuItems1
        '
        Me.KryptonContextMenuItems1.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItem1, Me.kcmRegistrationFormParent, Me.KryptonContextMenuSeparator1, Me.KryptonContextMenuItem4, Me.KryptonContextMenuItem7, Me.kcmRentalChargesParent, Me.KryptonContextMenuSeparator4, Me.kcmGroupStatusReport})
        '
        'KryptonContextMenuItem1
        '
        Me.KryptonContextMenuItem1.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmFolioHeading, Me.kcmFolio, Me.kcmFolio1Heading, Me.kcmFolio1, Me.kcmFolio2Heading, Me.kcmFolio2, Me.KryptonContextMenuHeading2, Me.kcmFolioConfirmation, Me.KryptonContextMenuSeparator2, Me.KryptonContextMenuItems8})
        resources.ApplyResources(Me.KryptonContextMenuItem1, "KryptonContextMenuItem1")
        '
        'kcmFolioHeading
        '
        resources.ApplyResources(Me.kcmFolioHeading, "kcmFolioHeading")
        '
        'kcmFolio1Heading
        '
        resources.ApplyResources(Me.kcmFolio1Heading, "kcmFolio1Heading")
        '
        'kcmFolio2Heading
        '
        resources.ApplyResources(Me.kcmFolio2Heading, "kcmFolio2Heading")
        '
        'KryptonContextMenuHeading2
        '
        resources.ApplyResources(Me.KryptonContextMenuHeading2, "KryptonContextMenuHeading2")
        '
        'KryptonContextMenuItems8
        '
        Me.KryptonContextMenuItems8.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmPrintAllFolio, Me.kcmEMailAllFolio, Me.kcmPrintAllConfirmation})
        '
        'kcmPrintAllFolio
        '
        resources.ApplyResources(Me.kcmPrintAllFolio, "kcmPrintAllFolio")
        '
        'kcmEMailAllFolio
        '
        resources.ApplyResources(Me.kcmEMailAllFolio, "kcmEMailAllFolio")
        '
        'kcmPrintAllConfirmation
        '
        resources.ApplyResources(Me.kcmPrintAllConfirmation, "kcmPrintAllConfirmation")
        '
        'kcmRegistrationFormParent
        '
        Me.kcmRegistrationFormParent.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuHeading5, Me.kcmRegistrationForm})
        resources.ApplyResources(Me.kcmRegistrationFormParent, "kcmRegistrationFormParent")
        '
        'KryptonContextMenuHeading5
        '
        resources.ApplyResources(Me.KryptonContextMenuHeading5, "KryptonContextMenuHeading5")
        '
        'KryptonContextMenuItem4
        '
        Me.KryptonContextMenuItem4.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuHeading6, Me.kcmPayment, Me.KryptonContextMenuSeparator3, Me.KryptonContextMenuItems6})
        resources.ApplyResources(Me.KryptonContextMenuItem4, "KryptonContextMenuItem4")
        '
        'KryptonContextMenuHeading6
        '
        resources.ApplyResources(Me.KryptonContextMenuHeading6, "KryptonContextMenuHeading6")
        '
        'KryptonContextMenuItems6
        '
        Me.KryptonContextMenuItems6.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmAmountPaidReceiptNo})
        '
        'kcmAmountPaidReceiptNo
        '
        resources.ApplyResources(Me.kcmAmountPaidReceiptNo, "kcmAmountPaidReceiptNo")
        '
        'KryptonContextMenuItem7
        '
        Me.KryptonContextMenuItem7.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuHeading10, Me.kcmOtherCharges})
        resources.ApplyResources(Me.KryptonContextMenuItem7, "KryptonContextMenuItem7")
        '
        'KryptonContextMenuHeading10
        '
        resources.ApplyResources(Me.KryptonContextMenuHeading10, "KryptonContextMenuHeading10")
        '
        'kcmRentalChargesParent
        '
        Me.kcmRentalChargesParent.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuHeading11, Me.kcmRentalCharges})
        resources.ApplyResources(Me.kcmRentalChargesParent, "kcmRentalChargesParent")
        '
        'KryptonContextMenuHeading11
        '
        resources.ApplyResources(Me.KryptonContextMenuHeading11, "KryptonContextMenuHeading11")
        '
        'kcmGroupStatusReport
        '
        Me.kcmGroupStatusReport.Tag = ""
        resources.ApplyResources(Me.kcmGroupStatusReport, "kcmGroupStatusReport")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'txtFolioNumber
        '
        Me.txtFolioNumber.AlwaysActive = False
        Me.txtFolioNumber.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFolioNumber, "txtFolioNumber")
        Me.txtFolioNumber.Name = "txtFolioNumber"
        '
        'lblFolioNumber
        '
        resources.ApplyResources(Me.lblFolioNumber, "lblFolioNumber")
        Me.lblFolioNumber.Name = "lblFolioNumber"
        Me.lblFolioNumber.Values.Text = resources.GetString("lblFolioNumber.Values.Text")
        '
        'txtFranchiseFolio
        '
        Me.txtFranchiseFolio.AlwaysActive = False
        Me.txtFranchiseFolio.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFranchiseFolio, "txtFranchiseFolio")
        Me.txtFranchiseFolio.Name = "txtFranchiseFolio"
        '
        'lblFranchiseFolio
        '
        resources.ApplyResources(Me.lblFranchiseFolio, "lblFranchiseFolio")
        Me.lblFranchiseFolio.Name = "lblFranchiseFolio"
        Me.lblFranchiseFolio.Values.Text = resources.GetString("lblFranchiseFolio.Values.Text")
        '
        'tpgUnit
        '
        Me.tpgUnit.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tpgUnit.Flags = 65535
        Me.tpgUnit.LastVisibleSet = True
        Me.tpgUnit.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tpgUnit.Name = "tpgUnit"
        resources.ApplyResources(Me.tpgUnit, "tpgUnit")
        Me.tpgUnit.UniqueName = "ed3167807ed4400d8eb21063591c80dc"
        '
        'tbGuestInfo
        '
        Me.tbGuestInfo.AllowTabFocus = False
        Me.tbGuestInfo.Bar.ItemMinimumSize = New System.Drawing.Size(80, 22)
        Me.tbGuestInfo.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.OneNote
        Me.tbGuestInfo.Button.ButtonDisplayLogic = ComponentFactory.Krypton.Navigator.ButtonDisplayLogic.None
        Me.tbGuestInfo.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tbGuestInfo.Button.CloseButtonShortcut = CType(resources.GetObject("tbGuestInfo.Button.CloseButtonShortcut"), System.Windows.Forms.Keys)
        resources.ApplyResources(Me.tbGuestInfo, "tbGuestInfo")
        Me.tbGuestInfo.Name = "tbGuestInfo"
        Me.tbGuestInfo.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tbpGroupInfo})
        Me.tbGuestInfo.SelectedIndex = 0
        Me.tbGuestInfo.StateCommon.Panel.Color1 = System.Drawing.Color.White
        Me.tbGuestInfo.StateSelected.Tab.Content.ShortText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'tbpGroupInfo
        '
        Me.tbpGroupInfo.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpGroupInfo.Controls.Add(Me.hgUnitPlanInfo)
        Me.tbpGroupInfo.Controls.Add(Me.hgStayInfo)
        Me.tbpGroupInfo.Controls.Add(Me.hgGuestInfo)
        Me.tbpGroupInfo.Flags = 65535
        Me.tbpGroupInfo.LastVisibleSet = True
        Me.tbpGroupInfo.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpGroupInfo.Name = "tbpGroupInfo"
        resources.ApplyResources(Me.tbpGroupInfo, "tbpGroupInfo")
        Me.tbpGroupInfo.UniqueName = "a1d57e306b2e40c1b42c8e7431845959"
        '
        'hgUnitPlanInfo
        '
        Me.hgUnitPlanInfo.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnMultipleRate})
        resources.ApplyResources(Me.hgUnitPlanInfo, "hgUnitPlanInfo")
        Me.hgUnitPlanInfo.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgUnitPlanInfo.HeaderVisibleSecondary = False
        Me.hgUnitPlanInfo.Name = "hgUnitPlanInfo"
        '
        'hgUnitPlanInfo.Panel
        '
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtTotalAmtPaid_Authorized)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtTotalAmt)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtTotalOtherChargesAmt)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.cboPlanType)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtDiscountAmount)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtBalanceAmt)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtTotalAmtPaid)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblExpiryDate)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtTotalOccupancyTaxAmt)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.dtpExpiryDate)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtTotalOccupancyChargeAmt)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtRatePeriod)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtTotalRentAmt)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblTotalAmountPaid_authorized)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblPlanType)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.hgGroupMembers)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblTotlRental)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lnkDiscount)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblTotal)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.chkOccupancyTaxCount)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lnklblTaxRemark)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lnkRatePeriod)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lnkAmountPaid)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lnkOtherCharges)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblBalance)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblTotlCharges)
        Me.hgUnitPlanInfo.ValuesPrimary.Heading = resources.GetString("hgUnitPlanInfo.ValuesPrimary.Heading")
        Me.hgUnitPlanInfo.ValuesPrimary.Image = Nothing
        '
        'btnMultipleRate
        '
        resources.ApplyResources(Me.btnMultipleRate, "btnMultipleRate")
        Me.btnMultipleRate.UniqueName = "b3871c125bac4782bee5112a51161d4c"
        '
        'txtTotalAmtPaid_Authorized
        '
        Me.txtTotalAmtPaid_Authorized.AlwaysActive = False
        Me.txtTotalAmtPaid_Authorized.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalAmtPaid_Authorized, "txtTotalAmtPaid_Authorized")
        Me.txtTotalAmtPaid_Authorized.Name = "txtTotalAmtPaid_Authorized"
        Me.txtTotalAmtPaid_Authorized.ReadOnly = True
        '
        'txtTotalAmt
        '
        Me.txtTotalAmt.AlwaysActive = False
        Me.txtTotalAmt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalAmt, "txtTotalAmt")
        Me.txtTotalAmt.Name = "txtTotalAmt"
        Me.txtTotalAmt.ReadOnly = True
        '
        'txtTotalOtherChargesAmt
        '
        Me.txtTotalOtherChargesAmt.AlwaysActive = False
        Me.txtTotalOtherChargesAmt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalOtherChargesAmt, "txtTotalOtherChargesAmt")
        Me.txtTotalOtherChargesAmt.Name = "txtTotalOtherChargesAmt"
        Me.txtTotalOtherChargesAmt.ReadOnly = True
        '
        'cboPlanType
        '
        Me.cboPlanType.AlwaysActive = False
        Me.cboPlanType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlanType.DropDownWidth = 119
        Me.cboPlanType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboPlanType, "cboPlanType")
        Me.cboPlanType.Name = "cboPlanType"
        '
        'txtDiscountAmount
        '
        Me.txtDiscountAmount.AlwaysActive = False
        Me.txtDiscountAmount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDiscountAmount, "txtDiscountAmount")
        Me.txtDiscountAmount.Name = "txtDiscountAmount"
        '
        'txtBalanceAmt
        '
        Me.txtBalanceAmt.AlwaysActive = False
        Me.txtBalanceAmt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtBalanceAmt, "txtBalanceAmt")
        Me.txtBalanceAmt.Name = "txtBalanceAmt"
        Me.txtBalanceAmt.ReadOnly = True
        '
        'txtTotalAmtPaid
        '
        Me.txtTotalAmtPaid.AlwaysActive = False
        Me.txtTotalAmtPaid.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalAmtPaid, "txtTotalAmtPaid")
        Me.txtTotalAmtPaid.Name = "txtTotalAmtPaid"
        Me.txtTotalAmtPaid.ReadOnly = True
        '
        'lblExpiryDate
        '
        resources.ApplyResources(Me.lblExpiryDate, "lblExpiryDate")
        Me.lblExpiryDate.Name = "lblExpiryDate"
        Me.lblExpiryDate.Values.Text = resources.GetString("lblExpiryDate.Values.Text")
        '
        'txtTotalOccupancyTaxAmt
        '
        Me.txtTotalOccupancyTaxAmt.AlwaysActive = False
        Me.txtTotalOccupancyTaxAmt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalOccupancyTaxAmt, "txtTotalOccupancyTaxAmt")
        Me.txtTotalOccupancyTaxAmt.Name = "txtTotalOccupancyTaxAmt"
        Me.txtTotalOccupancyTaxAmt.ReadOnly = True
        '
        'dtpExpiryDate
        '
        Me.dtpExpiryDate.Checked = False
        Me.dtpExpiryDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpExpiryDate, "dtpExpiryDate")
        Me.dtpExpiryDate.Name = "dtpExpiryDate"
        Me.dtpExpiryDate.ShowCheckBox = True
        Me.dtpExpiryDate.Value = New Date(2007, 8, 7, 0, 0, 0, 0)
        '
        'txtTotalOccupancyChargeAmt
        '
        Me.txtTotalOccupancyChargeAmt.AlwaysActive = False
        Me.txtTotalOccupancyChargeAmt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalOccupancyChargeAmt, "txtTotalOccupancyChargeAmt")
        Me.txtTotalOccupancyChargeAmt.Name = "txtTotalOccupancyChargeAmt"
        Me.txtTotalOccupancyChargeAmt.ReadOnly = True
        '
        'txtRatePeriod
        '
        Me.txtRatePeriod.AlwaysActive = False
        Me.txtRatePeriod.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRatePeriod, "txtRatePeriod")
        Me.txtRatePeriod.Name = "txtRatePeriod"
        '
        'txtTotalRentAmt
        '
        Me.txtTotalRentAmt.AlwaysActive = False
        Me.txtTotalRentAmt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalRentAmt, "txtTotalRentAmt")
        Me.txtTotalRentAmt.Name = "txtTotalRentAmt"
        Me.txtTotalRentAmt.ReadOnly = True
        '
        'lblTotalAmountPaid_authorized
        '
        resources.ApplyResources(Me.lblTotalAmountPaid_authorized, "lblTotalAmountPaid_authorized")
        Me.lblTotalAmountPaid_authorized.Name = "lblTotalAmountPaid_authorized"
        Me.lblTotalAmountPaid_authorized.Values.Text = resources.GetString("lblTotalAmountPaid_authorized.Values.Text")
        '
        'lblPlanType
        '
        resources.ApplyResources(Me.lblPlanType, "lblPlanType")
        Me.lblPlanType.Name = "lblPlanType"
        Me.lblPlanType.Values.Text = resources.GetString("lblPlanType.Values.Text")
        '
        'hgGroupMembers
        '
        Me.hgGroupMembers.AllowButtonSpecToolTips = True
        Me.hgGroupMembers.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnCheckOut, Me.btnCheckIn, Me.btnReservation, Me.btnBooking, Me.btnOperation, Me.btnAdd, Me.btnEdit, Me.btnRemove, Me.btnCancel, Me.btnPrintMember, Me.btnGroupMembersMinMax, Me.btnStayInformation})
        Me.hgGroupMembers.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        resources.ApplyResources(Me.hgGroupMembers, "hgGroupMembers")
        Me.hgGroupMembers.Name = "hgGroupMembers"
        '
        'hgGroupMembers.Panel
        '
        Me.hgGroupMembers.Panel.Controls.Add(Me.chkAll)
        Me.hgGroupMembers.Panel.Controls.Add(Me.dgGroupMembers)
        Me.hgGroupMembers.ValuesPrimary.Heading = resources.GetString("hgGroupMembers.ValuesPrimary.Heading")
        Me.hgGroupMembers.ValuesPrimary.Image = Nothing
        Me.hgGroupMembers.ValuesSecondary.Heading = resources.GetString("hgGroupMembers.ValuesSecondary.Heading")
        '
        'btnCheckOut
        '
        resources.ApplyResources(Me.btnCheckOut, "btnCheckOut")
        Me.btnCheckOut.UniqueName = "08860ae407f646acaea2b0defb288df9"
        '
        'btnCheckIn
        '
        resources.ApplyResources(Me.btnCheckIn, "btnCheckIn")
        Me.btnCheckIn.UniqueName = "0e1cae49f642435d87b71a2fe84dd537"
        '
        'btnReservation
        '
        resources.ApplyResources(Me.btnReservation, "btnReservation")
        Me.btnReservation.UniqueName = "88e2d8a2acc44799867ffbacdb0a02d6"
        '
        'btnBooking
        '
        resources.ApplyResources(Me.btnBooking, "btnBooking")
        Me.btnBooking.UniqueName = "fad2a31b619c4b21916a19db8f828aa0"
        '
        'btnOperation
        '
        resources.ApplyResources(Me.btnOperation, "btnOperation")
        Me.btnOperation.UniqueName = "9948a9bc8e1f4712aadb3e61e8600448"
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.UniqueName = "adf5faf7c74d405aa09102e319ef6075"
        '
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.UniqueName = "fb3214d72d2d4056a0fe4efc055efe3b"
        '
        'btnRemove
        '
        resources.ApplyResources(Me.btnRemove, "btnRemove")
        Me.btnRemove.UniqueName = "cb4758e0a6d94a7fa82462f2f5d6f264"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.UniqueName = "87a70d2afd574d7ba59afe6b2d6506d3"
        '
        'btnPrintMember
        '
        resources.ApplyResources(Me.btnPrintMember, "btnPrintMember")
        Me.btnPrintMember.UniqueName = "12d96225642c4e9f90ad3a9f39afed9e"
        '
        'btnGroupMembersMinMax
        '
        resources.ApplyResources(Me.btnGroupMembersMinMax, "btnGroupMembersMinMax")
        Me.btnGroupMembersMinMax.UniqueName = "93a67f8ee443477cad25646f4e2e6213"
        '
        'btnStayInformation
        '
        resources.ApplyResources(Me.btnStayInformation, "btnStayInformation")
        Me.btnStayInformation.UniqueName = "ae350df0eed1400c9dbb8c89878f2786"
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAll.Name = "chkAll"
        '
        'dgGroupMembers
        '
        Me.dgGroupMembers.AllowUserToAddRows = False
        Me.dgGroupMembers.AllowUserToDeleteRows = False
        Me.dgGroupMembers.AllowUserToResizeColumns = False
        Me.dgGroupMembers.AllowUserToResizeRows = False
        Me.dgGroupMembers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.chkBox, Me.colUnit, Me.colBalance})
        resources.ApplyResources(Me.dgGroupMembers, "dgGroupMembers")
        Me.dgGroupMembers.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgGroupMembers.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgGroupMembers.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgGroupMembers.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgGroupMembers.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgGroupMembers.HideOuterBorders = True
        Me.dgGroupMembers.Name = "dgGroupMembers"
        Me.dgGroupMembers.RowHeadersVisible = False
        Me.dgGroupMembers.RowTemplate.Height = 24
        Me.dgGroupMembers.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgGroupMembers.StandardTab = True
        Me.dgGroupMembers.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'chkBox
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.NullValue = False
        Me.chkBox.DefaultCellStyle = DataGridViewCellStyle12
        Me.chkBox.FalseValue = Nothing
        resources.ApplyResources(Me.chkBox, "chkBox")
        Me.chkBox.IndeterminateValue = Nothing
        Me.chkBox.Name = "chkBox"
        Me.chkBox.TrueValue = Nothing
        '
        'colUnit
        '
        resources.ApplyResources(Me.colUnit, "colUnit")
        Me.colUnit.Name = "colUnit"
        Me.colUnit.ReadOnly = True
        '
        'colBalance
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colBalance.DefaultCellStyle = DataGridViewCellStyle13
        resources.ApplyResources(Me.colBalance, "colBalance")
        Me.colBalance.Name = "colBalance"
        Me.colBalance.ReadOnly = True
        '
        'lblTotlRental
        '
        resources.ApplyResources(Me.lblTotlRental, "lblTotlRental")
        Me.lblTotlRental.Name = "lblTotlRental"
        Me.lblTotlRental.Values.Text = resources.GetString("lblTotlRental.Values.Text")
        '
        'lnkDiscount
        '
        resources.ApplyResources(Me.lnkDiscount, "lnkDiscount")
        Me.lnkDiscount.Name = "lnkDiscount"
        Me.lnkDiscount.Values.Text = resources.GetString("lnkDiscount.Values.Text")
        '
        'lblTotal
        '
        resources.ApplyResources(Me.lblTotal, "lblTotal")
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Values.Text = resources.GetString("lblTotal.Values.Text")
        '
        'chkOccupancyTaxCount
        '
        resources.ApplyResources(Me.chkOccupancyTaxCount, "chkOccupancyTaxCount")
        Me.chkOccupancyTaxCount.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkOccupancyTaxCount.Name = "chkOccupancyTaxCount"
        '
        'lnklblTaxRemark
        '
        resources.ApplyResources(Me.lnklblTaxRemark, "lnklblTaxRemark")
        Me.lnklblTaxRemark.Name = "lnklblTaxRemark"
        Me.lnklblTaxRemark.Values.Text = resources.GetString("lnklblTaxRemark.Values.Text")
        '
        'lnkRatePeriod
        '
        resources.ApplyResources(Me.lnkRatePeriod, "lnkRatePeriod")
        Me.lnkRatePeriod.Name = "lnkRatePeriod"
        Me.lnkRatePeriod.Values.Text = resources.GetString("lnkRatePeriod.Values.Text")
        '
        'lnkAmountPaid
        '
        resources.ApplyResources(Me.lnkAmountPaid, "lnkAmountPaid")
        Me.lnkAmountPaid.Name = "lnkAmountPaid"
        Me.lnkAmountPaid.Values.Text = resources.GetString("lnkAmountPaid.Values.Text")
        '
        'lnkOtherCharges
        '
        resources.ApplyResources(Me.lnkOtherCharges, "lnkOtherCharges")
        Me.lnkOtherCharges.Name = "lnkOtherCharges"
        Me.lnkOtherCharges.Values.Text = resources.GetString("lnkOtherCharges.Values.Text")
        '
        'lblBalance
        '
        resources.ApplyResources(Me.lblBalance, "lblBalance")
        Me.lblBalance.Name = "lblBalance"
        Me.lblBalance.StateNormal.ShortText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBalance.Values.Text = resources.GetString("lblBalance.Values.Text")
        '
        'lblTotlCharges
        '
        resources.ApplyResources(Me.lblTotlCharges, "lblTotlCharges")
        Me.lblTotlCharges.Name = "lblTotlCharges"
        Me.lblTotlCharges.Values.Text = resources.GetString("lblTotlCharges.Values.Text")
        '
        'hgStayInfo
        '
        Me.hgStayInfo.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.ButtonSpecHeaderGroup1})
        resources.ApplyResources(Me.hgStayInfo, "hgStayInfo")
        Me.hgStayInfo.HeaderPositionSecondary = ComponentFactory.Krypton.Toolkit.VisualOrientation.Top
        Me.hgStayInfo.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgStayInfo.HeaderVisibleSecondary = False
        Me.hgStayInfo.Name = "hgStayInfo"
        '
        'hgStayInfo.Panel
        '
        Me.hgStayInfo.Panel.Controls.Add(Me.nduNoOfDays)
        Me.hgStayInfo.Panel.Controls.Add(Me.nduNoOfHours)
        Me.hgStayInfo.Panel.Controls.Add(Me.lblNoofDays)
        Me.hgStayInfo.Panel.Controls.Add(Me.dtpOutDate)
        Me.hgStayInfo.Panel.Controls.Add(Me.dtpOutTime)
        Me.hgStayInfo.Panel.Controls.Add(Me.dtpInTime)
        Me.hgStayInfo.Panel.Controls.Add(Me.dtpInDate)
        Me.hgStayInfo.ValuesPrimary.Heading = resources.GetString("hgStayInfo.ValuesPrimary.Heading")
        Me.hgStayInfo.ValuesPrimary.Image = Nothing
        Me.hgStayInfo.ValuesSecondary.Description = resources.GetString("hgStayInfo.ValuesSecondary.Description")
        '
        'ButtonSpecHeaderGroup1
        '
        resources.ApplyResources(Me.ButtonSpecHeaderGroup1, "ButtonSpecHeaderGroup1")
        Me.ButtonSpecHeaderGroup1.UniqueName = "87a70d2afd574d7ba59afe6b2d6506d3"
        '
        'nduNoOfDays
        '
        Me.nduNoOfDays.AlwaysActive = False
        Me.nduNoOfDays.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduNoOfDays, "nduNoOfDays")
        Me.nduNoOfDays.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nduNoOfDays.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nduNoOfDays.Name = "nduNoOfDays"
        Me.nduNoOfDays.ReadOnly = True
        Me.nduNoOfDays.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nduNoOfHours
        '
        Me.nduNoOfHours.AlwaysActive = False
        Me.nduNoOfHours.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduNoOfHours, "nduNoOfHours")
        Me.nduNoOfHours.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nduNoOfHours.Name = "nduNoOfHours"
        Me.nduNoOfHours.ReadOnly = True
        Me.nduNoOfHours.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblNoofDays
        '
        resources.ApplyResources(Me.lblNoofDays, "lblNoofDays")
        Me.lblNoofDays.Name = "lblNoofDays"
        Me.lblNoofDays.Values.Text = resources.GetString("lblNoofDays.Values.Text")
        '
        'dtpOutDate
        '
        resources.ApplyResources(Me.dtpOutDate, "dtpOutDate")
        Me.dtpOutDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpOutDate.Name = "dtpOutDate"
        Me.dtpOutDate.Value = New Date(2007, 8, 7, 0, 0, 0, 0)
        '
        'dtpOutTime
        '
        resources.ApplyResources(Me.dtpOutTime, "dtpOutTime")
        Me.dtpOutTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpOutTime.Name = "dtpOutTime"
        Me.dtpOutTime.ShowUpDown = True
        Me.dtpOutTime.Value = New Date(2008, 4, 25, 0, 0, 0, 0)
        '
        'dtpInTime
        '
        resources.ApplyResources(Me.dtpInTime, "dtpInTime")
        Me.dtpInTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpInTime.Name = "dtpInTime"
        Me.dtpInTime.ShowUpDown = True
        Me.dtpInTime.Value = New Date(2007, 8, 17, 0, 0, 0, 0)
        '
        'dtpInDate
        '
        Me.dtpInDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpInDate, "dtpInDate")
        Me.dtpInDate.Name = "dtpInDate"
        Me.dtpInDate.Value = New Date(2007, 8, 7, 0, 0, 0, 0)
        '
        'hgGuestInfo
        '
        Me.hgGuestInfo.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnGuestSearch, Me.btnGuestSwipe, Me.btnGuestScanID, Me.btnGuestScanPassport, Me.btnGuestSignature})
        resources.ApplyResources(Me.hgGuestInfo, "hgGuestInfo")
        Me.hgGuestInfo.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgGuestInfo.HeaderVisibleSecondary = False
        Me.hgGuestInfo.Name = "hgGuestInfo"
        '
        'hgGuestInfo.Panel
        '
        Me.hgGuestInfo.Panel.Controls.Add(Me.hgDocumentInfo)
        Me.hgGuestInfo.Panel.Controls.Add(Me.lblGroupName)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtCountry)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtZipCode)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtState)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtCity)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimary)
        Me.hgGuestInfo.Panel.Controls.Add(Me.cboPrimary)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtRemark)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnRemark)
        Me.hgGuestInfo.Panel.Controls.Add(Me.gbGuestPicture)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtEmail)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtPhoneNumber)
        Me.hgGuestInfo.Panel.Controls.Add(Me.cboBusinessSourceCategory)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnBusinessSource)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnFullName)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnPhone)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnEmail)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnAddress)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimaryEmail)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimaryPhoneNo)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtStreet)
        Me.hgGuestInfo.Panel.Controls.Add(Me.lblContactInfo)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtGroupName)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtFullName)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimaryAddress)
        Me.hgGuestInfo.ValuesPrimary.Heading = resources.GetString("hgGuestInfo.ValuesPrimary.Heading")
        Me.hgGuestInfo.ValuesPrimary.Image = Nothing
        '
        'btnGuestSearch
        '
        resources.ApplyResources(Me.btnGuestSearch, "btnGuestSearch")
        Me.btnGuestSearch.UniqueName = "7195a9969143445f95b800f0b382da34"
        '
        'btnGuestSwipe
        '
        resources.ApplyResources(Me.btnGuestSwipe, "btnGuestSwipe")
        Me.btnGuestSwipe.UniqueName = "3b1a75a4d0df4be09dc485d3886226aa"
        '
        'btnGuestScanID
        '
        resources.ApplyResources(Me.btnGuestScanID, "btnGuestScanID")
        Me.btnGuestScanID.UniqueName = "4a97baa9bbb741dcb0410483ad538ce3"
        '
        'btnGuestScanPassport
        '
        resources.ApplyResources(Me.btnGuestScanPassport, "btnGuestScanPassport")
        Me.btnGuestScanPassport.UniqueName = "3c903129625a4cf39ebfa308586325d0"
        '
        'btnGuestSignature
        '
        resources.ApplyResources(Me.btnGuestSignature, "btnGuestSignature")
        Me.btnGuestSignature.UniqueName = "e6d02e46b29f450cac1163fd62f7dcf0"
        '
        'hgDocumentInfo
        '
        Me.hgDocumentInfo.AllowButtonSpecToolTips = True
        Me.hgDocumentInfo.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnDocumentAdd, Me.btnDocumentEdit, Me.btnDocumentDelete})
        Me.hgDocumentInfo.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgDocumentInfo.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgDocumentInfo, "hgDocumentInfo")
        Me.hgDocumentInfo.Name = "hgDocumentInfo"
        '
        'hgDocumentInfo.Panel
        '
        Me.hgDocumentInfo.Panel.Controls.Add(Me.chkAllDoc)
        Me.hgDocumentInfo.Panel.Controls.Add(Me.dgDocumentType)
        Me.hgDocumentInfo.ValuesPrimary.Heading = resources.GetString("hgDocumentInfo.ValuesPrimary.Heading")
        Me.hgDocumentInfo.ValuesPrimary.Image = Nothing
        '
        'btnDocumentAdd
        '
        resources.ApplyResources(Me.btnDocumentAdd, "btnDocumentAdd")
        Me.btnDocumentAdd.UniqueName = "8f3a4bd1cb344413b971fe8c7c3ebcfd"
        '
        'btnDocumentEdit
        '
        resources.ApplyResources(Me.btnDocumentEdit, "btnDocumentEdit")
        Me.btnDocumentEdit.UniqueName = "43aba3b4532a44bf8c0c33e14969641b"
        '
        'btnDocumentDelete
        '
        resources.ApplyResources(Me.btnDocumentDelete, "btnDocumentDelete")
        Me.btnDocumentDelete.UniqueName = "cdbe9418f22a408f85dfcbbe27a59bee"
        '
        'chkAllDoc
        '
        resources.ApplyResources(Me.chkAllDoc, "chkAllDoc")
        Me.chkAllDoc.Name = "chkAllDoc"
        Me.chkAllDoc.UseVisualStyleBackColor = True
        '
        'dgDocumentType
        '
        Me.dgDocumentType.AllowUserToAddRows = False
        Me.dgDocumentType.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgDocumentType, "dgDocumentType")
        Me.dgDocumentType.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgDocumentType.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgDocumentType.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDocumentType.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDocumentType.HideOuterBorders = True
        Me.dgDocumentType.Name = "dgDocumentType"
        Me.dgDocumentType.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgDocumentType.RowTemplate.Height = 24
        Me.dgDocumentType.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgDocumentType.StandardTab = True
        Me.dgDocumentType.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'lblGroupName
        '
        resources.ApplyResources(Me.lblGroupName, "lblGroupName")
        Me.lblGroupName.Name = "lblGroupName"
        Me.lblGroupName.Values.Text = resources.GetString("lblGroupName.Values.Text")
        '
        'txtCountry
        '
        Me.txtCountry.AlwaysActive = False
        Me.txtCountry.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCountry, "txtCountry")
        Me.txtCountry.Name = "txtCountry"
        '
        'txtZipCode
        '
        Me.txtZipCode.AlwaysActive = False
        Me.txtZipCode.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnGetZipData})
        Me.txtZipCode.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtZipCode, "txtZipCode")
        Me.txtZipCode.Name = "txtZipCode"
        Me.btnGetZipData.UniqueName = "F144C96F817240518BF4EA5010BC3A2D"
        '
        'txtState
        '
        Me.txtState.AlwaysActive = False
        Me.txtState.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtState, "txtState")
        Me.txtState.Name = "txtState"
        '
        'txtCity
        '
        Me.txtCity.AlwaysActive = False
        Me.txtCity.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCity, "txtCity")
        Me.txtCity.Name = "txtCity"
        '
        'chkPrimary
        '
        Me.chkPrimary.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimary, "chkPrimary")
        Me.chkPrimary.Name = "chkPrimary"
        Me.chkPrimary.Values.Text = resources.GetString("chkPrimary.Values.Text")
        '
        'cboPrimary
        '
        Me.cboPrimary.AlwaysActive = False
        Me.cboPrimary.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboPrimary.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboPrimary.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrimary.DropDownWidth = 132
        Me.cboPrimary.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboPrimary, "cboPrimary")
        Me.cboPrimary.Name = "cboPrimary"
        '
        'txtRemark
        '
        Me.txtRemark.AlwaysActive = False
        Me.txtRemark.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'btnRemark
        '
        Me.btnRemark.ContextMenuStrip = Me.cmsRemark
        resources.ApplyResources(Me.btnRemark, "btnRemark")
        Me.btnRemark.Name = "btnRemark"
        Me.btnRemark.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnRemark.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnRemark.Values.Text = resources.GetString("btnRemark.Values.Text")
        '
        'gbGuestPicture
        '
        resources.ApplyResources(Me.gbGuestPicture, "gbGuestPicture")
        Me.gbGuestPicture.Name = "gbGuestPicture"
        '
        'gbGuestPicture.Panel
        '
        Me.gbGuestPicture.Panel.Controls.Add(Me.picGuestPicture)
        '
        'picGuestPicture
        '
        Me.picGuestPicture.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.picGuestPicture, "picGuestPicture")
        Me.picGuestPicture.Name = "picGuestPicture"
        Me.picGuestPicture.TabStop = False
        '
        'txtEmail
        '
        Me.txtEmail.AlwaysActive = False
        Me.txtEmail.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtEmail, "txtEmail")
        Me.txtEmail.Name = "txtEmail"
        '
        'txtPhoneNumber
        '
        Me.txtPhoneNumber.AlwaysActive = False
        Me.txtPhoneNumber.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPhoneNumber, "txtPhoneNumber")
        Me.txtPhoneNumber.Name = "txtPhoneNumber"
        '
        'cboBusinessSourceCategory
        '
        Me.cboBusinessSourceCategory.AlwaysActive = False
        Me.cboBusinessSourceCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBusinessSourceCategory.DropDownWidth = 132
        Me.cboBusinessSourceCategory.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBusinessSourceCategory, "cboBusinessSourceCategory")
        Me.cboBusinessSourceCategory.Name = "cboBusinessSourceCategory"
        '
        'btnBusinessSource
        '
        resources.ApplyResources(Me.btnBusinessSource, "btnBusinessSource")
        Me.btnBusinessSource.Name = "btnBusinessSource"
        Me.btnBusinessSource.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnBusinessSource.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnBusinessSource.Values.Text = resources.GetString("btnBusinessSource.Values.Text")
        '
        'btnFullName
        '
        resources.ApplyResources(Me.btnFullName, "btnFullName")
        Me.btnFullName.Name = "btnFullName"
        Me.btnFullName.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnFullName.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnFullName.Values.Text = resources.GetString("btnFullName.Values.Text")
        '
        'btnPhone
        '
        Me.btnPhone.ContextMenuStrip = Me.cmsPhoneNo
        resources.ApplyResources(Me.btnPhone, "btnPhone")
        Me.btnPhone.Name = "btnPhone"
        Me.btnPhone.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnPhone.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnPhone.Values.Text = resources.GetString("btnPhone.Values.Text")
        '
        'btnEmail
        '
        Me.btnEmail.ContextMenuStrip = Me.cmsEmail
        resources.ApplyResources(Me.btnEmail, "btnEmail")
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnEmail.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnEmail.Values.Text = resources.GetString("btnEmail.Values.Text")
        '
        'btnAddress
        '
        Me.btnAddress.ContextMenuStrip = Me.cmsAddress
        resources.ApplyResources(Me.btnAddress, "btnAddress")
        Me.btnAddress.Name = "btnAddress"
        Me.btnAddress.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnAddress.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnAddress.Values.Text = resources.GetString("btnAddress.Values.Text")
        '
        'chkPrimaryEmail
        '
        Me.chkPrimaryEmail.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimaryEmail, "chkPrimaryEmail")
        Me.chkPrimaryEmail.Name = "chkPrimaryEmail"
        Me.chkPrimaryEmail.TabStop = False
        Me.chkPrimaryEmail.Values.Text = resources.GetString("chkPrimaryEmail.Values.Text")
        '
        'chkPrimaryPhoneNo
        '
        Me.chkPrimaryPhoneNo.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimaryPhoneNo, "chkPrimaryPhoneNo")
        Me.chkPrimaryPhoneNo.Name = "chkPrimaryPhoneNo"
        Me.chkPrimaryPhoneNo.TabStop = False
        Me.chkPrimaryPhoneNo.Values.Text = resources.GetString("chkPrimaryPhoneNo.Values.Text")
        '
        'txtStreet
        '
        Me.txtStreet.AlwaysActive = False
        Me.txtStreet.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtStreet, "txtStreet")
        Me.txtStreet.Name = "txtStreet"
        '
        'lblContactInfo
        '
        resources.ApplyResources(Me.lblContactInfo, "lblContactInfo")
        Me.lblContactInfo.Name = "lblContactInfo"
        Me.lblContactInfo.StateCommon.ShortText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContactInfo.Values.Text = resources.GetString("lblContactInfo.Values.Text")
        '
        'txtGroupName
        '
        Me.txtGroupName.AlwaysActive = False
        Me.txtGroupName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtGroupName, "txtGroupName")
        Me.txtGroupName.Name = "txtGroupName"
        '
        'txtFullName
        '
        Me.txtFullName.AlwaysActive = False
        Me.txtFullName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFullName, "txtFullName")
        Me.txtFullName.Name = "txtFullName"
        '
        'chkPrimaryAddress
        '
        Me.chkPrimaryAddress.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimaryAddress, "chkPrimaryAddress")
        Me.chkPrimaryAddress.Name = "chkPrimaryAddress"
        Me.chkPrimaryAddress.TabStop = False
        Me.chkPrimaryAddress.Values.Text = resources.GetString("chkPrimaryAddress.Values.Text")
        '
        'KryptonContextMenuHeading1
        '
        resources.ApplyResources(Me.KryptonContextMenuHeading1, "KryptonContextMenuHeading1")
        '
        'bkWorker
        '
        Me.bkWorker.WorkerSupportsCancellation = True
        '
        'GuestFolioForm2
        '
        Me.AllowButtonSpecToolTips = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.lblFolioNumber)
        Me.Controls.Add(Me.lblFranchiseFolio)
        Me.Controls.Add(Me.txtFolioNumber)
        Me.Controls.Add(Me.txtFranchiseFolio)
        Me.Controls.Add(Me.tbGuestInfo)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.txtSwipeCard)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GroupMaster"
        Me.ShowInTaskbar = False
        Me.cmsRemark.ResumeLayout(False)
        Me.cmsPhoneNo.ResumeLayout(False)
        Me.cmsEmail.ResumeLayout(False)
        Me.cmsAddress.ResumeLayout(False)
        Me.cmsPrint.ResumeLayout(False)
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.tpgUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbGuestInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbGuestInfo.ResumeLayout(False)
        CType(Me.tbpGroupInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpGroupInfo.ResumeLayout(False)
        CType(Me.hgUnitPlanInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitPlanInfo.Panel.ResumeLayout(False)
        Me.hgUnitPlanInfo.Panel.PerformLayout()
        CType(Me.hgUnitPlanInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitPlanInfo.ResumeLayout(False)
        CType(Me.cboPlanType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgGroupMembers.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGroupMembers.Panel.ResumeLayout(False)
        CType(Me.hgGroupMembers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGroupMembers.ResumeLayout(False)
        CType(Me.dgGroupMembers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgStayInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgStayInfo.Panel.ResumeLayout(False)
        Me.hgStayInfo.Panel.PerformLayout()
        CType(Me.hgStayInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgStayInfo.ResumeLayout(False)
        CType(Me.hgGuestInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestInfo.Panel.ResumeLayout(False)
        Me.hgGuestInfo.Panel.PerformLayout()
        CType(Me.hgGuestInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestInfo.ResumeLayout(False)
        CType(Me.hgDocumentInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDocumentInfo.Panel.ResumeLayout(False)
        Me.hgDocumentInfo.Panel.PerformLayout()
        CType(Me.hgDocumentInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDocumentInfo.ResumeLayout(False)
        CType(Me.dgDocumentType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPrimary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbGuestPicture.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGuestPicture.Panel.ResumeLayout(False)
        CType(Me.gbGuestPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGuestPicture.ResumeLayout(False)
        CType(Me.picGuestPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBusinessSourceCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
