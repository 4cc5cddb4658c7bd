Partial Class SettingsForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SettingsForm))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.hgPrintCheckInOption = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.hgCheckIn_MailAt = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboFolio_MailCheckOut = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.chkbtnEmailCheckOut = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.lblCCFolio = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtCheckInCCTo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboFolio_MailCheckIn = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.chkbtnMailCheckIn = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.hgCheckIn_PrintAt = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.chkbtnCheckIn_RegForm = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.nduCheckOutFolio_Copies = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
        Me.lblFolioCopiesAtCheckOut = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.nduCheckInFolio_Copies = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
        Me.lblFolioCopiesAtCheckIn = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboFolio_CheckOut = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.chkbtnCheckOut = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.cboFolio_CheckIn = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.chkbtnCheckIn = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.hgPrintReservationOption = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.hgCancelRes_MailAt = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtResCancelCCTo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblCCReservationCancellation = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.chkCancelResLetter = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.hgReservation_MailAt = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtResCCTo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.CreditCardLabel = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.chkOnlineReservation = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkConfirmation = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.cboFolio_ReservationMailAdd = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.chkbtnReservationMailAdd = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.hgReservation_PrintAt = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.nduReservation = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
        Me.lblCopies_Reservation = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboFolio_ReservationAdd = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.chkbtnReservationAdd = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.gbPortSetting = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboStopBits = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboParity = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboDataBits = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboBitsPerSec = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblStopBits = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblParity = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDataBits = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblBitsPerSec = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.optHIDBased = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.optUSBBased = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.optKeyboardBased = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.optScanShell900 = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.optSerialBased = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.gbDelayTime = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.updCaptureDelayTime = New System.Windows.Forms.NumericUpDown
        Me.lblSecond = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblStrCaptureDelayTime3 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lnkCleanScanner = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.lnkCleanScannerTray = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.lnkCalibrateScanner = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.txtCardScannerImageFolder = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnBrowse_CardScannerImageFolder = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.lblImageFolder = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboScanner = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblScanner = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtSignImagePath = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnSignImagePathBrowse = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.lblImageFolder_Signature = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboSignPad = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblPadType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtServerName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblServerName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtCCTransactionPath = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnCCTranPathBrowse = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.lblCCTransactionPath = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtVideoPath = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnVideoPathBrowse = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.lblVideoPath = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.KryptonCheckButton3 = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.KryptonCheckButton4 = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.hgUserSetting = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.chkShowWeekendRateColor = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkELTETIX = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkRefreshAllUnit = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.hgTheme = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnELTETIXDefaultTheme = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.cboPalette = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.hgChangePassword = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnChangePassword = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.txtVerifyPassword = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtNewPassword = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtCurrentPassword = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblNewPsw = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblOldPsw = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblVerifyPsw = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hgScreenSaver = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnPreview = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.chkScreenSaverOn = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.nduMintutes = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
        Me.lblMinutes = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.tabSetting = New ComponentFactory.Krypton.Navigator.KryptonNavigator
        Me.tbpGeneralSetting = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.hgGeneralSetting = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.tabGeneralSetting = New ComponentFactory.Krypton.Navigator.KryptonNavigator
        Me.tbpReader = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.tbpScanner = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.nduCloudScanIntervalTime = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
        Me.lblCloudMinutes = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCloudScanIntervalTime = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtCardScanerDocImageFolderPath = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnBrowse_CardScannerDocImageFolder = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.lblDocumentImageFolderPath = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtCardScanerGuestImageFolderPath = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnBrowse_CardScannerGuestImageFolder = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.lblGuestFolder = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.tbpSignPad = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.tbpOther = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.tbpUserSetting = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.tbpPrintEMailBooking = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.hgCancelBooking_MailAt = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtBookingCancelCCTo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.KryptonLabel5 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.chkCancelBookingLetter = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.hgBooking_MailAt = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtBookingCCTo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblCCBookingFolio = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.chkConfirmationBookingLetter = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.cboFolio_BookingMailAdd = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.chkbtnBookingMailAdd = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.hgBooking_PtintAt = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.nudBooking = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
        Me.lblCopies_Booking = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboFolio_BookingPrintAdd = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.chkbtnBookingPrintAdd = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.tbpPrintEMailReservation = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.tbpPrintEmailCheckIn = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.tbpFolioDisplayOptions = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.nduCopies = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
        Me.lblCopies_CheckIn = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboDefaultFolio = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblDefault = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hgFolioOptions = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.chkDisplayDeletedCardPayment = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkShowChkOutTime = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkShowPlanType = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkShowBusinessSource = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkShowGuestSignature = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkShowDeskClerk = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkShowFolioNo = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.KryptonComboBox4 = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.KryptonComboBox3 = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.chkSignPadBalance = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.hgPrintCheckInOption, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgPrintCheckInOption.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgPrintCheckInOption.Panel.SuspendLayout()
        Me.hgPrintCheckInOption.SuspendLayout()
        CType(Me.hgCheckIn_MailAt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCheckIn_MailAt.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgCheckIn_MailAt.Panel.SuspendLayout()
        Me.hgCheckIn_MailAt.SuspendLayout()
        CType(Me.cboFolio_MailCheckOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFolio_MailCheckIn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCheckIn_PrintAt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCheckIn_PrintAt.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgCheckIn_PrintAt.Panel.SuspendLayout()
        Me.hgCheckIn_PrintAt.SuspendLayout()
        CType(Me.cboFolio_CheckOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFolio_CheckIn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgPrintReservationOption, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgPrintReservationOption.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgPrintReservationOption.Panel.SuspendLayout()
        Me.hgPrintReservationOption.SuspendLayout()
        CType(Me.hgCancelRes_MailAt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCancelRes_MailAt.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgCancelRes_MailAt.Panel.SuspendLayout()
        Me.hgCancelRes_MailAt.SuspendLayout()
        CType(Me.hgReservation_MailAt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgReservation_MailAt.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgReservation_MailAt.Panel.SuspendLayout()
        Me.hgReservation_MailAt.SuspendLayout()
        CType(Me.cboFolio_ReservationMailAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgReservation_PrintAt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgReservation_PrintAt.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgReservation_PrintAt.Panel.SuspendLayout()
        Me.hgReservation_PrintAt.SuspendLayout()
        CType(Me.cboFolio_ReservationAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbPortSetting, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbPortSetting.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPortSetting.Panel.SuspendLayout()
        Me.gbPortSetting.SuspendLayout()
        CType(Me.cboStopBits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboParity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDataBits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBitsPerSec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbDelayTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbDelayTime.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDelayTime.Panel.SuspendLayout()
        Me.gbDelayTime.SuspendLayout()
        CType(Me.updCaptureDelayTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboScanner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSignPad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgUserSetting, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgUserSetting.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgUserSetting.Panel.SuspendLayout()
        Me.hgUserSetting.SuspendLayout()
        CType(Me.hgTheme, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgTheme.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgTheme.Panel.SuspendLayout()
        Me.hgTheme.SuspendLayout()
        CType(Me.cboPalette, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgChangePassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgChangePassword.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgChangePassword.Panel.SuspendLayout()
        Me.hgChangePassword.SuspendLayout()
        CType(Me.hgScreenSaver, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgScreenSaver.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgScreenSaver.Panel.SuspendLayout()
        Me.hgScreenSaver.SuspendLayout()
        CType(Me.tabSetting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSetting.SuspendLayout()
        CType(Me.tbpGeneralSetting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpGeneralSetting.SuspendLayout()
        CType(Me.hgGeneralSetting, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGeneralSetting.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGeneralSetting.Panel.SuspendLayout()
        Me.hgGeneralSetting.SuspendLayout()
        CType(Me.tabGeneralSetting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabGeneralSetting.SuspendLayout()
        CType(Me.tbpReader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpReader.SuspendLayout()
        CType(Me.tbpScanner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpScanner.SuspendLayout()
        CType(Me.tbpSignPad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpSignPad.SuspendLayout()
        CType(Me.tbpOther, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpOther.SuspendLayout()
        CType(Me.tbpUserSetting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpUserSetting.SuspendLayout()
        CType(Me.tbpPrintEMailBooking, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpPrintEMailBooking.SuspendLayout()
        CType(Me.hgCancelBooking_MailAt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCancelBooking_MailAt.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgCancelBooking_MailAt.Panel.SuspendLayout()
        Me.hgCancelBooking_MailAt.SuspendLayout()
        CType(Me.hgBooking_MailAt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgBooking_MailAt.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgBooking_MailAt.Panel.SuspendLayout()
        Me.hgBooking_MailAt.SuspendLayout()
        CType(Me.cboFolio_BookingMailAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgBooking_PtintAt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgBooking_PtintAt.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgBooking_PtintAt.Panel.SuspendLayout()
        Me.hgBooking_PtintAt.SuspendLayout()
        CType(Me.cboFolio_BookingPrintAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbpPrintEMailReservation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpPrintEMailReservation.SuspendLayout()
        CType(Me.tbpPrintEmailCheckIn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpPrintEmailCheckIn.SuspendLayout()
        CType(Me.tbpFolioDisplayOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpFolioDisplayOptions.SuspendLayout()
        CType(Me.cboDefaultFolio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgFolioOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgFolioOptions.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgFolioOptions.Panel.SuspendLayout()
        Me.hgFolioOptions.SuspendLayout()
        CType(Me.KryptonComboBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonComboBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'gbButtons
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.FormMain
        Me.gbButtons.Name = "gbButtons"
        'gbButtons.Panel
        Me.gbButtons.Panel.Controls.Add(Me.btnOK)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        'btnOK
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Values.Text = resources.GetString("btnOK.Values.Text")
        'btnCancel
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        'hgPrintCheckInOption
        resources.ApplyResources(Me.hgPrintCheckInOption, "hgPrintCheckInOption")
        Me.hgPrintCheckInOption.HeaderVisiblePrimary = False
        Me.hgPrintCheckInOption.HeaderVisibleSecondary = False
        Me.hgPrintCheckInOption.Name = "hgPrintCheckInOption"
        'hgPrintCheckInOption.Panel
        Me.hgPrintCheckInOption.Panel.Controls.Add(Me.hgCheckIn_MailAt)
        Me.hgPrintCheckInOption.Panel.Controls.Add(Me.hgCheckIn_PrintAt)
        Me.hgPrintCheckInOption.StateCommon.Border.Color1 = System.Drawing.Color.White
        Me.hgPrintCheckInOption.StateCommon.Border.DrawBorders = CType((((((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.TopLeft) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.TopRight), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgPrintCheckInOption.ValuesPrimary.Heading = resources.GetString("hgPrintCheckInOption.ValuesPrimary.Heading")
        Me.hgPrintCheckInOption.ValuesPrimary.Image = CType(resources.GetObject("hgPrintCheckInOption.ValuesPrimary.Image"), System.Drawing.Image)
        'hgCheckIn_MailAt
        Me.hgCheckIn_MailAt.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgCheckIn_MailAt.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgCheckIn_MailAt, "hgCheckIn_MailAt")
        Me.hgCheckIn_MailAt.Name = "hgCheckIn_MailAt"
        'hgCheckIn_MailAt.Panel
        Me.hgCheckIn_MailAt.Panel.Controls.Add(Me.cboFolio_MailCheckOut)
        Me.hgCheckIn_MailAt.Panel.Controls.Add(Me.chkbtnEmailCheckOut)
        Me.hgCheckIn_MailAt.Panel.Controls.Add(Me.lblCCFolio)
        Me.hgCheckIn_MailAt.Panel.Controls.Add(Me.txtCheckInCCTo)
        Me.hgCheckIn_MailAt.Panel.Controls.Add(Me.cboFolio_MailCheckIn)
        Me.hgCheckIn_MailAt.Panel.Controls.Add(Me.chkbtnMailCheckIn)
        Me.hgCheckIn_MailAt.ValuesPrimary.Heading = resources.GetString("hgCheckIn_MailAt.ValuesPrimary.Heading")
        Me.hgCheckIn_MailAt.ValuesPrimary.Image = Nothing
        'cboFolio_MailCheckOut
        Me.cboFolio_MailCheckOut.AlwaysActive = False
        Me.cboFolio_MailCheckOut.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFolio_MailCheckOut.DropDownWidth = 127
        Me.cboFolio_MailCheckOut.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFolio_MailCheckOut, "cboFolio_MailCheckOut")
        Me.cboFolio_MailCheckOut.Name = "cboFolio_MailCheckOut"
        'chkbtnEmailCheckOut
        resources.ApplyResources(Me.chkbtnEmailCheckOut, "chkbtnEmailCheckOut")
        Me.chkbtnEmailCheckOut.Name = "chkbtnEmailCheckOut"
        Me.chkbtnEmailCheckOut.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.chkbtnEmailCheckOut.Values.Text = resources.GetString("chkbtnEmailCheckOut.Values.Text")
        'lblCCFolio
        resources.ApplyResources(Me.lblCCFolio, "lblCCFolio")
        Me.lblCCFolio.Name = "lblCCFolio"
        Me.lblCCFolio.Values.Text = resources.GetString("lblCCFolio.Values.Text")
        'txtCheckInCCTo
        resources.ApplyResources(Me.txtCheckInCCTo, "txtCheckInCCTo")
        Me.txtCheckInCCTo.Name = "txtCheckInCCTo"
        'cboFolio_MailCheckIn
        Me.cboFolio_MailCheckIn.AlwaysActive = False
        Me.cboFolio_MailCheckIn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFolio_MailCheckIn.DropDownWidth = 127
        Me.cboFolio_MailCheckIn.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFolio_MailCheckIn, "cboFolio_MailCheckIn")
        Me.cboFolio_MailCheckIn.Name = "cboFolio_MailCheckIn"
        'chkbtnMailCheckIn
        resources.ApplyResources(Me.chkbtnMailCheckIn, "chkbtnMailCheckIn")
        Me.chkbtnMailCheckIn.Name = "chkbtnMailCheckIn"
        Me.chkbtnMailCheckIn.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.chkbtnMailCheckIn.Values.Text = resources.GetString("chkbtnMailCheckIn.Values.Text")
        'hgCheckIn_PrintAt
        Me.hgCheckIn_PrintAt.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.chkbtnCheckIn_RegForm})
        Me.hgCheckIn_PrintAt.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgCheckIn_PrintAt.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgCheckIn_PrintAt, "hgCheckIn_PrintAt")
        Me.hgCheckIn_PrintAt.Name = "hgCheckIn_PrintAt"
        'hgCheckIn_PrintAt.Panel
        Me.hgCheckIn_PrintAt.Panel.Controls.Add(Me.nduCheckOutFolio_Copies)
        Me.hgCheckIn_PrintAt.Panel.Controls.Add(Me.lblFolioCopiesAtCheckOut)
        Me.hgCheckIn_PrintAt.Panel.Controls.Add(Me.nduCheckInFolio_Copies)
        Me.hgCheckIn_PrintAt.Panel.Controls.Add(Me.lblFolioCopiesAtCheckIn)
        Me.hgCheckIn_PrintAt.Panel.Controls.Add(Me.cboFolio_CheckOut)
        Me.hgCheckIn_PrintAt.Panel.Controls.Add(Me.chkbtnCheckOut)
        Me.hgCheckIn_PrintAt.Panel.Controls.Add(Me.cboFolio_CheckIn)
        Me.hgCheckIn_PrintAt.Panel.Controls.Add(Me.chkbtnCheckIn)
        Me.hgCheckIn_PrintAt.ValuesPrimary.Heading = resources.GetString("hgCheckIn_PrintAt.ValuesPrimary.Heading")
        Me.hgCheckIn_PrintAt.ValuesPrimary.Image = Nothing
        'chkbtnCheckIn_RegForm
        resources.ApplyResources(Me.chkbtnCheckIn_RegForm, "chkbtnCheckIn_RegForm")
        Me.chkbtnCheckIn_RegForm.UniqueName = "f4fa6c3cae1744838d8d7d7cea373872"
        'nduCheckOutFolio_Copies
        Me.nduCheckOutFolio_Copies.AlwaysActive = False
        Me.nduCheckOutFolio_Copies.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduCheckOutFolio_Copies, "nduCheckOutFolio_Copies")
        Me.nduCheckOutFolio_Copies.Name = "nduCheckOutFolio_Copies"
        Me.nduCheckOutFolio_Copies.ReadOnly = True
        'lblFolioCopiesAtCheckOut
        resources.ApplyResources(Me.lblFolioCopiesAtCheckOut, "lblFolioCopiesAtCheckOut")
        Me.lblFolioCopiesAtCheckOut.Name = "lblFolioCopiesAtCheckOut"
        Me.lblFolioCopiesAtCheckOut.Values.Text = resources.GetString("lblFolioCopiesAtCheckOut.Values.Text")
        'nduCheckInFolio_Copies
        Me.nduCheckInFolio_Copies.AlwaysActive = False
        Me.nduCheckInFolio_Copies.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduCheckInFolio_Copies, "nduCheckInFolio_Copies")
        Me.nduCheckInFolio_Copies.Name = "nduCheckInFolio_Copies"
        Me.nduCheckInFolio_Copies.ReadOnly = True
        'lblFolioCopiesAtCheckIn
        resources.ApplyResources(Me.lblFolioCopiesAtCheckIn, "lblFolioCopiesAtCheckIn")
        Me.lblFolioCopiesAtCheckIn.Name = "lblFolioCopiesAtCheckIn"
        Me.lblFolioCopiesAtCheckIn.Values.Text = resources.GetString("lblFolioCopiesAtCheckIn.Values.Text")
        'cboFolio_CheckOut
        Me.cboFolio_CheckOut.AlwaysActive = False
        Me.cboFolio_CheckOut.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFolio_CheckOut.DropDownWidth = 127
        Me.cboFolio_CheckOut.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFolio_CheckOut, "cboFolio_CheckOut")
        Me.cboFolio_CheckOut.Name = "cboFolio_CheckOut"
        'chkbtnCheckOut
        resources.ApplyResources(Me.chkbtnCheckOut, "chkbtnCheckOut")
        Me.chkbtnCheckOut.Name = "chkbtnCheckOut"
        Me.chkbtnCheckOut.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.chkbtnCheckOut.Values.Text = resources.GetString("chkbtnCheckOut.Values.Text")
        'cboFolio_CheckIn
        Me.cboFolio_CheckIn.AlwaysActive = False
        Me.cboFolio_CheckIn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFolio_CheckIn.DropDownWidth = 127
        Me.cboFolio_CheckIn.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFolio_CheckIn, "cboFolio_CheckIn")
        Me.cboFolio_CheckIn.Name = "cboFolio_CheckIn"
        'chkbtnCheckIn
        resources.ApplyResources(Me.chkbtnCheckIn, "chkbtnCheckIn")
        Me.chkbtnCheckIn.Name = "chkbtnCheckIn"
        Me.chkbtnCheckIn.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.chkbtnCheckIn.Values.Text = resources.GetString("chkbtnCheckIn.Values.Text")
        'hgPrintReservationOption
        resources.ApplyResources(Me.hgPrintReservationOption, "hgPrintReservationOption")
        Me.hgPrintReservationOption.HeaderVisiblePrimary = False
        Me.hgPrintReservationOption.HeaderVisibleSecondary = False
        Me.hgPrintReservationOption.Name = "hgPrintReservationOption"
        'hgPrintReservationOption.Panel
        Me.hgPrintReservationOption.Panel.Controls.Add(Me.hgCancelRes_MailAt)
        Me.hgPrintReservationOption.Panel.Controls.Add(Me.hgReservation_MailAt)
        Me.hgPrintReservationOption.Panel.Controls.Add(Me.hgReservation_PrintAt)
        Me.hgPrintReservationOption.StateCommon.Border.Color1 = System.Drawing.Color.White
        Me.hgPrintReservationOption.StateCommon.Border.DrawBorders = CType((((((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.TopLeft) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.TopRight), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgPrintReservationOption.ValuesPrimary.Heading = resources.GetString("hgPrintReservationOption.ValuesPrimary.Heading")
        Me.hgPrintReservationOption.ValuesPrimary.Image = CType(resources.GetObject("hgPrintReservationOption.ValuesPrimary.Image"), System.Drawing.Image)
        'hgCancelRes_MailAt
        Me.hgCancelRes_MailAt.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgCancelRes_MailAt.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgCancelRes_MailAt, "hgCancelRes_MailAt")
        Me.hgCancelRes_MailAt.Name = "hgCancelRes_MailAt"
        'hgCancelRes_MailAt.Panel
        Me.hgCancelRes_MailAt.Panel.Controls.Add(Me.txtResCancelCCTo)
        Me.hgCancelRes_MailAt.Panel.Controls.Add(Me.lblCCReservationCancellation)
        Me.hgCancelRes_MailAt.Panel.Controls.Add(Me.chkCancelResLetter)
        Me.hgCancelRes_MailAt.ValuesPrimary.Heading = resources.GetString("hgCancelRes_MailAt.ValuesPrimary.Heading")
        Me.hgCancelRes_MailAt.ValuesPrimary.Image = Nothing
        'txtResCancelCCTo
        resources.ApplyResources(Me.txtResCancelCCTo, "txtResCancelCCTo")
        Me.txtResCancelCCTo.Name = "txtResCancelCCTo"
        'lblCCReservationCancellation
        resources.ApplyResources(Me.lblCCReservationCancellation, "lblCCReservationCancellation")
        Me.lblCCReservationCancellation.Name = "lblCCReservationCancellation"
        Me.lblCCReservationCancellation.Values.Text = resources.GetString("lblCCReservationCancellation.Values.Text")
        'chkCancelResLetter
        resources.ApplyResources(Me.chkCancelResLetter, "chkCancelResLetter")
        Me.chkCancelResLetter.Name = "chkCancelResLetter"
        Me.chkCancelResLetter.Values.Text = resources.GetString("chkCancelResLetter.Values.Text")
        'hgReservation_MailAt
        Me.hgReservation_MailAt.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgReservation_MailAt.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgReservation_MailAt, "hgReservation_MailAt")
        Me.hgReservation_MailAt.Name = "hgReservation_MailAt"
        'hgReservation_MailAt.Panel
        Me.hgReservation_MailAt.Panel.Controls.Add(Me.txtResCCTo)
        Me.hgReservation_MailAt.Panel.Controls.Add(Me.CreditCardLabel)
        Me.hgReservation_MailAt.Panel.Controls.Add(Me.chkOnlineReservation)
        Me.hgReservation_MailAt.Panel.Controls.Add(Me.chkConfirmation)
        Me.hgReservation_MailAt.Panel.Controls.Add(Me.cboFolio_ReservationMailAdd)
        Me.hgReservation_MailAt.Panel.Controls.Add(Me.chkbtnReservationMailAdd)
        Me.hgReservation_MailAt.ValuesPrimary.Heading = resources.GetString("hgReservation_MailAt.ValuesPrimary.Heading")
        Me.hgReservation_MailAt.ValuesPrimary.Image = Nothing
        'txtResCCTo
        resources.ApplyResources(Me.txtResCCTo, "txtResCCTo")
        Me.txtResCCTo.Name = "txtResCCTo"
        'CreditCardLabel
        resources.ApplyResources(Me.CreditCardLabel, "lblCC")
        Me.CreditCardLabel.Name = "CreditCardLabel"
        Me.CreditCardLabel.Values.Text = resources.GetString("lblCC.Values.Text")
        'chkOnlineReservation
        resources.ApplyResources(Me.chkOnlineReservation, "chkOnlineReservation")
        Me.chkOnlineReservation.Name = "chkOnlineReservation"
        Me.chkOnlineReservation.Values.Text = resources.GetString("chkOnlineReservation.Values.Text")
        'chkConfirmation
        resources.ApplyResources(Me.chkConfirmation, "chkConfirmation")
        Me.chkConfirmation.Name = "chkConfirmation"
        Me.chkConfirmation.Values.Text = resources.GetString("chkConfirmation.Values.Text")
        'cboFolio_ReservationMailAdd
        Me.cboFolio_ReservationMailAdd.AlwaysActive = False
        Me.cboFolio_ReservationMailAdd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFolio_ReservationMailAdd.DropDownWidth = 127
        Me.cboFolio_ReservationMailAdd.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFolio_ReservationMailAdd, "cboFolio_ReservationMailAdd")
        Me.cboFolio_ReservationMailAdd.Name = "cboFolio_ReservationMailAdd"
        'chkbtnReservationMailAdd
        resources.ApplyResources(Me.chkbtnReservationMailAdd, "chkbtnReservationMailAdd")
        Me.chkbtnReservationMailAdd.Name = "chkbtnReservationMailAdd"
        Me.chkbtnReservationMailAdd.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.chkbtnReservationMailAdd.Values.Text = resources.GetString("chkbtnReservationMailAdd.Values.Text")
        'hgReservation_PrintAt
        Me.hgReservation_PrintAt.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgReservation_PrintAt.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgReservation_PrintAt, "hgReservation_PrintAt")
        Me.hgReservation_PrintAt.Name = "hgReservation_PrintAt"
        'hgReservation_PrintAt.Panel
        Me.hgReservation_PrintAt.Panel.Controls.Add(Me.nduReservation)
        Me.hgReservation_PrintAt.Panel.Controls.Add(Me.lblCopies_Reservation)
        Me.hgReservation_PrintAt.Panel.Controls.Add(Me.cboFolio_ReservationAdd)
        Me.hgReservation_PrintAt.Panel.Controls.Add(Me.chkbtnReservationAdd)
        Me.hgReservation_PrintAt.ValuesPrimary.Heading = resources.GetString("hgReservation_PrintAt.ValuesPrimary.Heading")
        Me.hgReservation_PrintAt.ValuesPrimary.Image = Nothing
        'nduReservation
        Me.nduReservation.AlwaysActive = False
        Me.nduReservation.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduReservation, "nduReservation")
        Me.nduReservation.Name = "nduReservation"
        Me.nduReservation.ReadOnly = True
        'lblCopies_Reservation
        resources.ApplyResources(Me.lblCopies_Reservation, "lblCopies_Reservation")
        Me.lblCopies_Reservation.Name = "lblCopies_Reservation"
        Me.lblCopies_Reservation.Values.Text = resources.GetString("lblCopies_Reservation.Values.Text")
        'cboFolio_ReservationAdd
        Me.cboFolio_ReservationAdd.AlwaysActive = False
        Me.cboFolio_ReservationAdd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFolio_ReservationAdd.DropDownWidth = 127
        Me.cboFolio_ReservationAdd.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFolio_ReservationAdd, "cboFolio_ReservationAdd")
        Me.cboFolio_ReservationAdd.Name = "cboFolio_ReservationAdd"
        'chkbtnReservationAdd
        resources.ApplyResources(Me.chkbtnReservationAdd, "chkbtnReservationAdd")
        Me.chkbtnReservationAdd.Name = "chkbtnReservationAdd"
        Me.chkbtnReservationAdd.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.chkbtnReservationAdd.Values.Text = resources.GetString("chkbtnReservationAdd.Values.Text")
        'gbPortSetting
        Me.gbPortSetting.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.gbPortSetting.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.gbPortSetting, "gbPortSetting")
        Me.gbPortSetting.Name = "gbPortSetting"
        'gbPortSetting.Panel
        Me.gbPortSetting.Panel.Controls.Add(Me.cboStopBits)
        Me.gbPortSetting.Panel.Controls.Add(Me.cboParity)
        Me.gbPortSetting.Panel.Controls.Add(Me.cboDataBits)
        Me.gbPortSetting.Panel.Controls.Add(Me.cboBitsPerSec)
        Me.gbPortSetting.Panel.Controls.Add(Me.lblStopBits)
        Me.gbPortSetting.Panel.Controls.Add(Me.lblParity)
        Me.gbPortSetting.Panel.Controls.Add(Me.lblDataBits)
        Me.gbPortSetting.Panel.Controls.Add(Me.lblBitsPerSec)
        Me.gbPortSetting.ValuesPrimary.Heading = resources.GetString("gbPortSetting.ValuesPrimary.Heading")
        Me.gbPortSetting.ValuesPrimary.Image = Nothing
        'cboStopBits
        Me.cboStopBits.AlwaysActive = False
        Me.cboStopBits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStopBits.DropDownWidth = 116
        Me.cboStopBits.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboStopBits, "cboStopBits")
        Me.cboStopBits.Name = "cboStopBits"
        'cboParity
        Me.cboParity.AlwaysActive = False
        Me.cboParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParity.DropDownWidth = 116
        Me.cboParity.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboParity, "cboParity")
        Me.cboParity.Name = "cboParity"
        'cboDataBits
        Me.cboDataBits.AlwaysActive = False
        Me.cboDataBits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDataBits.DropDownWidth = 116
        Me.cboDataBits.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboDataBits, "cboDataBits")
        Me.cboDataBits.Name = "cboDataBits"
        'cboBitsPerSec
        Me.cboBitsPerSec.AlwaysActive = False
        Me.cboBitsPerSec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBitsPerSec.DropDownWidth = 127
        Me.cboBitsPerSec.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBitsPerSec, "cboBitsPerSec")
        Me.cboBitsPerSec.Name = "cboBitsPerSec"
        'lblStopBits
        resources.ApplyResources(Me.lblStopBits, "lblStopBits")
        Me.lblStopBits.Name = "lblStopBits"
        Me.lblStopBits.Values.Text = resources.GetString("lblStopBits.Values.Text")
        'lblParity
        resources.ApplyResources(Me.lblParity, "lblParity")
        Me.lblParity.Name = "lblParity"
        Me.lblParity.Values.Text = resources.GetString("lblParity.Values.Text")
        'lblDataBits
        resources.ApplyResources(Me.lblDataBits, "lblDataBits")
        Me.lblDataBits.Name = "lblDataBits"
        Me.lblDataBits.Values.Text = resources.GetString("lblDataBits.Values.Text")
        'lblBitsPerSec
        resources.ApplyResources(Me.lblBitsPerSec, "lblBitsPerSec")
        Me.lblBitsPerSec.Name = "lblBitsPerSec"
        Me.lblBitsPerSec.Values.Text = resources.GetString("lblBitsPerSec.Values.Text")
        'optHIDBased
        resources.ApplyResources(Me.optHIDBased, "optHIDBased")
        Me.optHIDBased.Name = "optHIDBased"
        Me.optHIDBased.Values.Text = resources.GetString("optHIDBased.Values.Text")
        'optUSBBased
        resources.ApplyResources(Me.optUSBBased, "optUSBBased")
        Me.optUSBBased.Name = "optUSBBased"
        Me.optUSBBased.Values.Text = resources.GetString("optUSBBased.Values.Text")
        'optKeyboardBased
        resources.ApplyResources(Me.optKeyboardBased, "optKeyboardBased")
        Me.optKeyboardBased.Name = "optKeyboardBased"
        Me.optKeyboardBased.Values.Text = resources.GetString("optKeyboardBased.Values.Text")
        'optScanShell900
        resources.ApplyResources(Me.optScanShell900, "optScanShell900")
        Me.optScanShell900.Name = "optScanShell900"
        Me.optScanShell900.Values.Text = resources.GetString("optScanShell900.Values.Text")
        'optSerialBased
        resources.ApplyResources(Me.optSerialBased, "optSerialBased")
        Me.optSerialBased.Name = "optSerialBased"
        Me.optSerialBased.Values.Text = resources.GetString("optSerialBased.Values.Text")
        'gbDelayTime
        Me.gbDelayTime.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.gbDelayTime.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.gbDelayTime, "gbDelayTime")
        Me.gbDelayTime.Name = "gbDelayTime"
        'gbDelayTime.Panel
        Me.gbDelayTime.Panel.Controls.Add(Me.updCaptureDelayTime)
        Me.gbDelayTime.Panel.Controls.Add(Me.lblSecond)
        Me.gbDelayTime.Panel.Controls.Add(Me.lblStrCaptureDelayTime3)
        Me.gbDelayTime.ValuesPrimary.Heading = resources.GetString("gbDelayTime.ValuesPrimary.Heading")
        Me.gbDelayTime.ValuesPrimary.Image = Nothing
        'updCaptureDelayTime
        Me.updCaptureDelayTime.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.updCaptureDelayTime, "updCaptureDelayTime")
        Me.updCaptureDelayTime.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.updCaptureDelayTime.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.updCaptureDelayTime.Name = "updCaptureDelayTime"
        Me.updCaptureDelayTime.ReadOnly = True
        Me.updCaptureDelayTime.Value = New Decimal(New Integer() {2, 0, 0, 0})
        'lblSecond
        resources.ApplyResources(Me.lblSecond, "lblSecond")
        Me.lblSecond.Name = "lblSecond"
        Me.lblSecond.Values.Text = resources.GetString("lblSecond.Values.Text")
        'lblStrCaptureDelayTime3
        resources.ApplyResources(Me.lblStrCaptureDelayTime3, "lblStrCaptureDelayTime3")
        Me.lblStrCaptureDelayTime3.Name = "lblStrCaptureDelayTime3"
        Me.lblStrCaptureDelayTime3.Values.Text = resources.GetString("lblStrCaptureDelayTime3.Values.Text")
        'lnkCleanScanner
        resources.ApplyResources(Me.lnkCleanScanner, "lnkCleanScanner")
        Me.lnkCleanScanner.Name = "lnkCleanScanner"
        Me.lnkCleanScanner.Values.Text = resources.GetString("lnkCleanScanner.Values.Text")
        'lnkCleanScannerTray
        resources.ApplyResources(Me.lnkCleanScannerTray, "lnkCleanScannerTray")
        Me.lnkCleanScannerTray.Name = "lnkCleanScannerTray"
        Me.lnkCleanScannerTray.Values.Text = resources.GetString("lnkCleanScannerTray.Values.Text")
        'lnkCalibrateScanner
        resources.ApplyResources(Me.lnkCalibrateScanner, "lnkCalibrateScanner")
        Me.lnkCalibrateScanner.Name = "lnkCalibrateScanner"
        Me.lnkCalibrateScanner.Values.Text = resources.GetString("lnkCalibrateScanner.Values.Text")
        'txtCardScannerImageFolder
        Me.txtCardScannerImageFolder.AlwaysActive = False
        Me.txtCardScannerImageFolder.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnBrowse_CardScannerImageFolder})
        Me.txtCardScannerImageFolder.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCardScannerImageFolder, "txtCardScannerImageFolder")
        Me.txtCardScannerImageFolder.Name = "txtCardScannerImageFolder"
        'btnBrowse_CardScannerImageFolder
        Me.btnBrowse_CardScannerImageFolder.Image = Global.Reports.My.Resources.Resources.Browse
        resources.ApplyResources(Me.btnBrowse_CardScannerImageFolder, "btnBrowse_CardScannerImageFolder")
        Me.btnBrowse_CardScannerImageFolder.UniqueName = "d277545d97bc42a782cb03b05d7464d2"
        'lblImageFolder
        resources.ApplyResources(Me.lblImageFolder, "lblImageFolder")
        Me.lblImageFolder.Name = "lblImageFolder"
        Me.lblImageFolder.Values.Text = resources.GetString("lblImageFolder.Values.Text")
        'cboScanner
        Me.cboScanner.AlwaysActive = False
        Me.cboScanner.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScanner.DropDownWidth = 127
        Me.cboScanner.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboScanner, "cboScanner")
        Me.cboScanner.Name = "cboScanner"
        'lblScanner
        resources.ApplyResources(Me.lblScanner, "lblScanner")
        Me.lblScanner.Name = "lblScanner"
        Me.lblScanner.Values.Text = resources.GetString("lblScanner.Values.Text")
        'txtSignImagePath
        Me.txtSignImagePath.AlwaysActive = False
        Me.txtSignImagePath.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnSignImagePathBrowse})
        Me.txtSignImagePath.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtSignImagePath, "txtSignImagePath")
        Me.txtSignImagePath.Name = "txtSignImagePath"
        'btnSignImagePathBrowse
        Me.btnSignImagePathBrowse.Image = Global.Reports.My.Resources.Resources.Browse
        resources.ApplyResources(Me.btnSignImagePathBrowse, "btnSignImagePathBrowse")
        Me.btnSignImagePathBrowse.UniqueName = "98c8f876aa0b4a7995b7143cb00c8a8f"
        'lblImageFolder_Signature
        resources.ApplyResources(Me.lblImageFolder_Signature, "lblImageFolder_Signature")
        Me.lblImageFolder_Signature.Name = "lblImageFolder_Signature"
        Me.lblImageFolder_Signature.Values.Text = resources.GetString("lblImageFolder_Signature.Values.Text")
        'cboSignPad
        Me.cboSignPad.AlwaysActive = False
        Me.cboSignPad.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSignPad.DropDownWidth = 127
        Me.cboSignPad.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboSignPad, "cboSignPad")
        Me.cboSignPad.Name = "cboSignPad"
        'lblPadType
        resources.ApplyResources(Me.lblPadType, "lblPadType")
        Me.lblPadType.Name = "lblPadType"
        Me.lblPadType.Values.Text = resources.GetString("lblPadType.Values.Text")
        'txtServerName
        Me.txtServerName.AlwaysActive = False
        Me.txtServerName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtServerName, "txtServerName")
        Me.txtServerName.Name = "txtServerName"
        'lblServerName
        resources.ApplyResources(Me.lblServerName, "lblServerName")
        Me.lblServerName.Name = "lblServerName"
        Me.lblServerName.Values.Text = resources.GetString("lblServerName.Values.Text")
        'txtCCTransactionPath
        Me.txtCCTransactionPath.AlwaysActive = False
        Me.txtCCTransactionPath.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnCCTranPathBrowse})
        Me.txtCCTransactionPath.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCCTransactionPath, "txtCCTransactionPath")
        Me.txtCCTransactionPath.Name = "txtCCTransactionPath"
        'btnCCTranPathBrowse
        resources.ApplyResources(Me.btnCCTranPathBrowse, "btnCCTranPathBrowse")
        Me.btnCCTranPathBrowse.UniqueName = "a29079c7ebc7473e980dad8df44b5075"
        'lblCCTransactionPath
        resources.ApplyResources(Me.lblCCTransactionPath, "lblCCTransactionPath")
        Me.lblCCTransactionPath.Name = "lblCCTransactionPath"
        Me.lblCCTransactionPath.Values.Text = resources.GetString("lblCCTransactionPath.Values.Text")
        'txtVideoPath
        Me.txtVideoPath.AlwaysActive = False
        Me.txtVideoPath.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnVideoPathBrowse})
        Me.txtVideoPath.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtVideoPath, "txtVideoPath")
        Me.txtVideoPath.Name = "txtVideoPath"
        'btnVideoPathBrowse
        resources.ApplyResources(Me.btnVideoPathBrowse, "btnVideoPathBrowse")
        Me.btnVideoPathBrowse.UniqueName = "bb284891dc12427898f19b0996c048a0"
        'lblVideoPath
        resources.ApplyResources(Me.lblVideoPath, "lblVideoPath")
        Me.lblVideoPath.Name = "lblVideoPath"
        Me.lblVideoPath.Values.Text = resources.GetString("lblVideoPath.Values.Text")
        'KryptonCheckButton3
        resources.ApplyResources(Me.KryptonCheckButton3, "KryptonCheckButton3")
        Me.KryptonCheckButton3.Name = "KryptonCheckButton3"
        Me.KryptonCheckButton3.Values.Text = resources.GetString("KryptonCheckButton3.Values.Text")
        'KryptonCheckButton4
        resources.ApplyResources(Me.KryptonCheckButton4, "KryptonCheckButton4")
        Me.KryptonCheckButton4.Name = "KryptonCheckButton4"
        Me.KryptonCheckButton4.Values.Text = resources.GetString("KryptonCheckButton4.Values.Text")
        'hgUserSetting
        resources.ApplyResources(Me.hgUserSetting, "hgUserSetting")
        Me.hgUserSetting.HeaderVisiblePrimary = False
        Me.hgUserSetting.HeaderVisibleSecondary = False
        Me.hgUserSetting.Name = "hgUserSetting"
        'hgUserSetting.Panel
        Me.hgUserSetting.Panel.Controls.Add(Me.chkShowWeekendRateColor)
        Me.hgUserSetting.Panel.Controls.Add(Me.chkELTETIX)
        Me.hgUserSetting.Panel.Controls.Add(Me.chkRefreshAllUnit)
        Me.hgUserSetting.Panel.Controls.Add(Me.hgTheme)
        Me.hgUserSetting.Panel.Controls.Add(Me.hgChangePassword)
        Me.hgUserSetting.Panel.Controls.Add(Me.hgScreenSaver)
        Me.hgUserSetting.StateCommon.Border.Color1 = System.Drawing.Color.White
        Me.hgUserSetting.StateCommon.Border.DrawBorders = CType((((((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.TopLeft) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.TopRight), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgUserSetting.ValuesPrimary.Heading = resources.GetString("hgUserSetting.ValuesPrimary.Heading")
        Me.hgUserSetting.ValuesPrimary.Image = Nothing
        'chkShowWeekendRateColor
        resources.ApplyResources(Me.chkShowWeekendRateColor, "chkShowWeekendRateColor")
        Me.chkShowWeekendRateColor.Name = "chkShowWeekendRateColor"
        Me.chkShowWeekendRateColor.Values.Text = resources.GetString("chkShowWeekendRateColor.Values.Text")
        'chkELTETIX
        resources.ApplyResources(Me.chkELTETIX, "chkELTETIX")
        Me.chkELTETIX.Name = "chkELTETIX"
        Me.chkELTETIX.Values.Text = resources.GetString("chkELTETIX.Values.Text")
        'chkRefreshAllUnit
        resources.ApplyResources(Me.chkRefreshAllUnit, "chkRefreshAllUnit")
        Me.chkRefreshAllUnit.Name = "chkRefreshAllUnit"
        Me.chkRefreshAllUnit.Values.Text = resources.GetString("chkRefreshAllUnit.Values.Text")
        'hgTheme
        Me.hgTheme.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnELTETIXDefaultTheme})
        Me.hgTheme.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgTheme.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgTheme, "hgTheme")
        Me.hgTheme.Name = "hgTheme"
        'hgTheme.Panel
        Me.hgTheme.Panel.Controls.Add(Me.cboPalette)
        Me.hgTheme.ValuesPrimary.Heading = resources.GetString("hgTheme.ValuesPrimary.Heading")
        Me.hgTheme.ValuesPrimary.Image = Nothing
        'btnELTETIXDefaultTheme
        resources.ApplyResources(Me.btnELTETIXDefaultTheme, "btnELTETIXDefaultTheme")
        Me.btnELTETIXDefaultTheme.UniqueName = "32bba72ba7af47b0a12d4dd0a6134d2c"
        'cboPalette
        Me.cboPalette.AlwaysActive = False
        Me.cboPalette.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPalette.DropDownWidth = 127
        Me.cboPalette.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboPalette, "cboPalette")
        Me.cboPalette.Name = "cboPalette"
        'hgChangePassword
        Me.hgChangePassword.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnChangePassword})
        Me.hgChangePassword.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgChangePassword.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgChangePassword, "hgChangePassword")
        Me.hgChangePassword.Name = "hgChangePassword"
        'hgChangePassword.Panel
        Me.hgChangePassword.Panel.Controls.Add(Me.txtVerifyPassword)
        Me.hgChangePassword.Panel.Controls.Add(Me.txtNewPassword)
        Me.hgChangePassword.Panel.Controls.Add(Me.txtCurrentPassword)
        Me.hgChangePassword.Panel.Controls.Add(Me.lblNewPsw)
        Me.hgChangePassword.Panel.Controls.Add(Me.lblOldPsw)
        Me.hgChangePassword.Panel.Controls.Add(Me.lblVerifyPsw)
        Me.hgChangePassword.ValuesPrimary.Heading = resources.GetString("hgChangePassword.ValuesPrimary.Heading")
        Me.hgChangePassword.ValuesPrimary.Image = Nothing
        'btnChangePassword
        resources.ApplyResources(Me.btnChangePassword, "btnChangePassword")
        Me.btnChangePassword.UniqueName = "d46d2fb15caaa034aaf09fa9429ddd89"
        'txtVerifyPassword
        Me.txtVerifyPassword.AlwaysActive = False
        Me.txtVerifyPassword.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtVerifyPassword, "txtVerifyPassword")
        Me.txtVerifyPassword.Name = "txtVerifyPassword"
        Me.txtVerifyPassword.UseSystemPasswordChar = True
        'txtNewPassword
        Me.txtNewPassword.AlwaysActive = False
        Me.txtNewPassword.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtNewPassword, "txtNewPassword")
        Me.txtNewPassword.Name = "txtNewPassword"
        Me.txtNewPassword.UseSystemPasswordChar = True
        'txtCurrentPassword
        Me.txtCurrentPassword.AlwaysActive = False
        Me.txtCurrentPassword.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCurrentPassword, "txtCurrentPassword")
        Me.txtCurrentPassword.Name = "txtCurrentPassword"
        Me.txtCurrentPassword.UseSystemPasswordChar = True
        'lblNewPsw
        resources.ApplyResources(Me.lblNewPsw, "lblNewPsw")
        Me.lblNewPsw.Name = "lblNewPsw"
        Me.lblNewPsw.Values.Text = resources.GetString("lblNewPsw.Values.Text")
        'lblOldPsw
        resources.ApplyResources(Me.lblOldPsw, "lblOldPsw")
        Me.lblOldPsw.Name = "lblOldPsw"
        Me.lblOldPsw.Values.Text = resources.GetString("lblOldPsw.Values.Text")
        'lblVerifyPsw
        resources.ApplyResources(Me.lblVerifyPsw, "lblVerifyPsw")
        Me.lblVerifyPsw.Name = "lblVerifyPsw"
        Me.lblVerifyPsw.Values.Text = resources.GetString("lblVerifyPsw.Values.Text")
        'hgScreenSaver
        Me.hgScreenSaver.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnPreview})
        Me.hgScreenSaver.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgScreenSaver.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgScreenSaver, "hgScreenSaver")
        Me.hgScreenSaver.Name = "hgScreenSaver"
        'hgScreenSaver.Panel
        Me.hgScreenSaver.Panel.Controls.Add(Me.chkScreenSaverOn)
        Me.hgScreenSaver.Panel.Controls.Add(Me.nduMintutes)
        Me.hgScreenSaver.Panel.Controls.Add(Me.lblMinutes)
        Me.hgScreenSaver.ValuesPrimary.Heading = resources.GetString("hgScreenSaver.ValuesPrimary.Heading")
        Me.hgScreenSaver.ValuesPrimary.Image = Nothing
        'btnPreview
        resources.ApplyResources(Me.btnPreview, "btnPreview")
        Me.btnPreview.UniqueName = "2a63fe9cda5044dd97c01163a9160c80"
        'chkScreenSaverOn
        resources.ApplyResources(Me.chkScreenSaverOn, "chkScreenSaverOn")
        Me.chkScreenSaverOn.Name = "chkScreenSaverOn"
        Me.chkScreenSaverOn.Values.Text = resources.GetString("chkScreenSaverOn.Values.Text")
        'nduMintutes
        Me.nduMintutes.AlwaysActive = False
        resources.ApplyResources(Me.nduMintutes, "nduMintutes")
        Me.nduMintutes.Name = "nduMintutes"
        Me.nduMintutes.ReadOnly = True
        'lblMinutes
        resources.ApplyResources(Me.lblMinutes, "lblMinutes")
        Me.lblMinutes.Name = "lblMinutes"
        Me.lblMinutes.Values.Text = resources.GetString("lblMinutes.Values.Text")
        'tabSetting
        Me.tabSetting.AllowTabFocus = False
        Me.tabSetting.Bar.BarMinimumHeight = 50
        Me.tabSetting.Bar.BarOrientation = ComponentFactory.Krypton.Toolkit.VisualOrientation.Left
        Me.tabSetting.Bar.ItemMinimumSize = New System.Drawing.Size(150, 35)
        Me.tabSetting.Bar.ItemOrientation = ComponentFactory.Krypton.Toolkit.ButtonOrientation.FixedTop
        Me.tabSetting.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.OneNote
        Me.tabSetting.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tabSetting.Button.CloseButtonShortcut = CType(resources.GetObject("tabSetting.Button.CloseButtonShortcut"), System.Windows.Forms.Keys)
        Me.tabSetting.Button.ContextButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tabSetting.Button.ContextButtonShortcut = CType(resources.GetObject("tabSetting.Button.ContextButtonShortcut"), System.Windows.Forms.Keys)
        resources.ApplyResources(Me.tabSetting, "tabSetting")
        Me.tabSetting.Name = "tabSetting"
        Me.tabSetting.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tbpGeneralSetting, Me.tbpUserSetting, Me.tbpPrintEMailBooking, Me.tbpPrintEMailReservation, Me.tbpPrintEmailCheckIn, Me.tbpFolioDisplayOptions})
        Me.tabSetting.SelectedIndex = 0
        Me.tabSetting.StateCommon.Panel.Color1 = System.Drawing.Color.White
        Me.tabSetting.StateSelected.Tab.Content.ShortText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        'tbpGeneralSetting
        Me.tbpGeneralSetting.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpGeneralSetting.Controls.Add(Me.hgGeneralSetting)
        Me.tbpGeneralSetting.Flags = 65535
        Me.tbpGeneralSetting.LastVisibleSet = True
        Me.tbpGeneralSetting.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpGeneralSetting.Name = "tbpGeneralSetting"
        resources.ApplyResources(Me.tbpGeneralSetting, "tbpGeneralSetting")
        Me.tbpGeneralSetting.UniqueName = "1c5d07b483f94da4a86169974612346e"
        'hgGeneralSetting
        resources.ApplyResources(Me.hgGeneralSetting, "hgGeneralSetting")
        Me.hgGeneralSetting.HeaderVisiblePrimary = False
        Me.hgGeneralSetting.HeaderVisibleSecondary = False
        Me.hgGeneralSetting.Name = "hgGeneralSetting"
        'hgGeneralSetting.Panel
        Me.hgGeneralSetting.Panel.Controls.Add(Me.tabGeneralSetting)
        Me.hgGeneralSetting.StateCommon.Border.Color1 = System.Drawing.Color.White
        Me.hgGeneralSetting.StateCommon.Border.DrawBorders = CType((((((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.TopLeft) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.TopRight), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgGeneralSetting.ValuesPrimary.Image = Nothing
        'tabGeneralSetting
        resources.ApplyResources(Me.tabGeneralSetting, "tabGeneralSetting")
        Me.tabGeneralSetting.Bar.ItemMinimumSize = New System.Drawing.Size(80, 20)
        Me.tabGeneralSetting.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.OneNote
        Me.tabGeneralSetting.Button.ButtonDisplayLogic = ComponentFactory.Krypton.Navigator.ButtonDisplayLogic.None
        Me.tabGeneralSetting.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tabGeneralSetting.Button.CloseButtonShortcut = CType(resources.GetObject("tabGeneralSetting.Button.CloseButtonShortcut"), System.Windows.Forms.Keys)
        Me.tabGeneralSetting.Name = "tabGeneralSetting"
        Me.tabGeneralSetting.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tbpReader, Me.tbpScanner, Me.tbpSignPad, Me.tbpOther})
        Me.tabGeneralSetting.SelectedIndex = 2
        Me.tabGeneralSetting.StateCommon.Panel.Color1 = System.Drawing.Color.White
        Me.tabGeneralSetting.StateSelected.Tab.Content.ShortText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        'tbpReader
        Me.tbpReader.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpReader.Controls.Add(Me.gbPortSetting)
        Me.tbpReader.Controls.Add(Me.gbDelayTime)
        Me.tbpReader.Controls.Add(Me.optHIDBased)
        Me.tbpReader.Controls.Add(Me.optSerialBased)
        Me.tbpReader.Controls.Add(Me.optUSBBased)
        Me.tbpReader.Controls.Add(Me.optScanShell900)
        Me.tbpReader.Controls.Add(Me.optKeyboardBased)
        Me.tbpReader.Flags = 65535
        Me.tbpReader.LastVisibleSet = True
        Me.tbpReader.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpReader.Name = "tbpReader"
        resources.ApplyResources(Me.tbpReader, "tbpReader")
        Me.tbpReader.UniqueName = "f3888a8c435a47d9bfa95b59c69f68c5"
        'tbpScanner
        Me.tbpScanner.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpScanner.Controls.Add(Me.nduCloudScanIntervalTime)
        Me.tbpScanner.Controls.Add(Me.lblCloudMinutes)
        Me.tbpScanner.Controls.Add(Me.lblCloudScanIntervalTime)
        Me.tbpScanner.Controls.Add(Me.txtCardScanerDocImageFolderPath)
        Me.tbpScanner.Controls.Add(Me.lblDocumentImageFolderPath)
        Me.tbpScanner.Controls.Add(Me.txtCardScanerGuestImageFolderPath)
        Me.tbpScanner.Controls.Add(Me.lblGuestFolder)
        Me.tbpScanner.Controls.Add(Me.lnkCleanScanner)
        Me.tbpScanner.Controls.Add(Me.lblScanner)
        Me.tbpScanner.Controls.Add(Me.lnkCleanScannerTray)
        Me.tbpScanner.Controls.Add(Me.cboScanner)
        Me.tbpScanner.Controls.Add(Me.lnkCalibrateScanner)
        Me.tbpScanner.Controls.Add(Me.lblImageFolder)
        Me.tbpScanner.Controls.Add(Me.txtCardScannerImageFolder)
        Me.tbpScanner.Flags = 65535
        Me.tbpScanner.LastVisibleSet = True
        Me.tbpScanner.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpScanner.Name = "tbpScanner"
        resources.ApplyResources(Me.tbpScanner, "tbpScanner")
        Me.tbpScanner.UniqueName = "74db00bf109f4743ba6f8a3dce2ef613"
        'nduCloudScanIntervalTime
        Me.nduCloudScanIntervalTime.AlwaysActive = False
        resources.ApplyResources(Me.nduCloudScanIntervalTime, "nduCloudScanIntervalTime")
        Me.nduCloudScanIntervalTime.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nduCloudScanIntervalTime.Name = "nduCloudScanIntervalTime"
        Me.nduCloudScanIntervalTime.ReadOnly = True
        Me.nduCloudScanIntervalTime.Value = New Decimal(New Integer() {1, 0, 0, 0})
        'lblCloudMinutes
        resources.ApplyResources(Me.lblCloudMinutes, "lblCloudMinutes")
        Me.lblCloudMinutes.Name = "lblCloudMinutes"
        Me.lblCloudMinutes.Values.Text = resources.GetString("lblCloudMinutes.Values.Text")
        'lblCloudScanIntervalTime
        resources.ApplyResources(Me.lblCloudScanIntervalTime, "lblCloudScanIntervalTime")
        Me.lblCloudScanIntervalTime.Name = "lblCloudScanIntervalTime"
        Me.lblCloudScanIntervalTime.Values.Text = resources.GetString("lblCloudScanIntervalTime.Values.Text")
        'txtCardScanerDocImageFolderPath
        Me.txtCardScanerDocImageFolderPath.AlwaysActive = False
        Me.txtCardScanerDocImageFolderPath.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnBrowse_CardScannerDocImageFolder})
        Me.txtCardScanerDocImageFolderPath.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCardScanerDocImageFolderPath, "txtCardScanerDocImageFolderPath")
        Me.txtCardScanerDocImageFolderPath.Name = "txtCardScanerDocImageFolderPath"
        'btnBrowse_CardScannerDocImageFolder
        Me.btnBrowse_CardScannerDocImageFolder.Image = Global.Reports.My.Resources.Resources.Browse
        resources.ApplyResources(Me.btnBrowse_CardScannerDocImageFolder, "btnBrowse_CardScannerDocImageFolder")
        Me.btnBrowse_CardScannerDocImageFolder.UniqueName = "1542517a75cd448f9068aa8bb173074f"
        'lblDocumentImageFolderPath
        resources.ApplyResources(Me.lblDocumentImageFolderPath, "lblDocumentImageFolderPath")
        Me.lblDocumentImageFolderPath.Name = "lblDocumentImageFolderPath"
        Me.lblDocumentImageFolderPath.Values.Text = resources.GetString("lblDocumentImageFolderPath.Values.Text")
        'txtCardScanerGuestImageFolderPath
        Me.txtCardScanerGuestImageFolderPath.AlwaysActive = False
        Me.txtCardScanerGuestImageFolderPath.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnBrowse_CardScannerGuestImageFolder})
        Me.txtCardScanerGuestImageFolderPath.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCardScanerGuestImageFolderPath, "txtCardScanerGuestImageFolderPath")
        Me.txtCardScanerGuestImageFolderPath.Name = "txtCardScanerGuestImageFolderPath"
        'btnBrowse_CardScannerGuestImageFolder
        Me.btnBrowse_CardScannerGuestImageFolder.Image = Global.Reports.My.Resources.Resources.Browse
        resources.ApplyResources(Me.btnBrowse_CardScannerGuestImageFolder, "btnBrowse_CardScannerGuestImageFolder")
        Me.btnBrowse_CardScannerGuestImageFolder.UniqueName = "b65dd31ab2b345b4bf31b0f9f359861c"
        'lblGuestFolder
        resources.ApplyResources(Me.lblGuestFolder, "lblGuestFolder")
        Me.lblGuestFolder.Name = "lblGuestFolder"
        Me.lblGuestFolder.Values.Text = resources.GetString("lblGuestFolder.Values.Text")
        'tbpSignPad
        Me.tbpSignPad.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpSignPad.Controls.Add(Me.chkSignPadBalance)
        Me.tbpSignPad.Controls.Add(Me.txtSignImagePath)
        Me.tbpSignPad.Controls.Add(Me.lblImageFolder_Signature)
        Me.tbpSignPad.Controls.Add(Me.cboSignPad)
        Me.tbpSignPad.Controls.Add(Me.lblPadType)
        Me.tbpSignPad.Flags = 65535
        Me.tbpSignPad.LastVisibleSet = True
        Me.tbpSignPad.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpSignPad.Name = "tbpSignPad"
        resources.ApplyResources(Me.tbpSignPad, "tbpSignPad")
        Me.tbpSignPad.UniqueName = "165afecb2ef44cb4967d41c74158fdef"
        'tbpOther
        Me.tbpOther.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpOther.Controls.Add(Me.txtServerName)
        Me.tbpOther.Controls.Add(Me.lblServerName)
        Me.tbpOther.Controls.Add(Me.lblVideoPath)
        Me.tbpOther.Controls.Add(Me.txtCCTransactionPath)
        Me.tbpOther.Controls.Add(Me.txtVideoPath)
        Me.tbpOther.Controls.Add(Me.lblCCTransactionPath)
        Me.tbpOther.Flags = 65535
        Me.tbpOther.LastVisibleSet = True
        Me.tbpOther.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpOther.Name = "tbpOther"
        resources.ApplyResources(Me.tbpOther, "tbpOther")
        Me.tbpOther.UniqueName = "0771fa2023954261854745635145af86"
        'tbpUserSetting
        Me.tbpUserSetting.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpUserSetting.Controls.Add(Me.hgUserSetting)
        Me.tbpUserSetting.Flags = 65535
        Me.tbpUserSetting.LastVisibleSet = True
        Me.tbpUserSetting.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpUserSetting.Name = "tbpUserSetting"
        resources.ApplyResources(Me.tbpUserSetting, "tbpUserSetting")
        Me.tbpUserSetting.UniqueName = "aad33d3153874c288100c2694a460374"
        'tbpPrintEMailBooking
        Me.tbpPrintEMailBooking.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpPrintEMailBooking.Controls.Add(Me.hgCancelBooking_MailAt)
        Me.tbpPrintEMailBooking.Controls.Add(Me.hgBooking_MailAt)
        Me.tbpPrintEMailBooking.Controls.Add(Me.hgBooking_PtintAt)
        Me.tbpPrintEMailBooking.Flags = 65534
        Me.tbpPrintEMailBooking.LastVisibleSet = True
        Me.tbpPrintEMailBooking.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpPrintEMailBooking.Name = "tbpPrintEMailBooking"
        resources.ApplyResources(Me.tbpPrintEMailBooking, "tbpPrintEMailBooking")
        Me.tbpPrintEMailBooking.UniqueName = "ff0e9e71cb4c427c80e4b9b4bccef0ca"
        'hgCancelBooking_MailAt
        Me.hgCancelBooking_MailAt.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgCancelBooking_MailAt.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgCancelBooking_MailAt, "hgCancelBooking_MailAt")
        Me.hgCancelBooking_MailAt.Name = "hgCancelBooking_MailAt"
        'hgCancelBooking_MailAt.Panel
        Me.hgCancelBooking_MailAt.Panel.Controls.Add(Me.txtBookingCancelCCTo)
        Me.hgCancelBooking_MailAt.Panel.Controls.Add(Me.KryptonLabel5)
        Me.hgCancelBooking_MailAt.Panel.Controls.Add(Me.chkCancelBookingLetter)
        Me.hgCancelBooking_MailAt.ValuesPrimary.Heading = resources.GetString("hgCancelBooking_MailAt.ValuesPrimary.Heading")
        Me.hgCancelBooking_MailAt.ValuesPrimary.Image = Nothing
        'txtBookingCancelCCTo
        resources.ApplyResources(Me.txtBookingCancelCCTo, "txtBookingCancelCCTo")
        Me.txtBookingCancelCCTo.Name = "txtBookingCancelCCTo"
        'KryptonLabel5
        resources.ApplyResources(Me.KryptonLabel5, "KryptonLabel5")
        Me.KryptonLabel5.Name = "KryptonLabel5"
        Me.KryptonLabel5.Values.Text = resources.GetString("KryptonLabel5.Values.Text")
        'chkCancelBookingLetter
        resources.ApplyResources(Me.chkCancelBookingLetter, "chkCancelBookingLetter")
        Me.chkCancelBookingLetter.Name = "chkCancelBookingLetter"
        Me.chkCancelBookingLetter.Values.Text = resources.GetString("chkCancelBookingLetter.Values.Text")
        'hgBooking_MailAt
        Me.hgBooking_MailAt.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgBooking_MailAt.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgBooking_MailAt, "hgBooking_MailAt")
        Me.hgBooking_MailAt.Name = "hgBooking_MailAt"
        'hgBooking_MailAt.Panel
        Me.hgBooking_MailAt.Panel.Controls.Add(Me.txtBookingCCTo)
        Me.hgBooking_MailAt.Panel.Controls.Add(Me.lblCCBookingFolio)
        Me.hgBooking_MailAt.Panel.Controls.Add(Me.chkConfirmationBookingLetter)
        Me.hgBooking_MailAt.Panel.Controls.Add(Me.cboFolio_BookingMailAdd)
        Me.hgBooking_MailAt.Panel.Controls.Add(Me.chkbtnBookingMailAdd)
        Me.hgBooking_MailAt.ValuesPrimary.Heading = resources.GetString("hgBooking_MailAt.ValuesPrimary.Heading")
        Me.hgBooking_MailAt.ValuesPrimary.Image = Nothing
        'txtBookingCCTo
        resources.ApplyResources(Me.txtBookingCCTo, "txtBookingCCTo")
        Me.txtBookingCCTo.Name = "txtBookingCCTo"
        'lblCCBookingFolio
        resources.ApplyResources(Me.lblCCBookingFolio, "lblCCBookingFolio")
        Me.lblCCBookingFolio.Name = "lblCCBookingFolio"
        Me.lblCCBookingFolio.Values.Text = resources.GetString("lblCCBookingFolio.Values.Text")
        'chkConfirmationBookingLetter
        resources.ApplyResources(Me.chkConfirmationBookingLetter, "chkConfirmationBookingLetter")
        Me.chkConfirmationBookingLetter.Name = "chkConfirmationBookingLetter"
        Me.chkConfirmationBookingLetter.Values.Text = resources.GetString("chkConfirmationBookingLetter.Values.Text")
        'cboFolio_BookingMailAdd
        Me.cboFolio_BookingMailAdd.AlwaysActive = False
        Me.cboFolio_BookingMailAdd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFolio_BookingMailAdd.DropDownWidth = 127
        Me.cboFolio_BookingMailAdd.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFolio_BookingMailAdd, "cboFolio_BookingMailAdd")
        Me.cboFolio_BookingMailAdd.Name = "cboFolio_BookingMailAdd"
        'chkbtnBookingMailAdd
        resources.ApplyResources(Me.chkbtnBookingMailAdd, "chkbtnBookingMailAdd")
        Me.chkbtnBookingMailAdd.Name = "chkbtnBookingMailAdd"
        Me.chkbtnBookingMailAdd.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.chkbtnBookingMailAdd.Values.Text = resources.GetString("chkbtnBookingMailAdd.Values.Text")
        'hgBooking_PtintAt
        Me.hgBooking_PtintAt.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgBooking_PtintAt.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgBooking_PtintAt, "hgBooking_PtintAt")
        Me.hgBooking_PtintAt.Name = "hgBooking_PtintAt"
        'hgBooking_PtintAt.Panel
        Me.hgBooking_PtintAt.Panel.Controls.Add(Me.nudBooking)
        Me.hgBooking_PtintAt.Panel.Controls.Add(Me.lblCopies_Booking)
        Me.hgBooking_PtintAt.Panel.Controls.Add(Me.cboFolio_BookingPrintAdd)
        Me.hgBooking_PtintAt.Panel.Controls.Add(Me.chkbtnBookingPrintAdd)
        Me.hgBooking_PtintAt.ValuesPrimary.Heading = resources.GetString("hgBooking_PtintAt.ValuesPrimary.Heading")
        Me.hgBooking_PtintAt.ValuesPrimary.Image = Nothing
        'nudBooking
        Me.nudBooking.AlwaysActive = False
        Me.nudBooking.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nudBooking, "nudBooking")
        Me.nudBooking.Name = "nudBooking"
        Me.nudBooking.ReadOnly = True
        'lblCopies_Booking
        resources.ApplyResources(Me.lblCopies_Booking, "lblCopies_Booking")
        Me.lblCopies_Booking.Name = "lblCopies_Booking"
        Me.lblCopies_Booking.Values.Text = resources.GetString("lblCopies_Booking.Values.Text")
        'cboFolio_BookingPrintAdd
        Me.cboFolio_BookingPrintAdd.AlwaysActive = False
        Me.cboFolio_BookingPrintAdd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFolio_BookingPrintAdd.DropDownWidth = 127
        Me.cboFolio_BookingPrintAdd.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFolio_BookingPrintAdd, "cboFolio_BookingPrintAdd")
        Me.cboFolio_BookingPrintAdd.Name = "cboFolio_BookingPrintAdd"
        'chkbtnBookingPrintAdd
        resources.ApplyResources(Me.chkbtnBookingPrintAdd, "chkbtnBookingPrintAdd")
        Me.chkbtnBookingPrintAdd.Name = "chkbtnBookingPrintAdd"
        Me.chkbtnBookingPrintAdd.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.chkbtnBookingPrintAdd.Values.Text = resources.GetString("chkbtnBookingPrintAdd.Values.Text")
        'tbpPrintEMailReservation
        Me.tbpPrintEMailReservation.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpPrintEMailReservation.Controls.Add(Me.hgPrintReservationOption)
        Me.tbpPrintEMailReservation.Flags = 65535
        Me.tbpPrintEMailReservation.LastVisibleSet = True
        Me.tbpPrintEMailReservation.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpPrintEMailReservation.Name = "tbpPrintEMailReservation"
        resources.ApplyResources(Me.tbpPrintEMailReservation, "tbpPrintEMailReservation")
        Me.tbpPrintEMailReservation.UniqueName = "b0cd5597ad964f7da6264261a9b52d2f"
        'tbpPrintEmailCheckIn
        Me.tbpPrintEmailCheckIn.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpPrintEmailCheckIn.Controls.Add(Me.hgPrintCheckInOption)
        Me.tbpPrintEmailCheckIn.Flags = 65535
        Me.tbpPrintEmailCheckIn.LastVisibleSet = True
        Me.tbpPrintEmailCheckIn.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpPrintEmailCheckIn.Name = "tbpPrintEmailCheckIn"
        resources.ApplyResources(Me.tbpPrintEmailCheckIn, "tbpPrintEmailCheckIn")
        Me.tbpPrintEmailCheckIn.UniqueName = "a0cf92d269f3480f8e181d2f33b5196d"
        'tbpFolioDisplayOptions
        Me.tbpFolioDisplayOptions.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpFolioDisplayOptions.Controls.Add(Me.nduCopies)
        Me.tbpFolioDisplayOptions.Controls.Add(Me.lblCopies_CheckIn)
        Me.tbpFolioDisplayOptions.Controls.Add(Me.cboDefaultFolio)
        Me.tbpFolioDisplayOptions.Controls.Add(Me.lblDefault)
        Me.tbpFolioDisplayOptions.Controls.Add(Me.hgFolioOptions)
        Me.tbpFolioDisplayOptions.Flags = 65534
        Me.tbpFolioDisplayOptions.LastVisibleSet = True
        Me.tbpFolioDisplayOptions.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpFolioDisplayOptions.Name = "tbpFolioDisplayOptions"
        resources.ApplyResources(Me.tbpFolioDisplayOptions, "tbpFolioDisplayOptions")
        Me.tbpFolioDisplayOptions.UniqueName = "35457e9480a24d15a7b534d47292fc81"
        'nduCopies
        Me.nduCopies.AlwaysActive = False
        Me.nduCopies.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduCopies, "nduCopies")
        Me.nduCopies.Name = "nduCopies"
        Me.nduCopies.ReadOnly = True
        'lblCopies_CheckIn
        resources.ApplyResources(Me.lblCopies_CheckIn, "lblCopies_CheckIn")
        Me.lblCopies_CheckIn.Name = "lblCopies_CheckIn"
        Me.lblCopies_CheckIn.Values.Text = resources.GetString("lblCopies_CheckIn.Values.Text")
        'cboDefaultFolio
        Me.cboDefaultFolio.AlwaysActive = False
        Me.cboDefaultFolio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultFolio.DropDownWidth = 127
        Me.cboDefaultFolio.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboDefaultFolio, "cboDefaultFolio")
        Me.cboDefaultFolio.Name = "cboDefaultFolio"
        'lblDefault
        resources.ApplyResources(Me.lblDefault, "lblDefault")
        Me.lblDefault.Name = "lblDefault"
        Me.lblDefault.Values.Text = resources.GetString("lblDefault.Values.Text")
        'hgFolioOptions
        Me.hgFolioOptions.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgFolioOptions.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgFolioOptions, "hgFolioOptions")
        Me.hgFolioOptions.Name = "hgFolioOptions"
        'hgFolioOptions.Panel
        Me.hgFolioOptions.Panel.Controls.Add(Me.chkDisplayDeletedCardPayment)
        Me.hgFolioOptions.Panel.Controls.Add(Me.chkShowChkOutTime)
        Me.hgFolioOptions.Panel.Controls.Add(Me.chkShowPlanType)
        Me.hgFolioOptions.Panel.Controls.Add(Me.chkShowBusinessSource)
        Me.hgFolioOptions.Panel.Controls.Add(Me.chkShowGuestSignature)
        Me.hgFolioOptions.Panel.Controls.Add(Me.chkShowDeskClerk)
        Me.hgFolioOptions.Panel.Controls.Add(Me.chkShowFolioNo)
        Me.hgFolioOptions.ValuesPrimary.Heading = resources.GetString("hgFolioOptions.ValuesPrimary.Heading")
        Me.hgFolioOptions.ValuesPrimary.Image = Nothing
        'chkDisplayDeletedCardPayment
        resources.ApplyResources(Me.chkDisplayDeletedCardPayment, "chkDisplayDeletedCardPayment")
        Me.chkDisplayDeletedCardPayment.Name = "chkDisplayDeletedCardPayment"
        Me.chkDisplayDeletedCardPayment.Values.Text = resources.GetString("chkDisplayDeletedCardPayment.Values.Text")
        'chkShowChkOutTime
        resources.ApplyResources(Me.chkShowChkOutTime, "chkShowChkOutTime")
        Me.chkShowChkOutTime.Name = "chkShowChkOutTime"
        Me.chkShowChkOutTime.Values.Text = resources.GetString("chkShowChkOutTime.Values.Text")
        'chkShowPlanType
        resources.ApplyResources(Me.chkShowPlanType, "chkShowPlanType")
        Me.chkShowPlanType.Name = "chkShowPlanType"
        Me.chkShowPlanType.Values.Text = resources.GetString("chkShowPlanType.Values.Text")
        'chkShowBusinessSource
        resources.ApplyResources(Me.chkShowBusinessSource, "chkShowBusinessSource")
        Me.chkShowBusinessSource.Name = "chkShowBusinessSource"
        Me.chkShowBusinessSource.Values.Text = resources.GetString("chkShowBusinessSource.Values.Text")
        'chkShowGuestSignature
        resources.ApplyResources(Me.chkShowGuestSignature, "chkShowGuestSignature")
        Me.chkShowGuestSignature.Name = "chkShowGuestSignature"
        Me.chkShowGuestSignature.Values.Text = resources.GetString("chkShowGuestSignature.Values.Text")
        'chkShowDeskClerk
        resources.ApplyResources(Me.chkShowDeskClerk, "chkShowDeskClerk")
        Me.chkShowDeskClerk.Name = "chkShowDeskClerk"
        Me.chkShowDeskClerk.Values.Text = resources.GetString("chkShowDeskClerk.Values.Text")
        'chkShowFolioNo
        resources.ApplyResources(Me.chkShowFolioNo, "chkShowFolioNo")
        Me.chkShowFolioNo.Name = "chkShowFolioNo"
        Me.chkShowFolioNo.Values.Text = resources.GetString("chkShowFolioNo.Values.Text")
        'KryptonComboBox4
        Me.KryptonComboBox4.AlwaysActive = False
        Me.KryptonComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KryptonComboBox4.DropDownWidth = 127
        Me.KryptonComboBox4.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.KryptonComboBox4, "KryptonComboBox4")
        Me.KryptonComboBox4.Name = "KryptonComboBox4"
        'KryptonComboBox3
        Me.KryptonComboBox3.AlwaysActive = False
        Me.KryptonComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KryptonComboBox3.DropDownWidth = 127
        Me.KryptonComboBox3.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.KryptonComboBox3, "KryptonComboBox3")
        Me.KryptonComboBox3.Name = "KryptonComboBox3"
        'chkSignPadBalance
        resources.ApplyResources(Me.chkSignPadBalance, "chkSignPadBalance")
        Me.chkSignPadBalance.Name = "chkSignPadBalance"
        Me.chkSignPadBalance.Values.Text = resources.GetString("chkSignPadBalance.Values.Text")
        'SettingsForm
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.tabSetting)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SettingsForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.hgPrintCheckInOption.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgPrintCheckInOption.Panel.ResumeLayout(False)
        CType(Me.hgPrintCheckInOption, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgPrintCheckInOption.ResumeLayout(False)
        CType(Me.hgCheckIn_MailAt.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCheckIn_MailAt.Panel.ResumeLayout(False)
        Me.hgCheckIn_MailAt.Panel.PerformLayout()
        CType(Me.hgCheckIn_MailAt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCheckIn_MailAt.ResumeLayout(False)
        CType(Me.cboFolio_MailCheckOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFolio_MailCheckIn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgCheckIn_PrintAt.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCheckIn_PrintAt.Panel.ResumeLayout(False)
        Me.hgCheckIn_PrintAt.Panel.PerformLayout()
        CType(Me.hgCheckIn_PrintAt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCheckIn_PrintAt.ResumeLayout(False)
        CType(Me.cboFolio_CheckOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFolio_CheckIn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgPrintReservationOption.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgPrintReservationOption.Panel.ResumeLayout(False)
        CType(Me.hgPrintReservationOption, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgPrintReservationOption.ResumeLayout(False)
        CType(Me.hgCancelRes_MailAt.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCancelRes_MailAt.Panel.ResumeLayout(False)
        Me.hgCancelRes_MailAt.Panel.PerformLayout()
        CType(Me.hgCancelRes_MailAt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCancelRes_MailAt.ResumeLayout(False)
        CType(Me.hgReservation_MailAt.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgReservation_MailAt.Panel.ResumeLayout(False)
        Me.hgReservation_MailAt.Panel.PerformLayout()
        CType(Me.hgReservation_MailAt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgReservation_MailAt.ResumeLayout(False)
        CType(Me.cboFolio_ReservationMailAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgReservation_PrintAt.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgReservation_PrintAt.Panel.ResumeLayout(False)
        Me.hgReservation_PrintAt.Panel.PerformLayout()
        CType(Me.hgReservation_PrintAt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgReservation_PrintAt.ResumeLayout(False)
        CType(Me.cboFolio_ReservationAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbPortSetting.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPortSetting.Panel.ResumeLayout(False)
        Me.gbPortSetting.Panel.PerformLayout()
        CType(Me.gbPortSetting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPortSetting.ResumeLayout(False)
        CType(Me.cboStopBits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboParity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDataBits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBitsPerSec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbDelayTime.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDelayTime.Panel.ResumeLayout(False)
        Me.gbDelayTime.Panel.PerformLayout()
        CType(Me.gbDelayTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDelayTime.ResumeLayout(False)
        CType(Me.updCaptureDelayTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboScanner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSignPad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgUserSetting.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUserSetting.Panel.ResumeLayout(False)
        Me.hgUserSetting.Panel.PerformLayout()
        CType(Me.hgUserSetting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUserSetting.ResumeLayout(False)
        CType(Me.hgTheme.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgTheme.Panel.ResumeLayout(False)
        CType(Me.hgTheme, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgTheme.ResumeLayout(False)
        CType(Me.cboPalette, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgChangePassword.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgChangePassword.Panel.ResumeLayout(False)
        Me.hgChangePassword.Panel.PerformLayout()
        CType(Me.hgChangePassword, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgChangePassword.ResumeLayout(False)
        CType(Me.hgScreenSaver.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgScreenSaver.Panel.ResumeLayout(False)
        Me.hgScreenSaver.Panel.PerformLayout()
        CType(Me.hgScreenSaver, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgScreenSaver.ResumeLayout(False)
        CType(Me.tabSetting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSetting.ResumeLayout(False)
        CType(Me.tbpGeneralSetting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpGeneralSetting.ResumeLayout(False)
        CType(Me.hgGeneralSetting.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGeneralSetting.Panel.ResumeLayout(False)
        CType(Me.hgGeneralSetting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGeneralSetting.ResumeLayout(False)
        CType(Me.tabGeneralSetting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabGeneralSetting.ResumeLayout(False)
        CType(Me.tbpReader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpReader.ResumeLayout(False)
        Me.tbpReader.PerformLayout()
        CType(Me.tbpScanner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpScanner.ResumeLayout(False)
        Me.tbpScanner.PerformLayout()
        CType(Me.tbpSignPad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpSignPad.ResumeLayout(False)
        Me.tbpSignPad.PerformLayout()
        CType(Me.tbpOther, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpOther.ResumeLayout(False)
        Me.tbpOther.PerformLayout()
        CType(Me.tbpUserSetting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpUserSetting.ResumeLayout(False)
        CType(Me.tbpPrintEMailBooking, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpPrintEMailBooking.ResumeLayout(False)
        CType(Me.hgCancelBooking_MailAt.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCancelBooking_MailAt.Panel.ResumeLayout(False)
        Me.hgCancelBooking_MailAt.Panel.PerformLayout()
        CType(Me.hgCancelBooking_MailAt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCancelBooking_MailAt.ResumeLayout(False)
        CType(Me.hgBooking_MailAt.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBooking_MailAt.Panel.ResumeLayout(False)
        Me.hgBooking_MailAt.Panel.PerformLayout()
        CType(Me.hgBooking_MailAt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBooking_MailAt.ResumeLayout(False)
        CType(Me.cboFolio_BookingMailAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgBooking_PtintAt.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBooking_PtintAt.Panel.ResumeLayout(False)
        Me.hgBooking_PtintAt.Panel.PerformLayout()
        CType(Me.hgBooking_PtintAt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBooking_PtintAt.ResumeLayout(False)
        CType(Me.cboFolio_BookingPrintAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbpPrintEMailReservation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpPrintEMailReservation.ResumeLayout(False)
        CType(Me.tbpPrintEmailCheckIn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpPrintEmailCheckIn.ResumeLayout(False)
        CType(Me.tbpFolioDisplayOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpFolioDisplayOptions.ResumeLayout(False)
        Me.tbpFolioDisplayOptions.PerformLayout()
        CType(Me.cboDefaultFolio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgFolioOptions.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgFolioOptions.Panel.ResumeLayout(False)
        Me.hgFolioOptions.Panel.PerformLayout()
        CType(Me.hgFolioOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgFolioOptions.ResumeLayout(False)
        CType(Me.KryptonComboBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KryptonComboBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
