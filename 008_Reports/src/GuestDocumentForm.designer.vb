Partial Class GuestDocumentForm
  Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me._components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GuestDocumentForm))
    Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
    Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
    Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
    Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
    Me.hgMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
    Me.btnGuestSwipe = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
    Me.btnGuestScanID = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
    Me.btnGuestScanPassport = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
    Me.txtDocumentNoCC = New ZALDETIAPaymentGateway.pgTextBox(Me._components)
    Me.cboCardType = New ZALDETIAPaymentGateway.pgComboBox(Me._components)
    Me.cboDocumentType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
    Me.pnlCrediCard = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
    Me.chkPrimary = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
    Me.txtCCRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
    Me.txtCCState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
    Me.CardZipTextBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
    Me.txtCCCountry = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
    Me.txtCCValidTill = New ZALDETIAPaymentGateway.pgMaskedTextBox(Me._components)
    Me.txtCCCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
    Me.txtCCBillingAddress = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
    Me.txtCCname = New ZALDETIAPaymentGateway.pgTextBox(Me._components)
    Me.lnkCopyOtherAddress = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel()
    Me.chkCardPresent = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
    Me.lnkCopyHomeAddress = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel()
    Me.lblCCRemark = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.lnkCopyBusinessAddress = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel()
    Me.lblCCCountry = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.lblCopyAddressShared = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.lblCCValidTill = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.CardCvvLabel = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.CardCvvTextBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
    Me.lblZip = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.lblState = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.lblCity = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.lblCCBillingAddress = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.txtDocumentNo = New ComponentFactory.Krypton.Toolkit.KryptonMaskedTextBox()
    Me.pnlDocument = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
    Me.dtpValidFrom = New System.Windows.Forms.DateTimePicker()
    Me.dtpExpireDate = New System.Windows.Forms.DateTimePicker()
    Me.lblValidTill = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.txtName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
    Me.txtIssuePlace = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
    Me.dtpIssueDate = New System.Windows.Forms.DateTimePicker()
    Me.dtpValidTill = New System.Windows.Forms.DateTimePicker()
    Me.lblExpireDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.lblIssueBy = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.lblIDState = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.lblName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.lblRemark = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.txtCountry = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
    Me.lblValidFrom = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.txtIssueBy = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
    Me.lblIssueDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.lblCountry = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.txtRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
    Me.txtCardValidTill = New ComponentFactory.Krypton.Toolkit.KryptonMaskedTextBox()
    Me.lblExtension = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.lblDocumentType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.lblDocumentNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
    Me.txtSwipeCardCC = New ZALDETIAPaymentGateway.pgTextBox(Me._components)
    Me.txtSwipeCard = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
    Me.timerSwipeCard = New System.Windows.Forms.Timer(Me._components)
    Me.hgImage = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
    Me.btnAddImage = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
    Me.btnRemoveImage = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
    Me.btnFlipImage = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
    Me.btnPrintImage = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
    Me.btnSavaAsImage = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
    Me.picDocumentImage = New System.Windows.Forms.PictureBox()
    Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
    Me.printImageDocument = New System.Drawing.Printing.PrintDocument()
    Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
    CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.gbButtons.Panel.SuspendLayout()
    Me.gbButtons.SuspendLayout()
    CType(Me.hgMain, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.hgMain.Panel.SuspendLayout()
    Me.hgMain.SuspendLayout()
    CType(Me.cboDocumentType, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.pnlCrediCard, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlCrediCard.SuspendLayout()
    CType(Me.pnlDocument, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlDocument.SuspendLayout()
    CType(Me.hgImage, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.hgImage.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.hgImage.Panel.SuspendLayout()
    Me.hgImage.SuspendLayout()
    CType(Me.picDocumentImage, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'gbButtons
    '
    resources.ApplyResources(Me.gbButtons, "gbButtons")
    Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.HeaderStrong
    Me.gbButtons.Name = "gbButtons"
    '
    'gbButtons.Panel
    '
    Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
    Me.gbButtons.Panel.Controls.Add(Me.btnSave)
    Me.gbButtons.Panel.Controls.Add(Me.btnSaveClose)
    '
    'btnCancel
    '
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    resources.ApplyResources(Me.btnCancel, "btnCancel")
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
    '
    'btnSave
    '
    resources.ApplyResources(Me.btnSave, "btnSave")
    Me.btnSave.Name = "btnSave"
    Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
    '
    'btnSaveClose
    '
    resources.ApplyResources(Me.btnSaveClose, "btnSaveClose")
    Me.btnSaveClose.Name = "btnSaveClose"
    Me.btnSaveClose.Values.Text = resources.GetString("btnSaveClose.Values.Text")
    '
    'hgMain
    '
    Me.hgMain.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnGuestSwipe, Me.btnGuestScanID, Me.btnGuestScanPassport})
    resources.ApplyResources(Me.hgMain, "hgMain")
    Me.hgMain.HeaderVisibleSecondary = False
    Me.hgMain.Name = "hgMain"
    '
    'hgMain.Panel
    '
    Me.hgMain.Panel.Controls.Add(Me.txtDocumentNoCC)
    Me.hgMain.Panel.Controls.Add(Me.cboCardType)
    Me.hgMain.Panel.Controls.Add(Me.cboDocumentType)
    Me.hgMain.Panel.Controls.Add(Me.pnlCrediCard)
    Me.hgMain.Panel.Controls.Add(Me.txtDocumentNo)
    Me.hgMain.Panel.Controls.Add(Me.pnlDocument)
    Me.hgMain.Panel.Controls.Add(Me.lblExtension)
    Me.hgMain.Panel.Controls.Add(Me.lblDocumentType)
    Me.hgMain.Panel.Controls.Add(Me.lblDocumentNo)
    Me.hgMain.Panel.Controls.Add(Me.txtSwipeCardCC)
    Me.hgMain.Panel.Controls.Add(Me.txtSwipeCard)
    Me.hgMain.ValuesPrimary.Heading = resources.GetString("hgMain.ValuesPrimary.Heading")
    Me.hgMain.ValuesPrimary.Image = Nothing
    '
    'btnGuestSwipe
    '
    resources.ApplyResources(Me.btnGuestSwipe, "btnGuestSwipe")
    Me.btnGuestSwipe.UniqueName = "f6abc157ad004ff7b7c959bcb4f36de8"
    '
    'btnGuestScanID
    '
    resources.ApplyResources(Me.btnGuestScanID, "btnGuestScanID")
    Me.btnGuestScanID.UniqueName = "8d84444cb600499aa996520460b60bdb"
    '
    'btnGuestScanPassport
    '
    resources.ApplyResources(Me.btnGuestScanPassport, "btnGuestScanPassport")
    Me.btnGuestScanPassport.UniqueName = "1df1f39b2316468c87b28c93bb68651c"
    '
    'txtDocumentNoCC
    '
    Me.txtDocumentNoCC.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.All
    Me.txtDocumentNoCC.ControlGroup = ""
    Me.txtDocumentNoCC.IsFirstNameFirst = False
    resources.ApplyResources(Me.txtDocumentNoCC, "txtDocumentNoCC")
    Me.txtDocumentNoCC.Name = "txtDocumentNoCC"
    Me.txtDocumentNoCC.SwipeString = ""
    Me.txtDocumentNoCC.SwipeStringProcessInterval = 2000
    Me.txtDocumentNoCC.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.OTHER
    '
    'cboCardType
    '
    Me.cboCardType.CardType = ZALDETIAPaymentGateway.pgComboBox.CardTypes.All
    Me.cboCardType.ComboBoxType = ZALDETIAPaymentGateway.pgComboBox.ComboBoxTypes.OTHER
    Me.cboCardType.ControlGroup = ""
    Me.cboCardType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboCardType.FormattingEnabled = True
    Me.cboCardType.IsFirstNameFirst = False
    resources.ApplyResources(Me.cboCardType, "cboCardType")
    Me.cboCardType.Name = "cboCardType"
    '
    'cboDocumentType
    '
    Me.cboDocumentType.AlwaysActive = False
    Me.cboDocumentType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboDocumentType.DropDownWidth = 150
    Me.cboDocumentType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.cboDocumentType, "cboDocumentType")
    Me.cboDocumentType.Name = "cboDocumentType"
    '
    'pnlCrediCard
    '
    Me.pnlCrediCard.Controls.Add(Me.chkPrimary)
    Me.pnlCrediCard.Controls.Add(Me.txtCCRemark)
    Me.pnlCrediCard.Controls.Add(Me.txtCCState)
    Me.pnlCrediCard.Controls.Add(Me.CardZipTextBox)
    Me.pnlCrediCard.Controls.Add(Me.txtCCCountry)
    Me.pnlCrediCard.Controls.Add(Me.txtCCValidTill)
    Me.pnlCrediCard.Controls.Add(Me.txtCCCity)
    Me.pnlCrediCard.Controls.Add(Me.txtCCBillingAddress)
    Me.pnlCrediCard.Controls.Add(Me.txtCCname)
    Me.pnlCrediCard.Controls.Add(Me.lnkCopyOtherAddress)
    Me.pnlCrediCard.Controls.Add(Me.chkCardPresent)
    Me.pnlCrediCard.Controls.Add(Me.lnkCopyHomeAddress)
    Me.pnlCrediCard.Controls.Add(Me.lblCCRemark)
    Me.pnlCrediCard.Controls.Add(Me.lnkCopyBusinessAddress)
    Me.pnlCrediCard.Controls.Add(Me.lblCCCountry)
    Me.pnlCrediCard.Controls.Add(Me.lblCopyAddressShared)
    Me.pnlCrediCard.Controls.Add(Me.lblCCValidTill)
    Me.pnlCrediCard.Controls.Add(Me.CardCvvLabel)
    Me.pnlCrediCard.Controls.Add(Me.CardCvvTextBox)
    Me.pnlCrediCard.Controls.Add(Me.lblZip)
    Me.pnlCrediCard.Controls.Add(Me.lblState)
    Me.pnlCrediCard.Controls.Add(Me.lblCity)
    Me.pnlCrediCard.Controls.Add(Me.lblCCBillingAddress)
    Me.pnlCrediCard.Controls.Add(Me.KryptonLabel1)
    resources.ApplyResources(Me.pnlCrediCard, "pnlCrediCard")
    Me.pnlCrediCard.Name = "pnlCrediCard"
    '
    'chkPrimary
    '
    Me.chkPrimary.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
    resources.ApplyResources(Me.chkPrimary, "chkPrimary")
    Me.chkPrimary.Name = "chkPrimary"
    Me.chkPrimary.Values.Text = resources.GetString("chkPrimary.Values.Text")
    '
    'txtCCRemark
    '
    Me.txtCCRemark.AlwaysActive = False
    Me.txtCCRemark.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.txtCCRemark, "txtCCRemark")
    Me.txtCCRemark.Name = "txtCCRemark"
    '
    'txtCCState
    '
    Me.txtCCState.AlwaysActive = False
    Me.txtCCState.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.txtCCState, "txtCCState")
    Me.txtCCState.Name = "txtCCState"
    '
    'CardZipTextBox
    '
    Me.CardZipTextBox.AlwaysActive = False
    Me.CardZipTextBox.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.CardZipTextBox, "txtCCZip")
    Me.CardZipTextBox.Name = "txtCCZip"
    '
    'txtCCCountry
    '
    Me.txtCCCountry.AlwaysActive = False
    Me.txtCCCountry.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.txtCCCountry, "txtCCCountry")
    Me.txtCCCountry.Name = "txtCCCountry"
    '
    'txtCCValidTill
    '
    Me.txtCCValidTill.ControlGroup = ""
    resources.ApplyResources(Me.txtCCValidTill, "txtCCValidTill")
    Me.txtCCValidTill.Name = "txtCCValidTill"
    Me.txtCCValidTill.Seperator = ZALDETIAPaymentGateway.pgMaskedTextBox.Seperators.GENERAL
    Me.txtCCValidTill.Tag = "Line:Card Expiration Dateline"
    '
    'txtCCCity
    '
    Me.txtCCCity.AlwaysActive = False
    Me.txtCCCity.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.txtCCCity, "txtCCCity")
    Me.txtCCCity.Name = "txtCCCity"
    '
    'txtCCBillingAddress
    '
    Me.txtCCBillingAddress.AlwaysActive = False
    Me.txtCCBillingAddress.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.txtCCBillingAddress, "txtCCBillingAddress")
    Me.txtCCBillingAddress.Name = "txtCCBillingAddress"
    '
    'txtCCname
    '
    Me.txtCCname.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.All
    Me.txtCCname.ControlGroup = ""
    Me.txtCCname.IsFirstNameFirst = False
    resources.ApplyResources(Me.txtCCname, "txtCCname")
    Me.txtCCname.Name = "txtCCname"
    Me.txtCCname.SwipeString = ""
    Me.txtCCname.SwipeStringProcessInterval = 2000
    Me.txtCCname.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.OTHER
    '
    'lnkCopyOtherAddress
    '
    resources.ApplyResources(Me.lnkCopyOtherAddress, "lnkCopyOtherAddress")
    Me.lnkCopyOtherAddress.Name = "lnkCopyOtherAddress"
    Me.lnkCopyOtherAddress.Values.Text = resources.GetString("lnkCopyOtherAddress.Values.Text")
    '
    'chkCardPresent
    '
    Me.chkCardPresent.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
    resources.ApplyResources(Me.chkCardPresent, "chkCardPresent")
    Me.chkCardPresent.Name = "chkCardPresent"
    Me.chkCardPresent.Values.Text = resources.GetString("chkCardPresent.Values.Text")
    '
    'lnkCopyHomeAddress
    '
    resources.ApplyResources(Me.lnkCopyHomeAddress, "lnkCopyHomeAddress")
    Me.lnkCopyHomeAddress.Name = "lnkCopyHomeAddress"
    Me.lnkCopyHomeAddress.Values.Text = resources.GetString("lnkCopyHomeAddress.Values.Text")
    '
    'lblCCRemark
    '
    resources.ApplyResources(Me.lblCCRemark, "lblCCRemark")
    Me.lblCCRemark.Name = "lblCCRemark"
    Me.lblCCRemark.Values.Text = resources.GetString("lblCCRemark.Values.Text")
    '
    'lnkCopyBusinessAddress
    '
    resources.ApplyResources(Me.lnkCopyBusinessAddress, "lnkCopyBusinessAddress")
    Me.lnkCopyBusinessAddress.Name = "lnkCopyBusinessAddress"
    Me.lnkCopyBusinessAddress.Values.Text = resources.GetString("lnkCopyBusinessAddress.Values.Text")
    '
    'lblCCCountry
    '
    resources.ApplyResources(Me.lblCCCountry, "lblCCCountry")
    Me.lblCCCountry.Name = "lblCCCountry"
    Me.lblCCCountry.Values.Text = resources.GetString("lblCCCountry.Values.Text")
    '
    'lblCopyAddressShared
    '
    resources.ApplyResources(Me.lblCopyAddressShared, "lblCopyAddressShared")
    Me.lblCopyAddressShared.Name = "lblCopyAddressShared"
    Me.lblCopyAddressShared.StateCommon.ShortText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblCopyAddressShared.Values.Text = resources.GetString("lblCopyAddressShared.Values.Text")
    '
    'lblCCValidTill
    '
    resources.ApplyResources(Me.lblCCValidTill, "lblCCValidTill")
    Me.lblCCValidTill.Name = "lblCCValidTill"
    Me.lblCCValidTill.Values.Text = resources.GetString("lblCCValidTill.Values.Text")
    '
    'CardCvvLabel
    '
    resources.ApplyResources(Me.CardCvvLabel, "lblCCVNo")
    Me.CardCvvLabel.Name = "lblCCVNo"
    Me.CardCvvLabel.Values.Text = resources.GetString("lblCCVNo.Values.Text")
    '
    'CardCvvTextBox
    '
    Me.CardCvvTextBox.AlwaysActive = False
    Me.CardCvvTextBox.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.CardCvvTextBox, "txtCCVno")
    Me.CardCvvTextBox.Name = "txtCCVno"
    '
    'lblZip
    '
    resources.ApplyResources(Me.lblZip, "lblZip")
    Me.lblZip.Name = "lblZip"
    Me.lblZip.Values.Text = resources.GetString("lblZip.Values.Text")
    '
    'lblState
    '
    resources.ApplyResources(Me.lblState, "lblState")
    Me.lblState.Name = "lblState"
    Me.lblState.Values.Text = resources.GetString("lblState.Values.Text")
    '
    'lblCity
    '
    resources.ApplyResources(Me.lblCity, "lblCity")
    Me.lblCity.Name = "lblCity"
    Me.lblCity.Values.Text = resources.GetString("lblCity.Values.Text")
    '
    'lblCCBillingAddress
    '
    resources.ApplyResources(Me.lblCCBillingAddress, "lblCCBillingAddress")
    Me.lblCCBillingAddress.Name = "lblCCBillingAddress"
    Me.lblCCBillingAddress.Values.Text = resources.GetString("lblCCBillingAddress.Values.Text")
    '
    'KryptonLabel1
    '
    resources.ApplyResources(Me.KryptonLabel1, "KryptonLabel1")
    Me.KryptonLabel1.Name = "KryptonLabel1"
    Me.KryptonLabel1.Values.Text = resources.GetString("KryptonLabel1.Values.Text")
    '
    'txtDocumentNo
    '
    Me.txtDocumentNo.AlwaysActive = False
    Me.txtDocumentNo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.txtDocumentNo, "txtDocumentNo")
    Me.txtDocumentNo.Name = "txtDocumentNo"
    '
    'pnlDocument
    '
    Me.pnlDocument.Controls.Add(Me.dtpValidFrom)
    Me.pnlDocument.Controls.Add(Me.dtpExpireDate)
    Me.pnlDocument.Controls.Add(Me.lblValidTill)
    Me.pnlDocument.Controls.Add(Me.txtName)
    Me.pnlDocument.Controls.Add(Me.txtIssuePlace)
    Me.pnlDocument.Controls.Add(Me.dtpIssueDate)
    Me.pnlDocument.Controls.Add(Me.dtpValidTill)
    Me.pnlDocument.Controls.Add(Me.lblExpireDate)
    Me.pnlDocument.Controls.Add(Me.lblIssueBy)
    Me.pnlDocument.Controls.Add(Me.lblIDState)
    Me.pnlDocument.Controls.Add(Me.lblName)
    Me.pnlDocument.Controls.Add(Me.lblRemark)
    Me.pnlDocument.Controls.Add(Me.txtCountry)
    Me.pnlDocument.Controls.Add(Me.lblValidFrom)
    Me.pnlDocument.Controls.Add(Me.txtIssueBy)
    Me.pnlDocument.Controls.Add(Me.lblIssueDate)
    Me.pnlDocument.Controls.Add(Me.lblCountry)
    Me.pnlDocument.Controls.Add(Me.txtRemark)
    Me.pnlDocument.Controls.Add(Me.txtCardValidTill)
    resources.ApplyResources(Me.pnlDocument, "pnlDocument")
    Me.pnlDocument.Name = "pnlDocument"
    '
    'dtpValidFrom
    '
    Me.dtpValidFrom.Checked = False
    resources.ApplyResources(Me.dtpValidFrom, "dtpValidFrom")
    Me.dtpValidFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.dtpValidFrom.Name = "dtpValidFrom"
    Me.dtpValidFrom.ShowCheckBox = True
    Me.dtpValidFrom.Value = New Date(2007, 8, 7, 0, 0, 0, 0)
    '
    'dtpExpireDate
    '
    Me.dtpExpireDate.Checked = False
    resources.ApplyResources(Me.dtpExpireDate, "dtpExpireDate")
    Me.dtpExpireDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.dtpExpireDate.Name = "dtpExpireDate"
    Me.dtpExpireDate.ShowCheckBox = True
    Me.dtpExpireDate.Value = New Date(2007, 8, 7, 0, 0, 0, 0)
    '
    'lblValidTill
    '
    resources.ApplyResources(Me.lblValidTill, "lblValidTill")
    Me.lblValidTill.Name = "lblValidTill"
    Me.lblValidTill.Values.Text = resources.GetString("lblValidTill.Values.Text")
    '
    'txtName
    '
    Me.txtName.AlwaysActive = False
    Me.txtName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.txtName, "txtName")
    Me.txtName.Name = "txtName"
    '
    'txtIssuePlace
    '
    Me.txtIssuePlace.AlwaysActive = False
    Me.txtIssuePlace.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.txtIssuePlace, "txtIssuePlace")
    Me.txtIssuePlace.Name = "txtIssuePlace"
    '
    'dtpIssueDate
    '
    Me.dtpIssueDate.Checked = False
    resources.ApplyResources(Me.dtpIssueDate, "dtpIssueDate")
    Me.dtpIssueDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.dtpIssueDate.Name = "dtpIssueDate"
    Me.dtpIssueDate.ShowCheckBox = True
    Me.dtpIssueDate.Value = New Date(2007, 8, 7, 0, 0, 0, 0)
    '
    'dtpValidTill
    '
    Me.dtpValidTill.Checked = False
    resources.ApplyResources(Me.dtpValidTill, "dtpValidTill")
    Me.dtpValidTill.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.dtpValidTill.Name = "dtpValidTill"
    Me.dtpValidTill.ShowCheckBox = True
    Me.dtpValidTill.Value = New Date(2007, 8, 7, 0, 0, 0, 0)
    '
    'lblExpireDate
    '
    resources.ApplyResources(Me.lblExpireDate, "lblExpireDate")
    Me.lblExpireDate.Name = "lblExpireDate"
    Me.lblExpireDate.Values.Text = resources.GetString("lblExpireDate.Values.Text")
    '
    'lblIssueBy
    '
    resources.ApplyResources(Me.lblIssueBy, "lblIssueBy")
    Me.lblIssueBy.Name = "lblIssueBy"
    Me.lblIssueBy.Values.Text = resources.GetString("lblIssueBy.Values.Text")
    '
    'lblIDState
    '
    resources.ApplyResources(Me.lblIDState, "lblIDState")
    Me.lblIDState.Name = "lblIDState"
    Me.lblIDState.Values.Text = resources.GetString("lblIDState.Values.Text")
    '
    'lblName
    '
    resources.ApplyResources(Me.lblName, "lblName")
    Me.lblName.Name = "lblName"
    Me.lblName.Values.Text = resources.GetString("lblName.Values.Text")
    '
    'lblRemark
    '
    resources.ApplyResources(Me.lblRemark, "lblRemark")
    Me.lblRemark.Name = "lblRemark"
    Me.lblRemark.Values.Text = resources.GetString("lblRemark.Values.Text")
    '
    'txtCountry
    '
    Me.txtCountry.AlwaysActive = False
    Me.txtCountry.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.txtCountry, "txtCountry")
    Me.txtCountry.Name = "txtCountry"
    '
    'lblValidFrom
    '
    resources.ApplyResources(Me.lblValidFrom, "lblValidFrom")
    Me.lblValidFrom.Name = "lblValidFrom"
    Me.lblValidFrom.Values.Text = resources.GetString("lblValidFrom.Values.Text")
    '
    'txtIssueBy
    '
    Me.txtIssueBy.AlwaysActive = False
    Me.txtIssueBy.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.txtIssueBy, "txtIssueBy")
    Me.txtIssueBy.Name = "txtIssueBy"
    '
    'lblIssueDate
    '
    resources.ApplyResources(Me.lblIssueDate, "lblIssueDate")
    Me.lblIssueDate.Name = "lblIssueDate"
    Me.lblIssueDate.Values.Text = resources.GetString("lblIssueDate.Values.Text")
    '
    'lblCountry
    '
    resources.ApplyResources(Me.lblCountry, "lblCountry")
    Me.lblCountry.Name = "lblCountry"
    Me.lblCountry.Values.Text = resources.GetString("lblCountry.Values.Text")
    '
    'txtRemark
    '
    Me.txtRemark.AlwaysActive = False
    Me.txtRemark.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.txtRemark, "txtRemark")
    Me.txtRemark.Name = "txtRemark"
    '
    'txtCardValidTill
    '
    Me.txtCardValidTill.AlwaysActive = False
    Me.txtCardValidTill.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.txtCardValidTill, "txtCardValidTill")
    Me.txtCardValidTill.Name = "txtCardValidTill"
    '
    'lblExtension
    '
    resources.ApplyResources(Me.lblExtension, "lblExtension")
    Me.lblExtension.Name = "lblExtension"
    Me.lblExtension.Values.Text = resources.GetString("lblExtension.Values.Text")
    '
    'lblDocumentType
    '
    resources.ApplyResources(Me.lblDocumentType, "lblDocumentType")
    Me.lblDocumentType.Name = "lblDocumentType"
    Me.lblDocumentType.Values.Text = resources.GetString("lblDocumentType.Values.Text")
    '
    'lblDocumentNo
    '
    resources.ApplyResources(Me.lblDocumentNo, "lblDocumentNo")
    Me.lblDocumentNo.Name = "lblDocumentNo"
    Me.lblDocumentNo.Values.Text = resources.GetString("lblDocumentNo.Values.Text")
    '
    'txtSwipeCardCC
    '
    Me.txtSwipeCardCC.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.All
    Me.txtSwipeCardCC.ControlGroup = ""
    Me.txtSwipeCardCC.IsFirstNameFirst = False
    resources.ApplyResources(Me.txtSwipeCardCC, "txtSwipeCardCC")
    Me.txtSwipeCardCC.Name = "txtSwipeCardCC"
    Me.txtSwipeCardCC.SwipeString = ""
    Me.txtSwipeCardCC.SwipeStringProcessInterval = 2000
    Me.txtSwipeCardCC.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.OTHER
    '
    'txtSwipeCard
    '
    Me.txtSwipeCard.AlwaysActive = False
    Me.txtSwipeCard.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.txtSwipeCard, "txtSwipeCard")
    Me.txtSwipeCard.Name = "txtSwipeCard"
    Me.txtSwipeCard.TabStop = False
    '
    'hgImage
    '
    Me.hgImage.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnAddImage, Me.btnRemoveImage, Me.btnFlipImage, Me.btnPrintImage, Me.btnSavaAsImage})
    resources.ApplyResources(Me.hgImage, "hgImage")
    Me.hgImage.HeaderVisibleSecondary = False
    Me.hgImage.Name = "hgImage"
    '
    'hgImage.Panel
    '
    Me.hgImage.Panel.Controls.Add(Me.picDocumentImage)
    Me.hgImage.ValuesPrimary.Heading = resources.GetString("hgImage.ValuesPrimary.Heading")
    Me.hgImage.ValuesPrimary.Image = Nothing
    '
    'btnAddImage
    '
    resources.ApplyResources(Me.btnAddImage, "btnAddImage")
    Me.btnAddImage.UniqueName = "757eccd61aa34f40972390b3b7db5a74"
    '
    'btnRemoveImage
    '
    resources.ApplyResources(Me.btnRemoveImage, "btnRemoveImage")
    Me.btnRemoveImage.UniqueName = "45cbfe267e6943038e776680de47c3aa"
    '
    'btnFlipImage
    '
    resources.ApplyResources(Me.btnFlipImage, "btnFlipImage")
    Me.btnFlipImage.UniqueName = "8e0d4d1e315f4a06862c18043f4a4a1b"
    '
    'btnPrintImage
    '
    resources.ApplyResources(Me.btnPrintImage, "btnPrintImage")
    Me.btnPrintImage.UniqueName = "03292a243b694907aeaa0b5e02e00ebd"
    '
    'btnSavaAsImage
    '
    resources.ApplyResources(Me.btnSavaAsImage, "btnSavaAsImage")
    Me.btnSavaAsImage.UniqueName = "e1fa5c49b3b640e78536af59880564ea"
    '
    'picDocumentImage
    '
    Me.picDocumentImage.BackColor = System.Drawing.Color.White
    resources.ApplyResources(Me.picDocumentImage, "picDocumentImage")
    Me.picDocumentImage.Name = "picDocumentImage"
    Me.picDocumentImage.TabStop = False
    '
    'OpenFileDialog1
    '
    Me.OpenFileDialog1.FileName = "OpenFileDialog1"
    '
    'GuestDocumentForm
    '
    Me.AcceptButton = Me.btnSave
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.CancelButton = Me.btnCancel
    resources.ApplyResources(Me, "$this")
    Me.Controls.Add(Me.hgMain)
    Me.Controls.Add(Me.hgImage)
    Me.Controls.Add(Me.gbButtons)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "iz"
    Me.ShowInTaskbar = False
    CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
    Me.gbButtons.Panel.ResumeLayout(False)
    CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
    Me.gbButtons.ResumeLayout(False)
    CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
    Me.hgMain.Panel.ResumeLayout(False)
    Me.hgMain.Panel.PerformLayout()
    CType(Me.hgMain, System.ComponentModel.ISupportInitialize).EndInit()
    Me.hgMain.ResumeLayout(False)
    CType(Me.cboDocumentType, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.pnlCrediCard, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlCrediCard.ResumeLayout(False)
    Me.pnlCrediCard.PerformLayout()
    CType(Me.pnlDocument, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlDocument.ResumeLayout(False)
    Me.pnlDocument.PerformLayout()
    CType(Me.hgImage.Panel, System.ComponentModel.ISupportInitialize).EndInit()
    Me.hgImage.Panel.ResumeLayout(False)
    CType(Me.hgImage, System.ComponentModel.ISupportInitialize).EndInit()
    Me.hgImage.ResumeLayout(False)
    CType(Me.picDocumentImage, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub 

End Class
