Imports System.ComponentModel
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReservationForm))
        Me.tbRemark = New ComponentFactory.Krypton.Navigator.KryptonNavigator
        Me.cmsRemarkColor = New ComponentFactory.Krypton.Toolkit.KryptonContextMenu
        Me.cmsRemarkColorColumn = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuColorColumns
        Me.kcmItemsRemarkColor = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
        Me.cmsRemarkColorNoColor = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.tbpGuest = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.txtRemarkGuest = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.tbpInHouse = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.txtRemarkInHouse = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.tbpCheckIn = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.txtRemarkCheckIn = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.tbpCheckOut = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.txtRemarkCheckOut = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.tbpPayment = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.txtRemarkPayment = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.tbpSpecialRequest = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.txtRemarkSpecialRequest = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.hgUnitPlanInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnMultipleRate = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.nduHouseKeepingfrequency = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
        Me.nduNoofGuest = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
        Me.lnkUnit = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.lnkHKFreq = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.txtTotalOccupancyChargeAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtAuthorizePayment = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtTotalOtherChargesAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtDiscountAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtBalanceAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtTotalAmtPaid = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtTotalAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtTotalOccupancyTaxAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtRatePeriod = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtTotalRentAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboPlanType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblPlanDays = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblHouseKeepingFrequency = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtPINnumber = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblPINnumber = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboMicroUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnMicroUnitProperties = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.chkIsMicroUnitAvailable = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtUnitComment = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblTotlRental = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lnkDiscount = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.lblAuthorizePayment = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblTotal = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnUnitProperties = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.chkUnitCheckIn = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.cboConfirm = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboUnitType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboFloor = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboBuilding = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblConfirm = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblPlanType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblUnitType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblFloor = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblBuilding = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lnkNoOfGuest = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.chkOccupancyTaxCount = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.lnklblTaxRemark = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.lnkRatePeriod = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.lnkAmountPaid = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.lnkOtherCharges = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.lblBalance = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblTotlCharges = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.line2 = New ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
        Me.lblTax = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDaysTitle = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lnkComment = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hgStayInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnStayInfoBlank = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnLock = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnHourlyRental = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnPrepaid = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.lnkNoOfDays = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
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
        Me.txtZipCode = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnGetZipData = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.txtCountry = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkPrimary = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.cboPrimary = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.gbGuestPicture = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.picGuestPicture = New System.Windows.Forms.PictureBox
        Me.txtEmail = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtPhoneNumber = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboBusinessSourceCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.hgDocumentInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnDocumentAdd = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnDocumentEdit = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnDocumentDelete = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnTestCard = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgDocumentType = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.btnBusinessSource = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCompany = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnFullName = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnPhone = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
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
        Me.btnEmail = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.cmsEmail = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsmBusinessEmail = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmHomeEmail = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOtherEmail = New System.Windows.Forms.ToolStripMenuItem
        Me.btnAddress = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.cmsAddress = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsmBusinessAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmHomeAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOtherAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.chkPrimaryEmail = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkPrimaryPhoneNo = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtStreet = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblContactInfo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtCompanyName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtFullName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkPrimaryAddress = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtSwipeCard = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.pnlMiscRight = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.hgSharedGuests = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnAddShared = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnSharedGuestEdit = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnDeleteShared = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.chkAllShared = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgShared = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.hgStayHistory = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.dgGuestHistory = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.pnlMiscellaneousLeft = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.hgNewsPaper = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnAddNewsPaper = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnNewsPaperRemove = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.chkAllNewsPaper = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgNewsPaper = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.hgTurnDown = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.dtpTurnDownTime = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.txtTurnDownRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.DnrHeaderGroup = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.DnrGrid = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.pnlTop = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.NoRadioButton = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.lnkDNRReason = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.rdbtnYesWarnning = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.rdbtnYes = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.hgVehicleInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnVehicleAdd = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnVehicleEdit = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnVehicleDelete = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.chkAllVehicle = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgVehicleDetail = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.hgBaby = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboMohilName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnAddMohelName = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.cboBloodGroup = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboTypeofFeeding = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboMBRGender = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.dtpMBRDate = New System.Windows.Forms.DateTimePicker
        Me.cboBabyNames = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.dgBaby = New FlexCell.Grid
        Me.hgMother = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboJewishSects = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnAddJewishSects = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.txtMBRPhoneno = New System.Windows.Forms.MaskedTextBox
        Me.cboTypeOfDelivery = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.dgMonther = New FlexCell.Grid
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
        Me.tsPreviewFolio_BusinessSource = New System.Windows.Forms.ToolStripMenuItem
        Me.tsFolioSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsPreviewFolio1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewFolio2 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsFolioSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsSendMailFolio = New System.Windows.Forms.ToolStripMenuItem
        Me.tsSendMailFolio1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsSendMailFolio2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEmailResConfirmation = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPreviewResConfirmation = New System.Windows.Forms.ToolStripMenuItem
        Me.tsFolioSep3 = New System.Windows.Forms.ToolStripSeparator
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
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuMotherBabyReports = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMBRInformation = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMBRWristband = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMBRWristbandPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMBRWristbandPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMBRPrintBabyCard = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMBRPrintLabel = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsCheckOut = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsCheckOut = New System.Windows.Forms.ToolStripMenuItem
        Me.tsExpressCheckOut = New System.Windows.Forms.ToolStripMenuItem
        Me.tsOccupiedClean = New System.Windows.Forms.ToolStripMenuItem
        Me.tsClean = New System.Windows.Forms.ToolStripMenuItem
        Me.tsVacant = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviousCheckIn_Checkout = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsCheckIn = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsCheckIn = New System.Windows.Forms.ToolStripMenuItem
        Me.tsCheckInWithoutPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.tsExpressCheckIn = New System.Windows.Forms.ToolStripMenuItem
        Me.tsComplimentaryCheckIn = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviousCheckIn = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsReservation = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsReservation = New System.Windows.Forms.ToolStripMenuItem
        Me.tsExpressReservation = New System.Windows.Forms.ToolStripMenuItem
        Me.tsComplimentryReservation = New System.Windows.Forms.ToolStripMenuItem
        Me.timerSwipeCard = New System.Windows.Forms.Timer(Me._components)
        Me.cmsBooking = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsBooking = New System.Windows.Forms.ToolStripMenuItem
        Me.tsExpressBooking = New System.Windows.Forms.ToolStripMenuItem
        Me.tsComplimentaryBooking = New System.Windows.Forms.ToolStripMenuItem
        Me.KrypSearchGuest = New ComponentFactory.Krypton.Toolkit.KryptonCommand
        Me.KrypSwipeCard = New ComponentFactory.Krypton.Toolkit.KryptonCommand
        Me.KrypScanID = New ComponentFactory.Krypton.Toolkit.KryptonCommand
        Me.KrypScanPassport = New ComponentFactory.Krypton.Toolkit.KryptonCommand
        Me.KrypGuestSignature = New ComponentFactory.Krypton.Toolkit.KryptonCommand
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.lnklblGuestMessage = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.btnChangeUnit = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.cmsChangeUnit = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.tsmChangeUnit = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmChangeUnitHistory = New System.Windows.Forms.ToolStripMenuItem
        Me.btnReservation = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.btnChkIn = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.btnUpdate = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnUndo = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.kcmPrint = New ComponentFactory.Krypton.Toolkit.KryptonContextMenu
        Me.kcmItemPrint = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
        Me.kcmItemFolio = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmHeadingFolio = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmFolio = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.imgFolio = New System.Windows.Forms.ImageList(Me._components)
        Me.kcmHeadingFolio1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmFolio1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmHeadingFolio2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmFolio2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmHeadingFolioConfirmation = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmFolioConfirmation = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmHeadingCancellation = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmFolioCancellation = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmSeparatorFolio_1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
        Me.kcmItemFolioOthers = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
        Me.kcmSplitFolio = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.KryptonContextMenuItem2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmBusinessSourceFolioHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmBusinessSourceFolio = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmBusinessSourceFolio1Heading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmBusinessSourceFolio1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmBusinessSourceFolio2Heading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmBusinessSourceFolio2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmItemFolioRegistration = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmHeadingFolioRegistration = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmFolioRegistration = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.PrintSeparator = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
        Me.kcmItemPayments = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmHeadingPayments = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmPayments = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmSeparatorPayments_1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
        Me.kcmItemPaymentsOthers = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
        Me.kcmPaymentReceipt = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmItemOtherCharges = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmHeadingOtherCharges = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmOtherCharges = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmItemRentalCharges = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmHeadingRentalCharges = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmRentalCharges = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.chkIssueReceiptSeparator = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
        Me.kcmMotherBabyReports = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmHeadingMBRWristband = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.kcmMBRWristband = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.kcmSeparatorMBR_1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
        Me.kcmItemsMBROthers = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
        Me.kcmMBRInformation = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmMBRBabyCard = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmMBRPrintLabel = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.kcmMotherBabyReportsSeparator = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
        Me.chkIssueReceipt = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuCheckBox
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.txtFolioNumber = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblFolioNumber = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtPINnumberUsed = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblPINNumberUsed = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.timerGuestMessageBlink = New System.Windows.Forms.Timer(Me._components)
        Me.tbGuestInfo = New ComponentFactory.Krypton.Navigator.KryptonNavigator
        Me.KryptonPage1 = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.KryptonPage2 = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.KryptonPage3 = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.lblFranchiesFolinNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtFranchiesFolioNo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.KryptonContextMenuItems2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
        Me.KryptonContextMenuItems4 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
        Me.KryptonContextMenuHeading1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.KryptonContextMenuHeading2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.KryptonContextMenuHeading3 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.KryptonContextMenuImageSelect1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.KryptonContextMenuHeading8 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.KryptonContextMenuHeading12 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.KryptonContextMenuItems20 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.KryptonContextMenuHeading14 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.KryptonContextMenuHeading18 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.KryptonContextMenuSeparator2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
        Me.KryptonContextMenuSeparator3 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
        Me.KryptonContextMenuItems1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
        Me.KryptonContextMenuItems3 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
        Me.lnkFranchiseFolioNo = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.KryptonContextMenuItem1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.KryptonContextMenuHeading4 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.KryptonContextMenuImageSelect3 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.KryptonContextMenuHeading5 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.KryptonContextMenuImageSelect4 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.KryptonContextMenuHeading6 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.KryptonContextMenuImageSelect5 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.KryptonContextMenuItems5 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
        Me.KryptonContextMenuImageSelect6 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.KryptonContextMenuHeading7 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
        Me.KryptonContextMenuImageSelect7 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        Me.KryptonContextMenuImageSelect8 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
        CType(Me.tbRemark, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbRemark.SuspendLayout()
        CType(Me.tbpGuest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpGuest.SuspendLayout()
        CType(Me.tbpInHouse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpInHouse.SuspendLayout()
        CType(Me.tbpCheckIn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpCheckIn.SuspendLayout()
        CType(Me.tbpCheckOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpCheckOut.SuspendLayout()
        CType(Me.tbpPayment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpPayment.SuspendLayout()
        CType(Me.tbpSpecialRequest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpSpecialRequest.SuspendLayout()
        CType(Me.hgUnitPlanInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgUnitPlanInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgUnitPlanInfo.Panel.SuspendLayout()
        Me.hgUnitPlanInfo.SuspendLayout()
        CType(Me.cboPlanType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboMicroUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboConfirm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgStayInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgStayInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgStayInfo.Panel.SuspendLayout()
        Me.hgStayInfo.SuspendLayout()
        CType(Me.hgGuestInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGuestInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGuestInfo.Panel.SuspendLayout()
        Me.hgGuestInfo.SuspendLayout()
        CType(Me.cboPrimary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbGuestPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbGuestPicture.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGuestPicture.Panel.SuspendLayout()
        Me.gbGuestPicture.SuspendLayout()
        CType(Me.picGuestPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBusinessSourceCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDocumentInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDocumentInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgDocumentInfo.Panel.SuspendLayout()
        Me.hgDocumentInfo.SuspendLayout()
        CType(Me.dgDocumentType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsPhoneNo.SuspendLayout()
        Me.cmsEmail.SuspendLayout()
        Me.cmsAddress.SuspendLayout()
        CType(Me.pnlMiscRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMiscRight.SuspendLayout()
        CType(Me.hgSharedGuests, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgSharedGuests.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgSharedGuests.Panel.SuspendLayout()
        Me.hgSharedGuests.SuspendLayout()
        CType(Me.dgShared, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgStayHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgStayHistory.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgStayHistory.Panel.SuspendLayout()
        Me.hgStayHistory.SuspendLayout()
        CType(Me.dgGuestHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlMiscellaneousLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMiscellaneousLeft.SuspendLayout()
        CType(Me.hgNewsPaper, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgNewsPaper.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgNewsPaper.Panel.SuspendLayout()
        Me.hgNewsPaper.SuspendLayout()
        CType(Me.dgNewsPaper, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgTurnDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgTurnDown.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgTurnDown.Panel.SuspendLayout()
        Me.hgTurnDown.SuspendLayout()
        CType(Me.DnrHeaderGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DnrHeaderGroup.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DnrHeaderGroup.Panel.SuspendLayout()
        Me.DnrHeaderGroup.SuspendLayout()
        CType(Me.DnrGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.hgVehicleInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgVehicleInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgVehicleInfo.Panel.SuspendLayout()
        Me.hgVehicleInfo.SuspendLayout()
        CType(Me.dgVehicleDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgBaby, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgBaby.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgBaby.Panel.SuspendLayout()
        Me.hgBaby.SuspendLayout()
        CType(Me.cboMohilName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBloodGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTypeofFeeding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboMBRGender, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBabyNames, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMother, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMother.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMother.Panel.SuspendLayout()
        Me.hgMother.SuspendLayout()
        CType(Me.cboJewishSects, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTypeOfDelivery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsPrint.SuspendLayout()
        Me.cmsCheckOut.SuspendLayout()
        Me.cmsCheckIn.SuspendLayout()
        Me.cmsReservation.SuspendLayout()
        Me.cmsBooking.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        Me.cmsChangeUnit.SuspendLayout()
        CType(Me.tbGuestInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbGuestInfo.SuspendLayout()
        CType(Me.KryptonPage1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPage1.SuspendLayout()
        CType(Me.KryptonPage2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPage2.SuspendLayout()
        CType(Me.KryptonPage3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbRemark
        '
        '
        'tbRemark.Bar
        '
        Me.tbRemark.Bar.BarMultiline = ComponentFactory.Krypton.Navigator.BarMultiline.Exactline
        Me.tbRemark.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.Dock
        Me.tbRemark.Button.CloseButtonAction = ComponentFactory.Krypton.Navigator.CloseButtonAction.None
        Me.tbRemark.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tbRemark.Button.CloseButtonShortcut = CType(resources.GetObject("tbRemark.Button.CloseButtonShortcut"), System.Windows.Forms.Keys)
        Me.tbRemark.Button.ContextButtonAction = ComponentFactory.Krypton.Navigator.ContextButtonAction.None
        Me.tbRemark.Button.ContextButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tbRemark.Button.ContextButtonShortcut = CType(resources.GetObject("tbRemark.Button.ContextButtonShortcut"), System.Windows.Forms.Keys)
        resources.ApplyResources(Me.tbRemark, "tbRemark")
        Me.tbRemark.KryptonContextMenu = Me.cmsRemarkColor
        Me.tbRemark.Name = "tbRemark"
        Me.tbRemark.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tbpGuest, Me.tbpInHouse, Me.tbpCheckIn, Me.tbpCheckOut, Me.tbpPayment, Me.tbpSpecialRequest})
        Me.tbRemark.SelectedIndex = 0
        Me.tbRemark.StateCommon.Panel.Color1 = System.Drawing.Color.White
        '
        'cmsRemarkColor
        '
        Me.cmsRemarkColor.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.cmsRemarkColorColumn, Me.kcmItemsRemarkColor})
        '
        'kcmItemsRemarkColor
        '
        Me.kcmItemsRemarkColor.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.cmsRemarkColorNoColor})
        '
        'cmsRemarkColorNoColor
        '
        resources.ApplyResources(Me.cmsRemarkColorNoColor, "cmsRemarkColorNoColor")
        '
        'tbpGuest
        '
        Me.tbpGuest.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpGuest.Controls.Add(Me.txtRemarkGuest)
        Me.tbpGuest.Flags = 65534
        Me.tbpGuest.LastVisibleSet = True
        Me.tbpGuest.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpGuest.Name = "tbpGuest"
        resources.ApplyResources(Me.tbpGuest, "tbpGuest")
        Me.tbpGuest.UniqueName = "61287dbbcb2947a7bf310a847611bff7"
        '
        'txtRemarkGuest
        '
        resources.ApplyResources(Me.txtRemarkGuest, "txtRemarkGuest")
        Me.txtRemarkGuest.Name = "txtRemarkGuest"
        Me.txtRemarkGuest.StateCommon.Border.DrawBorders = ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.None
        '
        'tbpInHouse
        '
        Me.tbpInHouse.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpInHouse.Controls.Add(Me.txtRemarkInHouse)
        Me.tbpInHouse.Flags = 65534
        Me.tbpInHouse.LastVisibleSet = True
        Me.tbpInHouse.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpInHouse.Name = "tbpInHouse"
        resources.ApplyResources(Me.tbpInHouse, "tbpInHouse")
        Me.tbpInHouse.UniqueName = "7477c047188d4d29b4ed7ffd9d3ba717"
        '
        'txtRemarkInHouse
        '
        resources.ApplyResources(Me.txtRemarkInHouse, "txtRemarkInHouse")
        Me.txtRemarkInHouse.Name = "txtRemarkInHouse"
        Me.txtRemarkInHouse.StateCommon.Border.DrawBorders = ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.None
        '
        'tbpCheckIn
        '
        Me.tbpCheckIn.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpCheckIn.Controls.Add(Me.txtRemarkCheckIn)
        Me.tbpCheckIn.Flags = 65534
        Me.tbpCheckIn.LastVisibleSet = True
        Me.tbpCheckIn.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpCheckIn.Name = "tbpCheckIn"
        resources.ApplyResources(Me.tbpCheckIn, "tbpCheckIn")
        Me.tbpCheckIn.UniqueName = "c59ce4e9bdcb4f51bb10870ea4a7227c"
        '
        'txtRemarkCheckIn
        '
        resources.ApplyResources(Me.txtRemarkCheckIn, "txtRemarkCheckIn")
        Me.txtRemarkCheckIn.Name = "txtRemarkCheckIn"
        Me.txtRemarkCheckIn.StateCommon.Border.DrawBorders = ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.None
        '
        'tbpCheckOut
        '
        Me.tbpCheckOut.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpCheckOut.Controls.Add(Me.txtRemarkCheckOut)
        Me.tbpCheckOut.Flags = 65534
        Me.tbpCheckOut.LastVisibleSet = True
        Me.tbpCheckOut.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpCheckOut.Name = "tbpCheckOut"
        resources.ApplyResources(Me.tbpCheckOut, "tbpCheckOut")
        Me.tbpCheckOut.UniqueName = "0ef57a79a1544ec4a256ffc98ca93bb4"
        '
        'txtRemarkCheckOut
        '
        resources.ApplyResources(Me.txtRemarkCheckOut, "txtRemarkCheckOut")
        Me.txtRemarkCheckOut.Name = "txtRemarkCheckOut"
        Me.txtRemarkCheckOut.StateCommon.Border.DrawBorders = ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.None
        '
        'tbpPayment
        '
        Me.tbpPayment.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpPayment.Controls.Add(Me.txtRemarkPayment)
        Me.tbpPayment.Flags = 65534
        Me.tbpPayment.LastVisibleSet = True
        Me.tbpPayment.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpPayment.Name = "tbpPayment"
        resources.ApplyResources(Me.tbpPayment, "tbpPayment")
        Me.tbpPayment.UniqueName = "0895f2d8a5f147b9bad7fdba3b22f3c2"
        '
        'txtRemarkPayment
        '
        resources.ApplyResources(Me.txtRemarkPayment, "txtRemarkPayment")
        Me.txtRemarkPayment.Name = "txtRemarkPayment"
        Me.txtRemarkPayment.StateCommon.Border.DrawBorders = ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.None
        '
        'tbpSpecialRequest
        '
        Me.tbpSpecialRequest.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpSpecialRequest.Controls.Add(Me.txtRemarkSpecialRequest)
        Me.tbpSpecialRequest.Flags = 65534
        Me.tbpSpecialRequest.LastVisibleSet = True
        Me.tbpSpecialRequest.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpSpecialRequest.Name = "tbpSpecialRequest"
        resources.ApplyResources(Me.tbpSpecialRequest, "tbpSpecialRequest")
        Me.tbpSpecialRequest.UniqueName = "6b6eed54a0af4b6993e956c842b46dfe"
        '
        'txtRemarkSpecialRequest
        '
        resources.ApplyResources(Me.txtRemarkSpecialRequest, "txtRemarkSpecialRequest")
        Me.txtRemarkSpecialRequest.Name = "txtRemarkSpecialRequest"
        Me.txtRemarkSpecialRequest.StateCommon.Border.DrawBorders = ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.None
        '
        'hgUnitPlanInfo
        '
        Me.hgUnitPlanInfo.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnMultipleRate})
        resources.ApplyResources(Me.hgUnitPlanInfo, "hgUnitPlanInfo")
        Me.hgUnitPlanInfo.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgUnitPlanInfo.HeaderVisiblePrimary = False
        Me.hgUnitPlanInfo.HeaderVisibleSecondary = False
        Me.hgUnitPlanInfo.Name = "hgUnitPlanInfo"
        '
        'hgUnitPlanInfo.Panel
        '
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.nduHouseKeepingfrequency)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.nduNoofGuest)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lnkUnit)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lnkHKFreq)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtTotalOccupancyChargeAmt)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtAuthorizePayment)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtTotalOtherChargesAmt)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtDiscountAmount)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtBalanceAmt)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtTotalAmtPaid)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtTotalAmt)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtTotalOccupancyTaxAmt)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtRatePeriod)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtTotalRentAmt)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.cboPlanType)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblPlanDays)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblHouseKeepingFrequency)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblUnit)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtPINnumber)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblPINnumber)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.cboMicroUnit)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.chkIsMicroUnitAvailable)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.txtUnitComment)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblTotlRental)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lnkDiscount)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblAuthorizePayment)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblTotal)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.cboUnit)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.chkUnitCheckIn)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.cboConfirm)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.cboUnitType)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.cboFloor)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.cboBuilding)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblConfirm)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblPlanType)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblUnitType)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblFloor)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblBuilding)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lnkNoOfGuest)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.chkOccupancyTaxCount)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lnklblTaxRemark)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lnkRatePeriod)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lnkAmountPaid)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lnkOtherCharges)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblBalance)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblTotlCharges)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.line2)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblTax)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lblDaysTitle)
        Me.hgUnitPlanInfo.Panel.Controls.Add(Me.lnkComment)
        Me.hgUnitPlanInfo.ValuesPrimary.Heading = Global.Reports.My.Resources.BookRooms.kh_header_unitPlanInfo
        Me.hgUnitPlanInfo.ValuesPrimary.Image = Nothing
        '
        'btnMultipleRate
        '
        resources.ApplyResources(Me.btnMultipleRate, "btnMultipleRate")
        Me.btnMultipleRate.UniqueName = "EA681BF686EF4CB0BB33B13804EAC907"
        '
        'nduHouseKeepingfrequency
        '
        Me.nduHouseKeepingfrequency.AlwaysActive = False
        Me.nduHouseKeepingfrequency.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduHouseKeepingfrequency, "nduHouseKeepingfrequency")
        Me.nduHouseKeepingfrequency.Name = "nduHouseKeepingfrequency"
        Me.nduHouseKeepingfrequency.ReadOnly = True
        Me.nduHouseKeepingfrequency.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nduNoofGuest
        '
        Me.nduNoofGuest.AlwaysActive = False
        Me.nduNoofGuest.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduNoofGuest, "nduNoofGuest")
        Me.nduNoofGuest.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nduNoofGuest.Name = "nduNoofGuest"
        Me.nduNoofGuest.ReadOnly = True
        Me.nduNoofGuest.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lnkUnit
        '
        resources.ApplyResources(Me.lnkUnit, "lnkUnit")
        Me.lnkUnit.Name = "lnkUnit"
        Me.lnkUnit.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_unit
        '
        'lnkHKFreq
        '
        resources.ApplyResources(Me.lnkHKFreq, "lnkHKFreq")
        Me.lnkHKFreq.Name = "lnkHKFreq"
        Me.lnkHKFreq.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_housekeepingFreq
        '
        'txtTotalOccupancyChargeAmt
        '
        Me.txtTotalOccupancyChargeAmt.AlwaysActive = False
        Me.txtTotalOccupancyChargeAmt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalOccupancyChargeAmt, "txtTotalOccupancyChargeAmt")
        Me.txtTotalOccupancyChargeAmt.Name = "txtTotalOccupancyChargeAmt"
        Me.txtTotalOccupancyChargeAmt.ReadOnly = True
        '
        'txtAuthorizePayment
        '
        Me.txtAuthorizePayment.AlwaysActive = False
        Me.txtAuthorizePayment.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAuthorizePayment, "txtAuthorizePayment")
        Me.txtAuthorizePayment.Name = "txtAuthorizePayment"
        Me.txtAuthorizePayment.ReadOnly = True
        '
        'txtTotalOtherChargesAmt
        '
        Me.txtTotalOtherChargesAmt.AlwaysActive = False
        Me.txtTotalOtherChargesAmt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalOtherChargesAmt, "txtTotalOtherChargesAmt")
        Me.txtTotalOtherChargesAmt.Name = "txtTotalOtherChargesAmt"
        Me.txtTotalOtherChargesAmt.ReadOnly = True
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
        'txtTotalAmt
        '
        Me.txtTotalAmt.AlwaysActive = False
        Me.txtTotalAmt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalAmt, "txtTotalAmt")
        Me.txtTotalAmt.Name = "txtTotalAmt"
        Me.txtTotalAmt.ReadOnly = True
        '
        'txtTotalOccupancyTaxAmt
        '
        Me.txtTotalOccupancyTaxAmt.AlwaysActive = False
        Me.txtTotalOccupancyTaxAmt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalOccupancyTaxAmt, "txtTotalOccupancyTaxAmt")
        Me.txtTotalOccupancyTaxAmt.Name = "txtTotalOccupancyTaxAmt"
        Me.txtTotalOccupancyTaxAmt.ReadOnly = True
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
        '
        'cboPlanType
        '
        Me.cboPlanType.AlwaysActive = False
        Me.cboPlanType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboPlanType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboPlanType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlanType.DropDownWidth = 200
        Me.cboPlanType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboPlanType, "cboPlanType")
        Me.cboPlanType.Name = "cboPlanType"
        '
        'lblPlanDays
        '
        resources.ApplyResources(Me.lblPlanDays, "lblPlanDays")
        Me.lblPlanDays.Name = "lblPlanDays"
        Me.lblPlanDays.StateNormal.Padding = New System.Windows.Forms.Padding(0)
        Me.lblPlanDays.StateNormal.ShortText.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlanDays.StateNormal.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.lblPlanDays.TabStop = False
        Me.lblPlanDays.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_plans
        '
        'lblHouseKeepingFrequency
        '
        resources.ApplyResources(Me.lblHouseKeepingFrequency, "lblHouseKeepingFrequency")
        Me.lblHouseKeepingFrequency.Name = "lblHouseKeepingFrequency"
        Me.ToolTip1.SetToolTip(Me.lblHouseKeepingFrequency, Global.Reports.My.Resources.BookRooms.lblHouseKeeping_Tooltiptext)
        Me.lblHouseKeepingFrequency.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_housekeepingFreq
        '
        'lblUnit
        '
        resources.ApplyResources(Me.lblUnit, "lblUnit")
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_unit
        '
        'txtPINnumber
        '
        Me.txtPINnumber.AlwaysActive = False
        Me.txtPINnumber.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPINnumber, "txtPINnumber")
        Me.txtPINnumber.Name = "txtPINnumber"
        Me.txtPINnumber.ReadOnly = True
        '
        'lblPINnumber
        '
        resources.ApplyResources(Me.lblPINnumber, "lblPINnumber")
        Me.lblPINnumber.Name = "lblPINnumber"
        Me.lblPINnumber.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_pinNo
        '
        'cboMicroUnit
        '
        Me.cboMicroUnit.AllowButtonSpecToolTips = True
        Me.cboMicroUnit.AlwaysActive = False
        Me.cboMicroUnit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboMicroUnit.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboMicroUnit.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnMicroUnitProperties})
        Me.cboMicroUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMicroUnit.DropDownWidth = 119
        Me.cboMicroUnit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboMicroUnit, "cboMicroUnit")
        Me.cboMicroUnit.Name = "cboMicroUnit"
        '
        'btnMicroUnitProperties
        '
        resources.ApplyResources(Me.btnMicroUnitProperties, "btnMicroUnitProperties")
        Me.btnMicroUnitProperties.UniqueName = "94224536150146718B8218C81EB3516C"
        '
        'chkIsMicroUnitAvailable
        '
        Me.chkIsMicroUnitAvailable.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkIsMicroUnitAvailable, "chkIsMicroUnitAvailable")
        Me.chkIsMicroUnitAvailable.Name = "chkIsMicroUnitAvailable"
        Me.chkIsMicroUnitAvailable.Values.Text = Global.Reports.My.Resources.BookRooms.kh_chk_isMicroUnitAvailable
        '
        'txtUnitComment
        '
        Me.txtUnitComment.AlwaysActive = False
        Me.txtUnitComment.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtUnitComment, "txtUnitComment")
        Me.txtUnitComment.Name = "txtUnitComment"
        Me.txtUnitComment.ReadOnly = True
        '
        'lblTotlRental
        '
        resources.ApplyResources(Me.lblTotlRental, "lblTotlRental")
        Me.lblTotlRental.Name = "lblTotlRental"
        Me.lblTotlRental.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_totalRental
        '
        'lnkDiscount
        '
        resources.ApplyResources(Me.lnkDiscount, "lnkDiscount")
        Me.lnkDiscount.Name = "lnkDiscount"
        Me.lnkDiscount.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_discount
        '
        'lblAuthorizePayment
        '
        resources.ApplyResources(Me.lblAuthorizePayment, "lblAuthorizePayment")
        Me.lblAuthorizePayment.Name = "lblAuthorizePayment"
        Me.lblAuthorizePayment.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_authorizePayment
        '
        'lblTotal
        '
        resources.ApplyResources(Me.lblTotal, "lblTotal")
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_total
        '
        'cboUnit
        '
        Me.cboUnit.AllowButtonSpecToolTips = True
        Me.cboUnit.AlwaysActive = False
        Me.cboUnit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboUnit.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboUnit.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnUnitProperties})
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.DropDownWidth = 119
        Me.cboUnit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnit, "cboUnit")
        Me.cboUnit.Name = "cboUnit"
        '
        'btnUnitProperties
        '
        resources.ApplyResources(Me.btnUnitProperties, "btnUnitProperties")
        Me.btnUnitProperties.UniqueName = "E602AB70B04D47B5B1D7CFFC7CE37482"
        '
        'chkUnitCheckIn
        '
        Me.chkUnitCheckIn.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkUnitCheckIn, "chkUnitCheckIn")
        Me.chkUnitCheckIn.Name = "chkUnitCheckIn"
        Me.chkUnitCheckIn.Values.Text = Global.Reports.My.Resources.BookRooms.kh_chk_unitCheckin
        '
        'cboConfirm
        '
        Me.cboConfirm.AlwaysActive = False
        Me.cboConfirm.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboConfirm.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboConfirm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConfirm.DropDownWidth = 119
        Me.cboConfirm.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboConfirm, "cboConfirm")
        Me.cboConfirm.Name = "cboConfirm"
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
        'cboFloor
        '
        Me.cboFloor.AlwaysActive = False
        Me.cboFloor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFloor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFloor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloor.DropDownWidth = 119
        Me.cboFloor.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFloor, "cboFloor")
        Me.cboFloor.Name = "cboFloor"
        '
        'cboBuilding
        '
        Me.cboBuilding.AlwaysActive = False
        Me.cboBuilding.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboBuilding.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboBuilding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuilding.DropDownWidth = 132
        Me.cboBuilding.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBuilding, "cboBuilding")
        Me.cboBuilding.Name = "cboBuilding"
        '
        'lblConfirm
        '
        resources.ApplyResources(Me.lblConfirm, "lblConfirm")
        Me.lblConfirm.Name = "lblConfirm"
        Me.lblConfirm.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_confirm
        '
        'lblPlanType
        '
        resources.ApplyResources(Me.lblPlanType, "lblPlanType")
        Me.lblPlanType.Name = "lblPlanType"
        Me.lblPlanType.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_planType
        '
        'lblUnitType
        '
        resources.ApplyResources(Me.lblUnitType, "lblUnitType")
        Me.lblUnitType.Name = "lblUnitType"
        Me.lblUnitType.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_unitType
        '
        'lblFloor
        '
        resources.ApplyResources(Me.lblFloor, "lblFloor")
        Me.lblFloor.Name = "lblFloor"
        Me.lblFloor.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_Flooor
        '
        'lblBuilding
        '
        resources.ApplyResources(Me.lblBuilding, "lblBuilding")
        Me.lblBuilding.Name = "lblBuilding"
        Me.lblBuilding.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_Buildiing
        '
        'lnkNoOfGuest
        '
        resources.ApplyResources(Me.lnkNoOfGuest, "lnkNoOfGuest")
        Me.lnkNoOfGuest.Name = "lnkNoOfGuest"
        Me.lnkNoOfGuest.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_noOfGuest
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
        Me.lnklblTaxRemark.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_taxRemark
        '
        'lnkRatePeriod
        '
        resources.ApplyResources(Me.lnkRatePeriod, "lnkRatePeriod")
        Me.lnkRatePeriod.Name = "lnkRatePeriod"
        Me.lnkRatePeriod.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_ratePeriod
        '
        'lnkAmountPaid
        '
        resources.ApplyResources(Me.lnkAmountPaid, "lnkAmountPaid")
        Me.lnkAmountPaid.Name = "lnkAmountPaid"
        Me.lnkAmountPaid.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_amountPaid
        '
        'lnkOtherCharges
        '
        resources.ApplyResources(Me.lnkOtherCharges, "lnkOtherCharges")
        Me.lnkOtherCharges.Name = "lnkOtherCharges"
        Me.lnkOtherCharges.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_otherCharged
        '
        'lblBalance
        '
        resources.ApplyResources(Me.lblBalance, "lblBalance")
        Me.lblBalance.Name = "lblBalance"
        Me.lblBalance.StateNormal.ShortText.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBalance.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_balance
        '
        'lblTotlCharges
        '
        resources.ApplyResources(Me.lblTotlCharges, "lblTotlCharges")
        Me.lblTotlCharges.Name = "lblTotlCharges"
        Me.lblTotlCharges.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_totalCharges
        '
        'line2
        '
        resources.ApplyResources(Me.line2, "line2")
        Me.line2.Name = "line2"
        Me.line2.Orientation = System.Windows.Forms.Orientation.Vertical
        '
        'lblTax
        '
        resources.ApplyResources(Me.lblTax, "lblTax")
        Me.lblTax.Name = "lblTax"
        Me.lblTax.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_tax
        '
        'lblDaysTitle
        '
        resources.ApplyResources(Me.lblDaysTitle, "lblDaysTitle")
        Me.lblDaysTitle.Name = "lblDaysTitle"
        Me.lblDaysTitle.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_days
        '
        'lnkComment
        '
        resources.ApplyResources(Me.lnkComment, "lnkComment")
        Me.lnkComment.Name = "lnkComment"
        Me.lnkComment.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_Comment
        '
        'hgStayInfo
        '
        Me.hgStayInfo.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnStayInfoBlank, Me.btnLock, Me.btnHourlyRental, Me.btnPrepaid})
        resources.ApplyResources(Me.hgStayInfo, "hgStayInfo")
        Me.hgStayInfo.HeaderPositionSecondary = ComponentFactory.Krypton.Toolkit.VisualOrientation.Top
        Me.hgStayInfo.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgStayInfo.Name = "hgStayInfo"
        '
        'hgStayInfo.Panel
        '
        Me.hgStayInfo.Panel.Controls.Add(Me.lnkNoOfDays)
        Me.hgStayInfo.Panel.Controls.Add(Me.nduNoOfDays)
        Me.hgStayInfo.Panel.Controls.Add(Me.nduNoOfHours)
        Me.hgStayInfo.Panel.Controls.Add(Me.lblNoofDays)
        Me.hgStayInfo.Panel.Controls.Add(Me.dtpOutDate)
        Me.hgStayInfo.Panel.Controls.Add(Me.dtpOutTime)
        Me.hgStayInfo.Panel.Controls.Add(Me.dtpInTime)
        Me.hgStayInfo.Panel.Controls.Add(Me.dtpInDate)
        Me.hgStayInfo.StateCommon.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgStayInfo.StateCommon.HeaderSecondary.Content.ShortText.Color1 = System.Drawing.Color.Red
        Me.hgStayInfo.ValuesPrimary.Heading = Global.Reports.My.Resources.BookRooms.kh_header_stayInfo
        Me.hgStayInfo.ValuesPrimary.Image = Nothing
        Me.hgStayInfo.ValuesSecondary.Description = Global.Reports.My.Resources.BookRooms.kh_chk_reservedByArrival_description
        Me.hgStayInfo.ValuesSecondary.Heading = Global.Reports.My.Resources.BookRooms.kh_chk_reservedByArrival
        '
        'btnStayInfoBlank
        '
        resources.ApplyResources(Me.btnStayInfoBlank, "btnStayInfoBlank")
        Me.btnStayInfoBlank.UniqueName = "E15C4A5ED4894028AB885E16725056D1"
        '
        'btnLock
        '
        resources.ApplyResources(Me.btnLock, "btnLock")
        Me.btnLock.UniqueName = "3AD21097B7124BFCB82BDD1E1CFBC1A7"
        '
        'btnHourlyRental
        '
        resources.ApplyResources(Me.btnHourlyRental, "btnHourlyRental")
        Me.btnHourlyRental.UniqueName = "54803C257FC94D4BA1FAA5665F8B797F"
        '
        'btnPrepaid
        '
        resources.ApplyResources(Me.btnPrepaid, "btnPrepaid")
        Me.btnPrepaid.UniqueName = "F59B861C93C64632B3DB1F13D72BBA2F"
        '
        'lnkNoOfDays
        '
        resources.ApplyResources(Me.lnkNoOfDays, "lnkNoOfDays")
        Me.lnkNoOfDays.Name = "lnkNoOfDays"
        Me.lnkNoOfDays.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_noOfDays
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
        Me.lblNoofDays.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_hours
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
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtZipCode)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtCountry)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtState)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtCity)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimary)
        Me.hgGuestInfo.Panel.Controls.Add(Me.cboPrimary)
        Me.hgGuestInfo.Panel.Controls.Add(Me.gbGuestPicture)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtEmail)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtPhoneNumber)
        Me.hgGuestInfo.Panel.Controls.Add(Me.cboBusinessSourceCategory)
        Me.hgGuestInfo.Panel.Controls.Add(Me.hgDocumentInfo)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnBusinessSource)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnCompany)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnFullName)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnPhone)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnEmail)
        Me.hgGuestInfo.Panel.Controls.Add(Me.btnAddress)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimaryEmail)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimaryPhoneNo)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtStreet)
        Me.hgGuestInfo.Panel.Controls.Add(Me.lblContactInfo)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtCompanyName)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtFullName)
        Me.hgGuestInfo.Panel.Controls.Add(Me.chkPrimaryAddress)
        Me.hgGuestInfo.Panel.Controls.Add(Me.txtSwipeCard)
        Me.hgGuestInfo.ValuesPrimary.Heading = Global.Reports.My.Resources.BookRooms.kh_header_guestInfo
        Me.hgGuestInfo.ValuesPrimary.Image = Nothing
        '
        'btnGuestSearch
        '
        resources.ApplyResources(Me.btnGuestSearch, "btnGuestSearch")
        Me.btnGuestSearch.UniqueName = "BE36E81275A84A779EDDECF8C28FC94A"
        '
        'btnGuestSwipe
        '
        resources.ApplyResources(Me.btnGuestSwipe, "btnGuestSwipe")
        Me.btnGuestSwipe.UniqueName = "AF524606087A4925951CDBCEE00BA85A"
        '
        'btnGuestScanID
        '
        resources.ApplyResources(Me.btnGuestScanID, "btnGuestScanID")
        Me.btnGuestScanID.UniqueName = "B910574CF95242C583744A78A5A0709F"
        '
        'btnGuestScanPassport
        '
        resources.ApplyResources(Me.btnGuestScanPassport, "btnGuestScanPassport")
        Me.btnGuestScanPassport.UniqueName = "C10647B7DAA84762A2A7EA50994CF2AC"
        '
        'btnGuestSignature
        '
        resources.ApplyResources(Me.btnGuestSignature, "btnGuestSignature")
        Me.btnGuestSignature.UniqueName = "D02BA231994F458EB0ED9EA375BD61C9"
        '
        'txtZipCode
        '
        Me.txtZipCode.AlwaysActive = False
        Me.txtZipCode.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnGetZipData})
        Me.txtZipCode.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtZipCode, "txtZipCode")
        Me.txtZipCode.Name = "txtZipCode"
        '
        'btnGetZipData
        '
        resources.ApplyResources(Me.btnGetZipData, "btnGetZipData")
        Me.btnGetZipData.UniqueName = "4F65DC60767D4F3BB908F95488FF09CE"
        '
        'txtCountry
        '
        Me.txtCountry.AlwaysActive = False
        Me.txtCountry.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCountry, "txtCountry")
        Me.txtCountry.Name = "txtCountry"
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
        Me.chkPrimary.Values.Text = Global.Reports.My.Resources.BookRooms.kh_chk_primary
        '
        'cboPrimary
        '
        Me.cboPrimary.AlwaysActive = False
        Me.cboPrimary.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboPrimary.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboPrimary.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrimary.DropDownWidth = 50
        Me.cboPrimary.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboPrimary, "cboPrimary")
        Me.cboPrimary.Name = "cboPrimary"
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
        Me.cboBusinessSourceCategory.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboBusinessSourceCategory.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboBusinessSourceCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBusinessSourceCategory.DropDownWidth = 132
        Me.cboBusinessSourceCategory.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBusinessSourceCategory, "cboBusinessSourceCategory")
        Me.cboBusinessSourceCategory.Name = "cboBusinessSourceCategory"
        '
        'hgDocumentInfo
        '
        Me.hgDocumentInfo.AllowButtonSpecToolTips = True
        Me.hgDocumentInfo.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnDocumentAdd, Me.btnDocumentEdit, Me.btnDocumentDelete, Me.btnTestCard})
        Me.hgDocumentInfo.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgDocumentInfo.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgDocumentInfo, "hgDocumentInfo")
        Me.hgDocumentInfo.Name = "hgDocumentInfo"
        '
        'hgDocumentInfo.Panel
        '
        Me.hgDocumentInfo.Panel.Controls.Add(Me.chkAll)
        Me.hgDocumentInfo.Panel.Controls.Add(Me.dgDocumentType)
        Me.hgDocumentInfo.ValuesPrimary.Heading = Global.Reports.My.Resources.BookRooms.kh_header_documentsInfo
        Me.hgDocumentInfo.ValuesPrimary.Image = Nothing
        '
        'btnDocumentAdd
        '
        resources.ApplyResources(Me.btnDocumentAdd, "btnDocumentAdd")
        Me.btnDocumentAdd.UniqueName = "05E00A0C840C4F1095A52E15536FD927"
        '
        'btnDocumentEdit
        '
        resources.ApplyResources(Me.btnDocumentEdit, "btnDocumentEdit")
        Me.btnDocumentEdit.UniqueName = "F43631069B73432EB57245B6A264DD4E"
        '
        'btnDocumentDelete
        '
        resources.ApplyResources(Me.btnDocumentDelete, "btnDocumentDelete")
        Me.btnDocumentDelete.UniqueName = "BCF2F9F767B0466B897B0FED18A87260"
        '
        'btnTestCard
        '
        resources.ApplyResources(Me.btnTestCard, "btnTestCard")
        Me.btnTestCard.UniqueName = "587f7f7907007c692c3987d5b89fbc9a"
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAll.Name = "chkAll"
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
        'btnBusinessSource
        '
        resources.ApplyResources(Me.btnBusinessSource, "btnBusinessSource")
        Me.btnBusinessSource.Name = "btnBusinessSource"
        Me.btnBusinessSource.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnBusinessSource.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnBusinessSource.StateCommon.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btnBusinessSource.Values.Text = Global.Reports.My.Resources.BookRooms.kh_btn_Basic_businessSource
        '
        'btnCompany
        '
        resources.ApplyResources(Me.btnCompany, "btnCompany")
        Me.btnCompany.Name = "btnCompany"
        Me.btnCompany.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnCompany.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnCompany.StateCommon.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btnCompany.Values.Text = Global.Reports.My.Resources.BookRooms.kh_btn_Basic_company
        '
        'btnFullName
        '
        resources.ApplyResources(Me.btnFullName, "btnFullName")
        Me.btnFullName.Name = "btnFullName"
        Me.btnFullName.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnFullName.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnFullName.StateCommon.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btnFullName.Values.Text = Global.Reports.My.Resources.BookRooms.kh_btn_Basic_fullname
        '
        'btnPhone
        '
        Me.btnPhone.ContextMenuStrip = Me.cmsPhoneNo
        resources.ApplyResources(Me.btnPhone, "btnPhone")
        Me.btnPhone.Name = "btnPhone"
        Me.btnPhone.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnPhone.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnPhone.StateCommon.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btnPhone.Values.Text = Global.Reports.My.Resources.BookRooms.kh_btn_Basic_Phone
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
        'btnEmail
        '
        Me.btnEmail.ContextMenuStrip = Me.cmsEmail
        resources.ApplyResources(Me.btnEmail, "btnEmail")
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnEmail.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnEmail.StateCommon.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btnEmail.Values.Text = Global.Reports.My.Resources.BookRooms.kh_btn_Basic_email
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
        'btnAddress
        '
        Me.btnAddress.ContextMenuStrip = Me.cmsAddress
        resources.ApplyResources(Me.btnAddress, "btnAddress")
        Me.btnAddress.Name = "btnAddress"
        Me.btnAddress.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnAddress.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.btnAddress.StateCommon.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.btnAddress.Values.Text = Global.Reports.My.Resources.BookRooms.kh_btn_Basic_address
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
        'chkPrimaryEmail
        '
        Me.chkPrimaryEmail.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimaryEmail, "chkPrimaryEmail")
        Me.chkPrimaryEmail.Name = "chkPrimaryEmail"
        Me.chkPrimaryEmail.TabStop = False
        Me.chkPrimaryEmail.Values.Text = Global.Reports.My.Resources.BookRooms.kh_chk_primary
        '
        'chkPrimaryPhoneNo
        '
        Me.chkPrimaryPhoneNo.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkPrimaryPhoneNo, "chkPrimaryPhoneNo")
        Me.chkPrimaryPhoneNo.Name = "chkPrimaryPhoneNo"
        Me.chkPrimaryPhoneNo.TabStop = False
        Me.chkPrimaryPhoneNo.Values.Text = Global.Reports.My.Resources.BookRooms.kh_chk_primary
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
        Me.lblContactInfo.StateCommon.ShortText.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContactInfo.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_contactInfo
        '
        'txtCompanyName
        '
        Me.txtCompanyName.AlwaysActive = False
        Me.txtCompanyName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCompanyName, "txtCompanyName")
        Me.txtCompanyName.Name = "txtCompanyName"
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
        Me.chkPrimaryAddress.Values.Text = Global.Reports.My.Resources.BookRooms.kh_chk_primary
        '
        'txtSwipeCard
        '
        resources.ApplyResources(Me.txtSwipeCard, "txtSwipeCard")
        Me.txtSwipeCard.Name = "txtSwipeCard"
        '
        'pnlMiscRight
        '
        Me.pnlMiscRight.Controls.Add(Me.hgSharedGuests)
        Me.pnlMiscRight.Controls.Add(Me.hgStayHistory)
        resources.ApplyResources(Me.pnlMiscRight, "pnlMiscRight")
        Me.pnlMiscRight.Name = "pnlMiscRight"
        '
        'hgSharedGuests
        '
        Me.hgSharedGuests.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnAddShared, Me.btnSharedGuestEdit, Me.btnDeleteShared})
        resources.ApplyResources(Me.hgSharedGuests, "hgSharedGuests")
        Me.hgSharedGuests.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgSharedGuests.HeaderVisibleSecondary = False
        Me.hgSharedGuests.Name = "hgSharedGuests"
        '
        'hgSharedGuests.Panel
        '
        Me.hgSharedGuests.Panel.Controls.Add(Me.chkAllShared)
        Me.hgSharedGuests.Panel.Controls.Add(Me.dgShared)
        Me.hgSharedGuests.ValuesPrimary.Heading = Global.Reports.My.Resources.BookRooms.kh_header_sharedGuests
        Me.hgSharedGuests.ValuesPrimary.Image = Nothing
        Me.hgSharedGuests.ValuesSecondary.Heading = Global.Reports.My.Resources.BookRooms.kh_btn_hyperlink
        '
        'btnAddShared
        '
        resources.ApplyResources(Me.btnAddShared, "btnAddShared")
        Me.btnAddShared.UniqueName = "E8ED6FE5F7E74453872C46E7695D7D7A"
        '
        'btnSharedGuestEdit
        '
        resources.ApplyResources(Me.btnSharedGuestEdit, "btnSharedGuestEdit")
        Me.btnSharedGuestEdit.UniqueName = "58B9EE3C08C849358BE7CF69CB0DBA92"
        '
        'btnDeleteShared
        '
        resources.ApplyResources(Me.btnDeleteShared, "btnDeleteShared")
        Me.btnDeleteShared.UniqueName = "00E4B1CB348A403D832C41C770FFC2A8"
        '
        'chkAllShared
        '
        resources.ApplyResources(Me.chkAllShared, "chkAllShared")
        Me.chkAllShared.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAllShared.Name = "chkAllShared"
        '
        'dgShared
        '
        Me.dgShared.AllowUserToAddRows = False
        Me.dgShared.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgShared, "dgShared")
        Me.dgShared.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgShared.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgShared.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgShared.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgShared.HideOuterBorders = True
        Me.dgShared.Name = "dgShared"
        Me.dgShared.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgShared.StandardTab = True
        Me.dgShared.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'hgStayHistory
        '
        resources.ApplyResources(Me.hgStayHistory, "hgStayHistory")
        Me.hgStayHistory.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgStayHistory.HeaderVisibleSecondary = False
        Me.hgStayHistory.Name = "hgStayHistory"
        '
        'hgStayHistory.Panel
        '
        Me.hgStayHistory.Panel.Controls.Add(Me.dgGuestHistory)
        Me.hgStayHistory.ValuesPrimary.Heading = Global.Reports.My.Resources.BookRooms.kh_header_guestStayHistory
        Me.hgStayHistory.ValuesPrimary.Image = Nothing
        '
        'dgGuestHistory
        '
        Me.dgGuestHistory.AllowUserToAddRows = False
        Me.dgGuestHistory.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgGuestHistory, "dgGuestHistory")
        Me.dgGuestHistory.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgGuestHistory.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgGuestHistory.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgGuestHistory.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgGuestHistory.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgGuestHistory.HideOuterBorders = True
        Me.dgGuestHistory.Name = "dgGuestHistory"
        Me.dgGuestHistory.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgGuestHistory.StandardTab = True
        Me.dgGuestHistory.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'pnlMiscellaneousLeft
        '
        Me.pnlMiscellaneousLeft.Controls.Add(Me.hgNewsPaper)
        Me.pnlMiscellaneousLeft.Controls.Add(Me.hgTurnDown)
        Me.pnlMiscellaneousLeft.Controls.Add(Me.DnrHeaderGroup)
        Me.pnlMiscellaneousLeft.Controls.Add(Me.hgVehicleInfo)
        resources.ApplyResources(Me.pnlMiscellaneousLeft, "pnlMiscellaneousLeft")
        Me.pnlMiscellaneousLeft.Name = "pnlMiscellaneousLeft"
        '
        'hgNewsPaper
        '
        Me.hgNewsPaper.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnAddNewsPaper, Me.btnNewsPaperRemove})
        resources.ApplyResources(Me.hgNewsPaper, "hgNewsPaper")
        Me.hgNewsPaper.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgNewsPaper.HeaderVisibleSecondary = False
        Me.hgNewsPaper.Name = "hgNewsPaper"
        '
        'hgNewsPaper.Panel
        '
        Me.hgNewsPaper.Panel.Controls.Add(Me.chkAllNewsPaper)
        Me.hgNewsPaper.Panel.Controls.Add(Me.dgNewsPaper)
        Me.hgNewsPaper.ValuesPrimary.Heading = Global.Reports.My.Resources.BookRooms.kh_header_NewPaper
        Me.hgNewsPaper.ValuesPrimary.Image = Nothing
        '
        'btnAddNewsPaper
        '
        resources.ApplyResources(Me.btnAddNewsPaper, "btnAddNewsPaper")
        Me.btnAddNewsPaper.UniqueName = "C4D2B2F0A43040C180ABE2E411DD6823"
        '
        'btnNewsPaperRemove
        '
        resources.ApplyResources(Me.btnNewsPaperRemove, "btnNewsPaperRemove")
        Me.btnNewsPaperRemove.UniqueName = "0CDD7F44E2EA4EA7AA057F97DE1326C2"
        '
        'chkAllNewsPaper
        '
        resources.ApplyResources(Me.chkAllNewsPaper, "chkAllNewsPaper")
        Me.chkAllNewsPaper.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAllNewsPaper.Name = "chkAllNewsPaper"
        '
        'dgNewsPaper
        '
        Me.dgNewsPaper.AllowUserToAddRows = False
        Me.dgNewsPaper.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgNewsPaper, "dgNewsPaper")
        Me.dgNewsPaper.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgNewsPaper.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgNewsPaper.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgNewsPaper.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgNewsPaper.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgNewsPaper.HideOuterBorders = True
        Me.dgNewsPaper.Name = "dgNewsPaper"
        Me.dgNewsPaper.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgNewsPaper.StandardTab = True
        Me.dgNewsPaper.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'hgTurnDown
        '
        resources.ApplyResources(Me.hgTurnDown, "hgTurnDown")
        Me.hgTurnDown.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgTurnDown.HeaderVisibleSecondary = False
        Me.hgTurnDown.Name = "hgTurnDown"
        '
        'hgTurnDown.Panel
        '
        Me.hgTurnDown.Panel.Controls.Add(Me.dtpTurnDownTime)
        Me.hgTurnDown.Panel.Controls.Add(Me.txtTurnDownRemark)
        Me.hgTurnDown.ValuesPrimary.Heading = Global.Reports.My.Resources.BookRooms.kh_header_TurnDown
        Me.hgTurnDown.ValuesPrimary.Image = Nothing
        '
        'dtpTurnDownTime
        '
        Me.dtpTurnDownTime.Format = System.Windows.Forms.DateTimePickerFormat.[Time]
        resources.ApplyResources(Me.dtpTurnDownTime, "dtpTurnDownTime")
        Me.dtpTurnDownTime.Name = "dtpTurnDownTime"
        Me.dtpTurnDownTime.ShowCheckBox = True
        Me.dtpTurnDownTime.ShowUpDown = True
        '
        'txtTurnDownRemark
        '
        Me.txtTurnDownRemark.AlwaysActive = False
        Me.txtTurnDownRemark.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTurnDownRemark, "txtTurnDownRemark")
        Me.txtTurnDownRemark.Name = "txtTurnDownRemark"
        '
        'DnrHeaderGroup
        '
        resources.ApplyResources(Me.DnrHeaderGroup, "hgDNR")
        Me.DnrHeaderGroup.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.DnrHeaderGroup.HeaderVisibleSecondary = False
        Me.DnrHeaderGroup.Name = "hgDNR"
        '
        'DnrHeaderGroup.Panel
        '
        Me.DnrHeaderGroup.Panel.Controls.Add(Me.DnrGrid)
        Me.DnrHeaderGroup.Panel.Controls.Add(Me.pnlTop)
        Me.DnrHeaderGroup.ValuesPrimary.Heading = Global.Reports.My.Resources.BookRooms.kh_header_DNR
        Me.DnrHeaderGroup.ValuesPrimary.Image = Nothing
        '
        'DnrGrid
        '
        Me.DnrGrid.AllowUserToAddRows = False
        Me.DnrGrid.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.DnrGrid, "dgDNR")
        Me.DnrGrid.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.DnrGrid.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.DnrGrid.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.DnrGrid.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.DnrGrid.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.DnrGrid.Name = "dgDNR"
        Me.DnrGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DnrGrid.StandardTab = True
        Me.DnrGrid.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.NoRadioButton)
        Me.pnlTop.Controls.Add(Me.lnkDNRReason)
        Me.pnlTop.Controls.Add(Me.rdbtnYesWarnning)
        Me.pnlTop.Controls.Add(Me.rdbtnYes)
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.StateCommon.Color1 = System.Drawing.Color.White
        '
        'NoRadioButton
        '
        resources.ApplyResources(Me.NoRadioButton, "rdbtnNo")
        Me.NoRadioButton.Name = "rdbtnNo"
        Me.NoRadioButton.Values.Text = Global.Reports.My.Resources.BookRooms.kh_rdb_no
        '
        'lnkDNRReason
        '
        resources.ApplyResources(Me.lnkDNRReason, "lnkDNRReason")
        Me.lnkDNRReason.Name = "lnkDNRReason"
        Me.lnkDNRReason.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_DNRreason
        '
        'rdbtnYesWarnning
        '
        resources.ApplyResources(Me.rdbtnYesWarnning, "rdbtnYesWarnning")
        Me.rdbtnYesWarnning.Name = "rdbtnYesWarnning"
        Me.rdbtnYesWarnning.Values.Text = Global.Reports.My.Resources.BookRooms.kh_rdb_YesWarnning
        '
        'rdbtnYes
        '
        resources.ApplyResources(Me.rdbtnYes, "rdbtnYes")
        Me.rdbtnYes.Name = "rdbtnYes"
        Me.rdbtnYes.Values.Text = Global.Reports.My.Resources.BookRooms.kh_rdb_yes
        '
        'hgVehicleInfo
        '
        Me.hgVehicleInfo.AllowButtonSpecToolTips = True
        Me.hgVehicleInfo.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnVehicleAdd, Me.btnVehicleEdit, Me.btnVehicleDelete})
        resources.ApplyResources(Me.hgVehicleInfo, "hgVehicleInfo")
        Me.hgVehicleInfo.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgVehicleInfo.HeaderVisibleSecondary = False
        Me.hgVehicleInfo.Name = "hgVehicleInfo"
        '
        'hgVehicleInfo.Panel
        '
        Me.hgVehicleInfo.Panel.Controls.Add(Me.chkAllVehicle)
        Me.hgVehicleInfo.Panel.Controls.Add(Me.dgVehicleDetail)
        Me.hgVehicleInfo.ValuesPrimary.Heading = Global.Reports.My.Resources.BookRooms.kh_header_VehicleInfo
        Me.hgVehicleInfo.ValuesPrimary.Image = Nothing
        '
        'btnVehicleAdd
        '
        resources.ApplyResources(Me.btnVehicleAdd, "btnVehicleAdd")
        Me.btnVehicleAdd.UniqueName = "C6CDC8407A4A4DC2A085C7F0846FEC3D"
        '
        'btnVehicleEdit
        '
        resources.ApplyResources(Me.btnVehicleEdit, "btnVehicleEdit")
        Me.btnVehicleEdit.UniqueName = "B4646B7B91604E4A82C30A7FEA0D3C0F"
        '
        'btnVehicleDelete
        '
        resources.ApplyResources(Me.btnVehicleDelete, "btnVehicleDelete")
        Me.btnVehicleDelete.UniqueName = "1EBBB457433D4D1C9EBCBF98375AE6E5"
        '
        'chkAllVehicle
        '
        resources.ApplyResources(Me.chkAllVehicle, "chkAllVehicle")
        Me.chkAllVehicle.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAllVehicle.Name = "chkAllVehicle"
        '
        'dgVehicleDetail
        '
        Me.dgVehicleDetail.AllowUserToAddRows = False
        Me.dgVehicleDetail.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgVehicleDetail, "dgVehicleDetail")
        Me.dgVehicleDetail.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgVehicleDetail.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgVehicleDetail.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgVehicleDetail.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgVehicleDetail.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgVehicleDetail.HideOuterBorders = True
        Me.dgVehicleDetail.Name = "dgVehicleDetail"
        Me.dgVehicleDetail.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgVehicleDetail.StandardTab = True
        Me.dgVehicleDetail.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'hgBaby
        '
        resources.ApplyResources(Me.hgBaby, "hgBaby")
        Me.hgBaby.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgBaby.HeaderVisibleSecondary = False
        Me.hgBaby.Name = "hgBaby"
        '
        'hgBaby.Panel
        '
        Me.hgBaby.Panel.Controls.Add(Me.cboMohilName)
        Me.hgBaby.Panel.Controls.Add(Me.cboBloodGroup)
        Me.hgBaby.Panel.Controls.Add(Me.cboTypeofFeeding)
        Me.hgBaby.Panel.Controls.Add(Me.cboMBRGender)
        Me.hgBaby.Panel.Controls.Add(Me.dtpMBRDate)
        Me.hgBaby.Panel.Controls.Add(Me.cboBabyNames)
        Me.hgBaby.Panel.Controls.Add(Me.dgBaby)
        Me.hgBaby.ValuesPrimary.Heading = Global.Reports.My.Resources.BookRooms.kh_header_baby
        Me.hgBaby.ValuesPrimary.Image = Nothing
        '
        'cboMohilName
        '
        Me.cboMohilName.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnAddMohelName})
        Me.cboMohilName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMohilName.DropDownWidth = 97
        Me.cboMohilName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboMohilName, "cboMohilName")
        Me.cboMohilName.Name = "cboMohilName"
        '
        'btnAddMohelName
        '
        resources.ApplyResources(Me.btnAddMohelName, "btnAddMohelName")
        Me.btnAddMohelName.UniqueName = "57C6904637B34E8BA59D8B086A9B8E4A"
        '
        'cboBloodGroup
        '
        Me.cboBloodGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBloodGroup.DropDownWidth = 97
        Me.cboBloodGroup.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBloodGroup, "cboBloodGroup")
        Me.cboBloodGroup.Name = "cboBloodGroup"
        '
        'cboTypeofFeeding
        '
        Me.cboTypeofFeeding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTypeofFeeding.DropDownWidth = 97
        Me.cboTypeofFeeding.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboTypeofFeeding, "cboTypeofFeeding")
        Me.cboTypeofFeeding.Name = "cboTypeofFeeding"
        '
        'cboMBRGender
        '
        Me.cboMBRGender.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMBRGender.DropDownWidth = 97
        Me.cboMBRGender.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboMBRGender, "cboMBRGender")
        Me.cboMBRGender.Name = "cboMBRGender"
        '
        'dtpMBRDate
        '
        Me.dtpMBRDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpMBRDate, "dtpMBRDate")
        Me.dtpMBRDate.Name = "dtpMBRDate"
        '
        'cboBabyNames
        '
        Me.cboBabyNames.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBabyNames.DropDownWidth = 97
        Me.cboBabyNames.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBabyNames, "cboBabyNames")
        Me.cboBabyNames.Name = "cboBabyNames"
        '
        'dgBaby
        '
        Me.dgBaby.BackColorBkg = System.Drawing.Color.White
        Me.dgBaby.BorderStyle = FlexCell.BorderStyleEnum.FlexBorderNone
        Me.dgBaby.CheckedImage = CType(resources.GetObject("dgBaby.CheckedImage"), System.Drawing.Bitmap)
        Me.dgBaby.Cols = 3
        Me.dgBaby.DefaultRowHeight = CType(24, Short)
        resources.ApplyResources(Me.dgBaby, "dgBaby")
        Me.dgBaby.GridColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgBaby.Name = "dgBaby"
        Me.dgBaby.Rows = 10
        Me.dgBaby.UncheckedImage = CType(resources.GetObject("dgBaby.UncheckedImage"), System.Drawing.Bitmap)
        '
        'hgMother
        '
        resources.ApplyResources(Me.hgMother, "hgMother")
        Me.hgMother.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgMother.HeaderVisibleSecondary = False
        Me.hgMother.Name = "hgMother"
        '
        'hgMother.Panel
        '
        Me.hgMother.Panel.Controls.Add(Me.cboJewishSects)
        Me.hgMother.Panel.Controls.Add(Me.txtMBRPhoneno)
        Me.hgMother.Panel.Controls.Add(Me.cboTypeOfDelivery)
        Me.hgMother.Panel.Controls.Add(Me.dgMonther)
        Me.hgMother.ValuesPrimary.Heading = Global.Reports.My.Resources.BookRooms.kh_header_mother
        Me.hgMother.ValuesPrimary.Image = Nothing
        '
        'cboJewishSects
        '
        Me.cboJewishSects.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnAddJewishSects})
        Me.cboJewishSects.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJewishSects.DropDownWidth = 97
        Me.cboJewishSects.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboJewishSects, "cboJewishSects")
        Me.cboJewishSects.Name = "cboJewishSects"
        '
        'btnAddJewishSects
        '
        resources.ApplyResources(Me.btnAddJewishSects, "btnAddJewishSects")
        Me.btnAddJewishSects.UniqueName = "5A5DC48320DB489BA2E21E6F4A08DB22"
        '
        'txtMBRPhoneno
        '
        resources.ApplyResources(Me.txtMBRPhoneno, "txtMBRPhoneno")
        Me.txtMBRPhoneno.Name = "txtMBRPhoneno"
        '
        'cboTypeOfDelivery
        '
        Me.cboTypeOfDelivery.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTypeOfDelivery.DropDownWidth = 97
        Me.cboTypeOfDelivery.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboTypeOfDelivery, "cboTypeOfDelivery")
        Me.cboTypeOfDelivery.Name = "cboTypeOfDelivery"
        '
        'dgMonther
        '
        Me.dgMonther.BackColorBkg = System.Drawing.Color.White
        Me.dgMonther.BorderStyle = FlexCell.BorderStyleEnum.FlexBorderNone
        Me.dgMonther.CheckedImage = CType(resources.GetObject("dgMonther.CheckedImage"), System.Drawing.Bitmap)
        Me.dgMonther.Cols = 3
        Me.dgMonther.DefaultRowHeight = CType(24, Short)
        resources.ApplyResources(Me.dgMonther, "dgMonther")
        Me.dgMonther.GridColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgMonther.Name = "dgMonther"
        Me.dgMonther.Rows = 10
        Me.dgMonther.UncheckedImage = CType(resources.GetObject("dgMonther.UncheckedImage"), System.Drawing.Bitmap)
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
        Me.cmsPrint.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsFolio, Me.tsRegistrationForm, Me.ToolStripSeparator4, Me.tsAmuntPaidReport, Me.tsOtherChargesReport, Me.tsRentalChargesReport, Me.ToolStripSeparator2, Me.tsGuestInfo, Me.ToolStripSeparator5, Me.mnuMotherBabyReports})
        Me.cmsPrint.Name = "cmsPrint"
        '
        'tsFolio
        '
        Me.tsFolio.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPrintFolio, Me.tsPreviewFolio, Me.tsPreviewFolio_BusinessSource, Me.tsFolioSep1, Me.tsPreviewFolio1, Me.tsPreviewFolio2, Me.tsFolioSep2, Me.tsSendMailFolio, Me.tsSendMailFolio1, Me.tsSendMailFolio2, Me.ToolStripSeparator1, Me.mnuEmailResConfirmation, Me.mnuPreviewResConfirmation, Me.tsFolioSep3, Me.tssplitFolio})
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
        'tsPreviewFolio_BusinessSource
        '
        Me.tsPreviewFolio_BusinessSource.Name = "tsPreviewFolio_BusinessSource"
        resources.ApplyResources(Me.tsPreviewFolio_BusinessSource, "tsPreviewFolio_BusinessSource")
        '
        'tsFolioSep1
        '
        Me.tsFolioSep1.Name = "tsFolioSep1"
        resources.ApplyResources(Me.tsFolioSep1, "tsFolioSep1")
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
        'tsFolioSep2
        '
        Me.tsFolioSep2.Name = "tsFolioSep2"
        resources.ApplyResources(Me.tsFolioSep2, "tsFolioSep2")
        '
        'tsSendMailFolio
        '
        Me.tsSendMailFolio.Name = "tsSendMailFolio"
        resources.ApplyResources(Me.tsSendMailFolio, "tsSendMailFolio")
        '
        'tsSendMailFolio1
        '
        Me.tsSendMailFolio1.Name = "tsSendMailFolio1"
        resources.ApplyResources(Me.tsSendMailFolio1, "tsSendMailFolio1")
        '
        'tsSendMailFolio2
        '
        Me.tsSendMailFolio2.Name = "tsSendMailFolio2"
        resources.ApplyResources(Me.tsSendMailFolio2, "tsSendMailFolio2")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'mnuEmailResConfirmation
        '
        Me.mnuEmailResConfirmation.Name = "mnuEmailResConfirmation"
        resources.ApplyResources(Me.mnuEmailResConfirmation, "mnuEmailResConfirmation")
        '
        'mnuPreviewResConfirmation
        '
        Me.mnuPreviewResConfirmation.Name = "mnuPreviewResConfirmation"
        resources.ApplyResources(Me.mnuPreviewResConfirmation, "mnuPreviewResConfirmation")
        '
        'tsFolioSep3
        '
        Me.tsFolioSep3.Name = "tsFolioSep3"
        resources.ApplyResources(Me.tsFolioSep3, "tsFolioSep3")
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
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'mnuMotherBabyReports
        '
        Me.mnuMotherBabyReports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMBRInformation, Me.mnuMBRWristband, Me.mnuMBRPrintBabyCard, Me.mnuMBRPrintLabel})
        Me.mnuMotherBabyReports.Name = "mnuMotherBabyReports"
        resources.ApplyResources(Me.mnuMotherBabyReports, "mnuMotherBabyReports")
        '
        'mnuMBRInformation
        '
        Me.mnuMBRInformation.Name = "mnuMBRInformation"
        resources.ApplyResources(Me.mnuMBRInformation, "mnuMBRInformation")
        '
        'mnuMBRWristband
        '
        Me.mnuMBRWristband.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMBRWristbandPrint, Me.mnuMBRWristbandPreview})
        Me.mnuMBRWristband.Name = "mnuMBRWristband"
        resources.ApplyResources(Me.mnuMBRWristband, "mnuMBRWristband")
        '
        'mnuMBRWristbandPrint
        '
        Me.mnuMBRWristbandPrint.Name = "mnuMBRWristbandPrint"
        resources.ApplyResources(Me.mnuMBRWristbandPrint, "mnuMBRWristbandPrint")
        '
        'mnuMBRWristbandPreview
        '
        Me.mnuMBRWristbandPreview.Name = "mnuMBRWristbandPreview"
        resources.ApplyResources(Me.mnuMBRWristbandPreview, "mnuMBRWristbandPreview")
        '
        'mnuMBRPrintBabyCard
        '
        Me.mnuMBRPrintBabyCard.Name = "mnuMBRPrintBabyCard"
        resources.ApplyResources(Me.mnuMBRPrintBabyCard, "mnuMBRPrintBabyCard")
        '
        'mnuMBRPrintLabel
        '
        Me.mnuMBRPrintLabel.Name = "mnuMBRPrintLabel"
        resources.ApplyResources(Me.mnuMBRPrintLabel, "mnuMBRPrintLabel")
        '
        'cmsCheckOut
        '
        resources.ApplyResources(Me.cmsCheckOut, "cmsCheckOut")
        Me.cmsCheckOut.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsCheckOut, Me.tsExpressCheckOut, Me.tsOccupiedClean, Me.tsClean, Me.tsVacant, Me.tsPreviousCheckIn_Checkout})
        Me.cmsCheckOut.Name = "cmsCheckOut"
        '
        'tsCheckOut
        '
        Me.tsCheckOut.Name = "tsCheckOut"
        resources.ApplyResources(Me.tsCheckOut, "tsCheckOut")
        '
        'tsExpressCheckOut
        '
        Me.tsExpressCheckOut.Name = "tsExpressCheckOut"
        resources.ApplyResources(Me.tsExpressCheckOut, "tsExpressCheckOut")
        '
        'tsOccupiedClean
        '
        Me.tsOccupiedClean.Name = "tsOccupiedClean"
        resources.ApplyResources(Me.tsOccupiedClean, "tsOccupiedClean")
        '
        'tsClean
        '
        Me.tsClean.Name = "tsClean"
        resources.ApplyResources(Me.tsClean, "tsClean")
        '
        'tsVacant
        '
        Me.tsVacant.Name = "tsVacant"
        resources.ApplyResources(Me.tsVacant, "tsVacant")
        '
        'tsPreviousCheckIn_Checkout
        '
        Me.tsPreviousCheckIn_Checkout.Name = "tsPreviousCheckIn_Checkout"
        resources.ApplyResources(Me.tsPreviousCheckIn_Checkout, "tsPreviousCheckIn_Checkout")
        '
        'cmsCheckIn
        '
        resources.ApplyResources(Me.cmsCheckIn, "cmsCheckIn")
        Me.cmsCheckIn.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsCheckIn, Me.tsCheckInWithoutPrint, Me.tsExpressCheckIn, Me.tsComplimentaryCheckIn, Me.tsPreviousCheckIn})
        Me.cmsCheckIn.Name = "cmsCheckIn"
        '
        'tsCheckIn
        '
        Me.tsCheckIn.Name = "tsCheckIn"
        resources.ApplyResources(Me.tsCheckIn, "tsCheckIn")
        '
        'tsCheckInWithoutPrint
        '
        Me.tsCheckInWithoutPrint.Name = "tsCheckInWithoutPrint"
        resources.ApplyResources(Me.tsCheckInWithoutPrint, "tsCheckInWithoutPrint")
        '
        'tsExpressCheckIn
        '
        Me.tsExpressCheckIn.Name = "tsExpressCheckIn"
        resources.ApplyResources(Me.tsExpressCheckIn, "tsExpressCheckIn")
        '
        'tsComplimentaryCheckIn
        '
        Me.tsComplimentaryCheckIn.Name = "tsComplimentaryCheckIn"
        resources.ApplyResources(Me.tsComplimentaryCheckIn, "tsComplimentaryCheckIn")
        '
        'tsPreviousCheckIn
        '
        Me.tsPreviousCheckIn.Name = "tsPreviousCheckIn"
        resources.ApplyResources(Me.tsPreviousCheckIn, "tsPreviousCheckIn")
        '
        'cmsReservation
        '
        resources.ApplyResources(Me.cmsReservation, "cmsReservation")
        Me.cmsReservation.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsReservation, Me.tsExpressReservation, Me.tsComplimentryReservation})
        Me.cmsReservation.Name = "cmsReservation"
        '
        'tsReservation
        '
        Me.tsReservation.Name = "tsReservation"
        resources.ApplyResources(Me.tsReservation, "tsReservation")
        '
        'tsExpressReservation
        '
        Me.tsExpressReservation.Name = "tsExpressReservation"
        resources.ApplyResources(Me.tsExpressReservation, "tsExpressReservation")
        '
        'tsComplimentryReservation
        '
        Me.tsComplimentryReservation.Name = "tsComplimentryReservation"
        resources.ApplyResources(Me.tsComplimentryReservation, "tsComplimentryReservation")
        '
        'timerSwipeCard
        '
        Me.timerSwipeCard.Interval = 10
        '
        'cmsBooking
        '
        resources.ApplyResources(Me.cmsBooking, "cmsBooking")
        Me.cmsBooking.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBooking, Me.tsExpressBooking, Me.tsComplimentaryBooking})
        Me.cmsBooking.Name = "cmsBooking"
        '
        'tsBooking
        '
        Me.tsBooking.Name = "tsBooking"
        resources.ApplyResources(Me.tsBooking, "tsBooking")
        '
        'tsExpressBooking
        '
        Me.tsExpressBooking.Name = "tsExpressBooking"
        resources.ApplyResources(Me.tsExpressBooking, "tsExpressBooking")
        '
        'tsComplimentaryBooking
        '
        Me.tsComplimentaryBooking.Name = "tsComplimentaryBooking"
        resources.ApplyResources(Me.tsComplimentaryBooking, "tsComplimentaryBooking")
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
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelCustom1
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.lnklblGuestMessage)
        Me.gbButtons.Panel.Controls.Add(Me.btnChangeUnit)
        Me.gbButtons.Panel.Controls.Add(Me.btnReservation)
        Me.gbButtons.Panel.Controls.Add(Me.btnChkIn)
        Me.gbButtons.Panel.Controls.Add(Me.btnUpdate)
        Me.gbButtons.Panel.Controls.Add(Me.btnUndo)
        Me.gbButtons.Panel.Controls.Add(Me.btnPrint)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        Me.gbButtons.StateCommon.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        '
        'lnklblGuestMessage
        '
        resources.ApplyResources(Me.lnklblGuestMessage, "lnklblGuestMessage")
        Me.lnklblGuestMessage.Name = "lnklblGuestMessage"
        Me.lnklblGuestMessage.Values.Text = Global.Reports.My.Resources.BookRooms.lbl_GuestMessageText
        '
        'btnChangeUnit
        '
        Me.btnChangeUnit.ContextMenuStrip = Me.cmsChangeUnit
        resources.ApplyResources(Me.btnChangeUnit, "btnChangeUnit")
        Me.btnChangeUnit.Name = "btnChangeUnit"
        Me.btnChangeUnit.Values.Text = Global.Reports.My.Resources.BookRooms.kh_btn_changeUnit
        '
        'cmsChangeUnit
        '
        resources.ApplyResources(Me.cmsChangeUnit, "cmsChangeUnit")
        Me.cmsChangeUnit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmChangeUnit, Me.tsmChangeUnitHistory})
        Me.cmsChangeUnit.Name = "cmsChangeUnit"
        '
        'tsmChangeUnit
        '
        Me.tsmChangeUnit.Name = "tsmChangeUnit"
        resources.ApplyResources(Me.tsmChangeUnit, "tsmChangeUnit")
        '
        'tsmChangeUnitHistory
        '
        Me.tsmChangeUnitHistory.Name = "tsmChangeUnitHistory"
        resources.ApplyResources(Me.tsmChangeUnitHistory, "tsmChangeUnitHistory")
        '
        'btnReservation
        '
        Me.btnReservation.ContextMenuStrip = Me.cmsReservation
        resources.ApplyResources(Me.btnReservation, "btnReservation")
        Me.btnReservation.Name = "btnReservation"
        Me.btnReservation.Values.Text = Global.Reports.My.Resources.BookRooms.kh_btn_reservation
        '
        'btnChkIn
        '
        resources.ApplyResources(Me.btnChkIn, "btnChkIn")
        Me.btnChkIn.Name = "btnChkIn"
        Me.btnChkIn.Values.Text = Global.Reports.My.Resources.BookRooms.kh_btn_chkIn
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Values.Text = Global.Reports.My.Resources.BookRooms.kh_btn_update
        '
        'btnUndo
        '
        resources.ApplyResources(Me.btnUndo, "btnUndo")
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Values.Text = Global.Reports.My.Resources.BookRooms.kh_btn_readLock
        '
        'btnPrint
        '
        Me.btnPrint.KryptonContextMenu = Me.kcmPrint
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Values.Text = Global.Reports.My.Resources.BookRooms.kh_btn_print
        '
        'kcmPrint
        '
        Me.kcmPrint.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmItemPrint, Me.chkIssueReceipt})
        '
        'kcmItemPrint
        '
        Me.kcmItemPrint.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmItemFolio, Me.KryptonContextMenuItem2, Me.kcmItemFolioRegistration, Me.PrintSeparator, Me.kcmItemPayments, Me.kcmItemOtherCharges, Me.kcmItemRentalCharges, Me.chkIssueReceiptSeparator, Me.kcmMotherBabyReports, Me.kcmMotherBabyReportsSeparator})
        '
        'kcmItemFolio
        '
        Me.kcmItemFolio.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmHeadingFolio, Me.kcmFolio, Me.kcmHeadingFolio1, Me.kcmFolio1, Me.kcmHeadingFolio2, Me.kcmFolio2, Me.kcmHeadingFolioConfirmation, Me.kcmFolioConfirmation, Me.kcmHeadingCancellation, Me.kcmFolioCancellation, Me.kcmSeparatorFolio_1, Me.kcmItemFolioOthers})
        resources.ApplyResources(Me.kcmItemFolio, "kcmItemFolio")
        '
        'kcmHeadingFolio
        '
        resources.ApplyResources(Me.kcmHeadingFolio, "kcmHeadingFolio")
        '
        'kcmFolio
        '
        Me.kcmFolio.ImageIndexEnd = 2
        Me.kcmFolio.ImageIndexStart = 0
        Me.kcmFolio.ImageList = Me.imgFolio
        Me.kcmFolio.LineItems = 3
        '
        'imgFolio
        '
        Me.imgFolio.ImageStream = CType(resources.GetObject("imgFolio.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgFolio.TransparentColor = System.Drawing.Color.Transparent
        Me.imgFolio.Images.SetKeyName(0, "microsoft-office-word.ico")
        Me.imgFolio.Images.SetKeyName(1, "pdf_icon.ico")
        Me.imgFolio.Images.SetKeyName(2, "news-paper.ico")
        '
        'kcmHeadingFolio1
        '
        resources.ApplyResources(Me.kcmHeadingFolio1, "kcmHeadingFolio1")
        '
        'kcmFolio1
        '
        Me.kcmFolio1.ImageIndexEnd = 2
        Me.kcmFolio1.ImageIndexStart = 0
        Me.kcmFolio1.ImageList = Me.imgFolio
        Me.kcmFolio1.LineItems = 3
        '
        'kcmHeadingFolio2
        '
        resources.ApplyResources(Me.kcmHeadingFolio2, "kcmHeadingFolio2")
        '
        'kcmFolio2
        '
        Me.kcmFolio2.ImageIndexEnd = 2
        Me.kcmFolio2.ImageIndexStart = 0
        Me.kcmFolio2.ImageList = Me.imgFolio
        Me.kcmFolio2.LineItems = 3
        '
        'kcmHeadingFolioConfirmation
        '
        resources.ApplyResources(Me.kcmHeadingFolioConfirmation, "kcmHeadingFolioConfirmation")
        '
        'kcmFolioConfirmation
        '
        Me.kcmFolioConfirmation.ImageIndexEnd = 2
        Me.kcmFolioConfirmation.ImageIndexStart = 1
        Me.kcmFolioConfirmation.ImageList = Me.imgFolio
        Me.kcmFolioConfirmation.LineItems = 3
        '
        'kcmHeadingCancellation
        '
        resources.ApplyResources(Me.kcmHeadingCancellation, "kcmHeadingCancellation")
        '
        'kcmFolioCancellation
        '
        Me.kcmFolioCancellation.ImageIndexEnd = 2
        Me.kcmFolioCancellation.ImageIndexStart = 0
        Me.kcmFolioCancellation.ImageList = Me.imgFolio
        Me.kcmFolioCancellation.LineItems = 3
        Me.kcmFolioCancellation.Tag = ""
        '
        'kcmItemFolioOthers
        '
        Me.kcmItemFolioOthers.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmSplitFolio})
        '
        'kcmSplitFolio
        '
        resources.ApplyResources(Me.kcmSplitFolio, "kcmSplitFolio")
        '
        'KryptonContextMenuItem2
        '
        Me.KryptonContextMenuItem2.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmBusinessSourceFolioHeading, Me.kcmBusinessSourceFolio, Me.kcmBusinessSourceFolio1Heading, Me.kcmBusinessSourceFolio1, Me.kcmBusinessSourceFolio2Heading, Me.kcmBusinessSourceFolio2})
        Me.KryptonContextMenuItem2.Tag = "btnPrintBusinessSource"
        resources.ApplyResources(Me.KryptonContextMenuItem2, "KryptonContextMenuItem2")
        '
        'kcmBusinessSourceFolioHeading
        '
        resources.ApplyResources(Me.kcmBusinessSourceFolioHeading, "kcmBusinessSourceFolioHeading")
        Me.kcmBusinessSourceFolioHeading.Tag = ""
        '
        'kcmBusinessSourceFolio
        '
        Me.kcmBusinessSourceFolio.ImageIndexEnd = 2
        Me.kcmBusinessSourceFolio.ImageIndexStart = 0
        Me.kcmBusinessSourceFolio.ImageList = Me.imgFolio
        Me.kcmBusinessSourceFolio.LineItems = 3
        Me.kcmBusinessSourceFolio.Tag = "btnPrintBusinessSource"
        '
        'kcmBusinessSourceFolio1Heading
        '
        resources.ApplyResources(Me.kcmBusinessSourceFolio1Heading, "kcmBusinessSourceFolio1Heading")
        Me.kcmBusinessSourceFolio1Heading.Tag = ""
        '
        'kcmBusinessSourceFolio1
        '
        Me.kcmBusinessSourceFolio1.ImageIndexEnd = 2
        Me.kcmBusinessSourceFolio1.ImageIndexStart = 0
        Me.kcmBusinessSourceFolio1.ImageList = Me.imgFolio
        Me.kcmBusinessSourceFolio1.LineItems = 3
        Me.kcmBusinessSourceFolio1.Tag = "btnPrintBusinessSource"
        '
        'kcmBusinessSourceFolio2Heading
        '
        resources.ApplyResources(Me.kcmBusinessSourceFolio2Heading, "kcmBusinessSourceFolio2Heading")
        Me.kcmBusinessSourceFolio2Heading.Tag = ""
        '
        'kcmBusinessSourceFolio2
        '
        Me.kcmBusinessSourceFolio2.ImageIndexEnd = 2
        Me.kcmBusinessSourceFolio2.ImageIndexStart = 0
        Me.kcmBusinessSourceFolio2.ImageList = Me.imgFolio
        Me.kcmBusinessSourceFolio2.LineItems = 3
        Me.kcmBusinessSourceFolio2.Tag = "btnPrintBusinessSource"
        '
        'kcmItemFolioRegistration
        '
        Me.kcmItemFolioRegistration.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmHeadingFolioRegistration, Me.kcmFolioRegistration})
        resources.ApplyResources(Me.kcmItemFolioRegistration, "kcmItemFolioRegistration")
        '
        'kcmHeadingFolioRegistration
        '
        resources.ApplyResources(Me.kcmHeadingFolioRegistration, "kcmHeadingFolioRegistration")
        '
        'kcmFolioRegistration
        '
        Me.kcmFolioRegistration.ImageIndexEnd = 1
        Me.kcmFolioRegistration.ImageIndexStart = 0
        Me.kcmFolioRegistration.ImageList = Me.imgFolio
        Me.kcmFolioRegistration.LineItems = 3
        '
        'kcmItemPayments
        '
        Me.kcmItemPayments.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmHeadingPayments, Me.kcmPayments, Me.kcmSeparatorPayments_1, Me.kcmItemPaymentsOthers})
        resources.ApplyResources(Me.kcmItemPayments, "kcmItemPayments")
        '
        'kcmHeadingPayments
        '
        resources.ApplyResources(Me.kcmHeadingPayments, "kcmHeadingPayments")
        '
        'kcmPayments
        '
        Me.kcmPayments.ImageIndexEnd = 1
        Me.kcmPayments.ImageIndexStart = 0
        Me.kcmPayments.ImageList = Me.imgFolio
        Me.kcmPayments.LineItems = 3
        '
        'kcmSeparatorPayments_1
        '
        Me.kcmSeparatorPayments_1.Visible = False
        '
        'kcmItemPaymentsOthers
        '
        Me.kcmItemPaymentsOthers.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmPaymentReceipt})
        Me.kcmItemPaymentsOthers.Visible = False
        '
        'kcmPaymentReceipt
        '
        resources.ApplyResources(Me.kcmPaymentReceipt, "kcmPaymentReceipt")
        Me.kcmPaymentReceipt.Visible = False
        '
        'kcmItemOtherCharges
        '
        Me.kcmItemOtherCharges.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmHeadingOtherCharges, Me.kcmOtherCharges})
        resources.ApplyResources(Me.kcmItemOtherCharges, "kcmItemOtherCharges")
        '
        'kcmHeadingOtherCharges
        '
        resources.ApplyResources(Me.kcmHeadingOtherCharges, "kcmHeadingOtherCharges")
        '
        'kcmOtherCharges
        '
        Me.kcmOtherCharges.ImageIndexEnd = 1
        Me.kcmOtherCharges.ImageIndexStart = 0
        Me.kcmOtherCharges.ImageList = Me.imgFolio
        Me.kcmOtherCharges.LineItems = 3
        '
        'kcmItemRentalCharges
        '
        Me.kcmItemRentalCharges.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmHeadingRentalCharges, Me.kcmRentalCharges})
        resources.ApplyResources(Me.kcmItemRentalCharges, "kcmItemRentalCharges")
        '
        'kcmHeadingRentalCharges
        '
        resources.ApplyResources(Me.kcmHeadingRentalCharges, "kcmHeadingRentalCharges")
        '
        'kcmRentalCharges
        '
        Me.kcmRentalCharges.ImageIndexEnd = 1
        Me.kcmRentalCharges.ImageIndexStart = 0
        Me.kcmRentalCharges.ImageList = Me.imgFolio
        Me.kcmRentalCharges.LineItems = 3
        '
        'kcmMotherBabyReports
        '
        Me.kcmMotherBabyReports.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmHeadingMBRWristband, Me.kcmMBRWristband, Me.kcmSeparatorMBR_1, Me.kcmItemsMBROthers})
        resources.ApplyResources(Me.kcmMotherBabyReports, "kcmMotherBabyReports")
        '
        'kcmHeadingMBRWristband
        '
        resources.ApplyResources(Me.kcmHeadingMBRWristband, "kcmHeadingMBRWristband")
        '
        'kcmMBRWristband
        '
        Me.kcmMBRWristband.ImageIndexEnd = 1
        Me.kcmMBRWristband.ImageIndexStart = 0
        Me.kcmMBRWristband.ImageList = Me.imgFolio
        Me.kcmMBRWristband.LineItems = 3
        '
        'kcmItemsMBROthers
        '
        Me.kcmItemsMBROthers.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.kcmMBRInformation, Me.kcmMBRBabyCard, Me.kcmMBRPrintLabel})
        '
        'kcmMBRInformation
        '
        resources.ApplyResources(Me.kcmMBRInformation, "kcmMBRInformation")
        '
        'kcmMBRBabyCard
        '
        resources.ApplyResources(Me.kcmMBRBabyCard, "kcmMBRBabyCard")
        '
        'kcmMBRPrintLabel
        '
        resources.ApplyResources(Me.kcmMBRPrintLabel, "kcmMBRPrintLabel")
        '
        'chkIssueReceipt
        '
        resources.ApplyResources(Me.chkIssueReceipt, "chkIssueReceipt")
        Me.chkIssueReceipt.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = Global.Reports.My.Resources.BookRooms.kh_btn_close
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
        Me.lblFolioNumber.Values.Text = Global.Reports.My.Resources.BookRooms.kh_lbl_folioNumber
        '
        'txtPINnumberUsed
        '
        Me.txtPINnumberUsed.AlwaysActive = False
        Me.txtPINnumberUsed.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPINnumberUsed, "txtPINnumberUsed")
        Me.txtPINnumberUsed.Name = "txtPINnumberUsed"
        '
        'lblPINNumberUsed
        '
        resources.ApplyResources(Me.lblPINNumberUsed, "lblPINNumberUsed")
        Me.lblPINNumberUsed.Name = "lblPINNumberUsed"
        Me.lblPINNumberUsed.Values.Text = "​"
        '
        'tbGuestInfo
        '
        Me.tbGuestInfo.AllowTabFocus = False
        Me.tbGuestInfo.Bar.ItemMinimumSize = New System.Drawing.Size(120, 22)
        Me.tbGuestInfo.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.StandardProfile
        Me.tbGuestInfo.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tbGuestInfo.Button.CloseButtonShortcut = CType(resources.GetObject("tbGuestInfo.Button.CloseButtonShortcut"), System.Windows.Forms.Keys)
        Me.tbGuestInfo.Button.ContextButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tbGuestInfo.Button.ContextButtonShortcut = CType(resources.GetObject("tbGuestInfo.Button.ContextButtonShortcut"), System.Windows.Forms.Keys)
        resources.ApplyResources(Me.tbGuestInfo, "tbGuestInfo")
        Me.tbGuestInfo.Name = "tbGuestInfo"
        Me.tbGuestInfo.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.KryptonPage1, Me.KryptonPage2, Me.KryptonPage3})
        Me.tbGuestInfo.SelectedIndex = 0
        Me.tbGuestInfo.StateCommon.Panel.Color1 = System.Drawing.Color.White
        Me.tbGuestInfo.StateCommon.Tab.Content.ShortText.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'KryptonPage1
        '
        Me.KryptonPage1.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage1.Controls.Add(Me.hgUnitPlanInfo)
        Me.KryptonPage1.Controls.Add(Me.tbRemark)
        Me.KryptonPage1.Controls.Add(Me.hgStayInfo)
        Me.KryptonPage1.Controls.Add(Me.hgGuestInfo)
        Me.KryptonPage1.Flags = 65534
        Me.KryptonPage1.LastVisibleSet = True
        Me.KryptonPage1.MinimumSize = New System.Drawing.Size(50, 50)
        Me.KryptonPage1.Name = "KryptonPage1"
        resources.ApplyResources(Me.KryptonPage1, "KryptonPage1")
        Me.KryptonPage1.StateSelected.Tab.Content.ShortText.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonPage1.UniqueName = "e04e8e6b5b2a45e295a0f09dd977a147"
        '
        'KryptonPage2
        '
        Me.KryptonPage2.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage2.Controls.Add(Me.pnlMiscRight)
        Me.KryptonPage2.Controls.Add(Me.pnlMiscellaneousLeft)
        Me.KryptonPage2.Flags = 65534
        Me.KryptonPage2.LastVisibleSet = True
        Me.KryptonPage2.MinimumSize = New System.Drawing.Size(50, 50)
        Me.KryptonPage2.Name = "KryptonPage2"
        resources.ApplyResources(Me.KryptonPage2, "KryptonPage2")
        Me.KryptonPage2.UniqueName = "cb6bc0be75d84323a6b88cdcfebdea43"
        '
        'KryptonPage3
        '
        Me.KryptonPage3.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage3.Controls.Add(Me.hgBaby)
        Me.KryptonPage3.Controls.Add(Me.hgMother)
        Me.KryptonPage3.Flags = 65534
        Me.KryptonPage3.LastVisibleSet = True
        Me.KryptonPage3.MinimumSize = New System.Drawing.Size(50, 50)
        Me.KryptonPage3.Name = "KryptonPage3"
        resources.ApplyResources(Me.KryptonPage3, "KryptonPage3")
        Me.KryptonPage3.UniqueName = "9f9cff2fb9d6424aa6c1940e5629eaef"
        '
        'lblFranchiesFolinNo
        '
        resources.ApplyResources(Me.lblFranchiesFolinNo, "lblFranchiesFolinNo")
        Me.lblFranchiesFolinNo.Name = "lblFranchiesFolinNo"
        Me.lblFranchiesFolinNo.Values.Text = Global.Reports.My.Resources.BookRooms.lblFranchiesFolinNumber
        '
        'txtFranchiesFolioNo
        '
        Me.txtFranchiesFolioNo.AlwaysActive = False
        Me.txtFranchiesFolioNo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFranchiesFolioNo, "txtFranchiesFolioNo")
        Me.txtFranchiesFolioNo.Name = "txtFranchiesFolioNo"
        '
        'KryptonContextMenuHeading1
        '
        resources.ApplyResources(Me.KryptonContextMenuHeading1, "KryptonContextMenuHeading1")
        '
        'KryptonContextMenuHeading2
        '
        resources.ApplyResources(Me.KryptonContextMenuHeading2, "KryptonContextMenuHeading2")
        '
        'KryptonContextMenuHeading3
        '
        resources.ApplyResources(Me.KryptonContextMenuHeading3, "KryptonContextMenuHeading3")
        '
        'KryptonContextMenuHeading8
        '
        resources.ApplyResources(Me.KryptonContextMenuHeading8, "KryptonContextMenuHeading8")
        '
        'KryptonContextMenuHeading12
        '
        resources.ApplyResources(Me.KryptonContextMenuHeading12, "KryptonContextMenuHeading12")
        '
        'KryptonContextMenuItems20
        '
        resources.ApplyResources(Me.KryptonContextMenuItems20, "KryptonContextMenuItems20")
        '
        'KryptonContextMenuHeading14
        '
        resources.ApplyResources(Me.KryptonContextMenuHeading14, "KryptonContextMenuHeading14")
        '
        'KryptonContextMenuHeading18
        '
        resources.ApplyResources(Me.KryptonContextMenuHeading18, "KryptonContextMenuHeading18")
        '
        'lnkFranchiseFolioNo
        '
        resources.ApplyResources(Me.lnkFranchiseFolioNo, "lnkFranchiseFolioNo")
        Me.lnkFranchiseFolioNo.Name = "lnkFranchiseFolioNo"
        Me.lnkFranchiseFolioNo.Values.Text = Global.Reports.My.Resources.BookRooms.kh_btn_Basic_franchiseFolioNo
        '
        'KryptonContextMenuItem1
        '
        Me.KryptonContextMenuItem1.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuHeading4, Me.KryptonContextMenuImageSelect3, Me.KryptonContextMenuHeading5, Me.KryptonContextMenuImageSelect4, Me.KryptonContextMenuHeading6, Me.KryptonContextMenuImageSelect5})
        resources.ApplyResources(Me.KryptonContextMenuItem1, "KryptonContextMenuItem1")
        '
        'KryptonContextMenuHeading4
        '
        resources.ApplyResources(Me.KryptonContextMenuHeading4, "KryptonContextMenuHeading4")
        '
        'KryptonContextMenuImageSelect3
        '
        Me.KryptonContextMenuImageSelect3.ImageIndexEnd = 2
        Me.KryptonContextMenuImageSelect3.ImageIndexStart = 0
        Me.KryptonContextMenuImageSelect3.ImageList = Me.imgFolio
        Me.KryptonContextMenuImageSelect3.LineItems = 3
        '
        'KryptonContextMenuHeading5
        '
        resources.ApplyResources(Me.KryptonContextMenuHeading5, "KryptonContextMenuHeading5")
        '
        'KryptonContextMenuImageSelect4
        '
        Me.KryptonContextMenuImageSelect4.ImageIndexEnd = 2
        Me.KryptonContextMenuImageSelect4.ImageIndexStart = 0
        Me.KryptonContextMenuImageSelect4.ImageList = Me.imgFolio
        Me.KryptonContextMenuImageSelect4.LineItems = 3
        '
        'KryptonContextMenuHeading6
        '
        resources.ApplyResources(Me.KryptonContextMenuHeading6, "KryptonContextMenuHeading6")
        '
        'KryptonContextMenuImageSelect5
        '
        Me.KryptonContextMenuImageSelect5.ImageIndexEnd = 2
        Me.KryptonContextMenuImageSelect5.ImageIndexStart = 0
        Me.KryptonContextMenuImageSelect5.ImageList = Me.imgFolio
        Me.KryptonContextMenuImageSelect5.LineItems = 3
        '
        'KryptonContextMenuHeading7
        '
        resources.ApplyResources(Me.KryptonContextMenuHeading7, "KryptonContextMenuHeading7")
        AllowButtonSpecToolTips = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.txtFranchiesFolioNo)
        Me.Controls.Add(Me.lnkFranchiseFolioNo)
        Me.Controls.Add(Me.lblFranchiesFolinNo)
        Me.Controls.Add(Me.txtFolioNumber)
        Me.Controls.Add(Me.txtPINnumberUsed)
        Me.Controls.Add(Me.lblPINNumberUsed)
        Me.Controls.Add(Me.lblFolioNumber)
        Me.Controls.Add(Me.tbGuestInfo)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BookRooms"
        Me.ShowInTaskbar = False
        CType(Me.tbRemark, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbRemark.ResumeLayout(False)
        CType(Me.tbpGuest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpGuest.ResumeLayout(False)
        Me.tbpGuest.PerformLayout()
        CType(Me.tbpInHouse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpInHouse.ResumeLayout(False)
        Me.tbpInHouse.PerformLayout()
        CType(Me.tbpCheckIn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpCheckIn.ResumeLayout(False)
        Me.tbpCheckIn.PerformLayout()
        CType(Me.tbpCheckOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpCheckOut.ResumeLayout(False)
        Me.tbpCheckOut.PerformLayout()
        CType(Me.tbpPayment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpPayment.ResumeLayout(False)
        Me.tbpPayment.PerformLayout()
        CType(Me.tbpSpecialRequest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpSpecialRequest.ResumeLayout(False)
        Me.tbpSpecialRequest.PerformLayout()
        CType(Me.hgUnitPlanInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitPlanInfo.Panel.ResumeLayout(False)
        Me.hgUnitPlanInfo.Panel.PerformLayout()
        CType(Me.hgUnitPlanInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnitPlanInfo.ResumeLayout(False)
        CType(Me.cboPlanType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboMicroUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboConfirm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).EndInit()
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
        CType(Me.cboPrimary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbGuestPicture.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGuestPicture.Panel.ResumeLayout(False)
        CType(Me.gbGuestPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGuestPicture.ResumeLayout(False)
        CType(Me.picGuestPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBusinessSourceCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgDocumentInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDocumentInfo.Panel.ResumeLayout(False)
        CType(Me.hgDocumentInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDocumentInfo.ResumeLayout(False)
        CType(Me.dgDocumentType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsPhoneNo.ResumeLayout(False)
        Me.cmsEmail.ResumeLayout(False)
        Me.cmsAddress.ResumeLayout(False)
        CType(Me.pnlMiscRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMiscRight.ResumeLayout(False)
        CType(Me.hgSharedGuests.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSharedGuests.Panel.ResumeLayout(False)
        CType(Me.hgSharedGuests, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSharedGuests.ResumeLayout(False)
        CType(Me.dgShared, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgStayHistory.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgStayHistory.Panel.ResumeLayout(False)
        CType(Me.hgStayHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgStayHistory.ResumeLayout(False)
        CType(Me.dgGuestHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlMiscellaneousLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMiscellaneousLeft.ResumeLayout(False)
        CType(Me.hgNewsPaper.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgNewsPaper.Panel.ResumeLayout(False)
        CType(Me.hgNewsPaper, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgNewsPaper.ResumeLayout(False)
        CType(Me.dgNewsPaper, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgTurnDown.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgTurnDown.Panel.ResumeLayout(False)
        Me.hgTurnDown.Panel.PerformLayout()
        CType(Me.hgTurnDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgTurnDown.ResumeLayout(False)
        CType(Me.DnrHeaderGroup.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DnrHeaderGroup.Panel.ResumeLayout(False)
        CType(Me.DnrHeaderGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DnrHeaderGroup.ResumeLayout(False)
        CType(Me.DnrGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.hgVehicleInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgVehicleInfo.Panel.ResumeLayout(False)
        CType(Me.hgVehicleInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgVehicleInfo.ResumeLayout(False)
        CType(Me.dgVehicleDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgBaby.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBaby.Panel.ResumeLayout(False)
        CType(Me.hgBaby, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBaby.ResumeLayout(False)
        CType(Me.cboMohilName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBloodGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTypeofFeeding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboMBRGender, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBabyNames, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgMother.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMother.Panel.ResumeLayout(False)
        Me.hgMother.Panel.PerformLayout()
        CType(Me.hgMother, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMother.ResumeLayout(False)
        CType(Me.cboJewishSects, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTypeOfDelivery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsPrint.ResumeLayout(False)
        Me.cmsCheckOut.ResumeLayout(False)
        Me.cmsCheckIn.ResumeLayout(False)
        Me.cmsReservation.ResumeLayout(False)
        Me.cmsBooking.ResumeLayout(False)
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        Me.cmsChangeUnit.ResumeLayout(False)
        CType(Me.tbGuestInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbGuestInfo.ResumeLayout(False)
        CType(Me.KryptonPage1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPage1.ResumeLayout(False)
        CType(Me.KryptonPage2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPage2.ResumeLayout(False)
        CType(Me.KryptonPage3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPage3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
