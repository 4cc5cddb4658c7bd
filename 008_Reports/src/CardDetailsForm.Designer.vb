<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CardDetailsForm
#Region "Windows Form Designer generated code "
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CardDetailsForm))
        Me.KryptonGroup1 = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgCCInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.txtCardType = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        Me.txtValidTill = New ZALDETIAPaymentGateway.pgMaskedTextBox(Me.components)
        Me.txtCountry = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.chkIsCardPresent = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.txtGuestName = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        Me.txtCardNo = New ZALDETIAPaymentGateway.pgTextBox(Me.components)
        Me.lblZip = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblCity = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblAddress = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtZipCode = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtAddress = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblguestName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblCardNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblCountry = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblState = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblCardValidTill = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblCardType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        CType(Me.KryptonGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonGroup1.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonGroup1.Panel.SuspendLayout()
        Me.KryptonGroup1.SuspendLayout()
        CType(Me.hgCCInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCCInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgCCInfo.Panel.SuspendLayout()
        Me.hgCCInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'KryptonGroup1
        '
        resources.ApplyResources(Me.KryptonGroup1, "KryptonGroup1")
        Me.KryptonGroup1.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.KryptonGroup1.Name = "KryptonGroup1"
        '
        'KryptonGroup1.Panel
        '
        Me.KryptonGroup1.Panel.Controls.Add(Me.btnClose)
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'hgCCInfo
        '
        resources.ApplyResources(Me.hgCCInfo, "hgCCInfo")
        Me.hgCCInfo.HeaderVisiblePrimary = False
        Me.hgCCInfo.HeaderVisibleSecondary = False
        Me.hgCCInfo.Name = "hgCCInfo"
        '
        'hgCCInfo.Panel
        '
        Me.hgCCInfo.Panel.Controls.Add(Me.txtCardType)
        Me.hgCCInfo.Panel.Controls.Add(Me.txtValidTill)
        Me.hgCCInfo.Panel.Controls.Add(Me.txtCountry)
        Me.hgCCInfo.Panel.Controls.Add(Me.txtState)
        Me.hgCCInfo.Panel.Controls.Add(Me.chkIsCardPresent)
        Me.hgCCInfo.Panel.Controls.Add(Me.txtGuestName)
        Me.hgCCInfo.Panel.Controls.Add(Me.txtCardNo)
        Me.hgCCInfo.Panel.Controls.Add(Me.lblZip)
        Me.hgCCInfo.Panel.Controls.Add(Me.lblCity)
        Me.hgCCInfo.Panel.Controls.Add(Me.lblAddress)
        Me.hgCCInfo.Panel.Controls.Add(Me.txtZipCode)
        Me.hgCCInfo.Panel.Controls.Add(Me.txtCity)
        Me.hgCCInfo.Panel.Controls.Add(Me.txtAddress)
        Me.hgCCInfo.Panel.Controls.Add(Me.lblguestName)
        Me.hgCCInfo.Panel.Controls.Add(Me.lblCardNo)
        Me.hgCCInfo.Panel.Controls.Add(Me.lblCountry)
        Me.hgCCInfo.Panel.Controls.Add(Me.lblState)
        Me.hgCCInfo.Panel.Controls.Add(Me.lblCardValidTill)
        Me.hgCCInfo.Panel.Controls.Add(Me.lblCardType)
        Me.hgCCInfo.ValuesPrimary.Image = Nothing
        '
        'txtCardType
        '
        Me.txtCardType.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.Visa
        Me.txtCardType.ControlGroup = ""
        Me.txtCardType.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtCardType, "txtCardType")
        Me.txtCardType.Name = "txtCardType"
        Me.txtCardType.SwipeString = ""
        Me.txtCardType.SwipeStringProcessInterval = 2000
        Me.txtCardType.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.None
        '
        'txtValidTill
        '
        Me.txtValidTill.ControlGroup = ""
        resources.ApplyResources(Me.txtValidTill, "txtValidTill")
        Me.txtValidTill.Name = "txtValidTill"
        Me.txtValidTill.Seperator = ZALDETIAPaymentGateway.pgMaskedTextBox.Seperators.ForwardSlash
        '
        'txtCountry
        '
        Me.txtCountry.AlwaysActive = False
        Me.txtCountry.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCountry, "txtCountry")
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.ReadOnly = True
        '
        'txtState
        '
        Me.txtState.AlwaysActive = False
        Me.txtState.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtState, "txtState")
        Me.txtState.Name = "txtState"
        Me.txtState.ReadOnly = True
        '
        'chkIsCardPresent
        '
        Me.chkIsCardPresent.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkIsCardPresent, "chkIsCardPresent")
        Me.chkIsCardPresent.Name = "chkIsCardPresent"
        Me.chkIsCardPresent.Values.Text = resources.GetString("chkIsCardPresent.Values.Text")
        '
        'txtGuestName
        '
        Me.txtGuestName.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.Visa
        Me.txtGuestName.ControlGroup = ""
        Me.txtGuestName.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtGuestName, "txtGuestName")
        Me.txtGuestName.Name = "txtGuestName"
        Me.txtGuestName.SwipeString = ""
        Me.txtGuestName.SwipeStringProcessInterval = 2000
        Me.txtGuestName.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.None
        '
        'txtCardNo
        '
        Me.txtCardNo.CardType = ZALDETIAPaymentGateway.pgTextBox.CardTypes.Visa
        Me.txtCardNo.ControlGroup = ""
        Me.txtCardNo.IsFirstNameFirst = False
        resources.ApplyResources(Me.txtCardNo, "txtCardNo")
        Me.txtCardNo.Name = "txtCardNo"
        Me.txtCardNo.SwipeString = ""
        Me.txtCardNo.SwipeStringProcessInterval = 2000
        Me.txtCardNo.TextBoxType = ZALDETIAPaymentGateway.pgTextBox.TextBoxTypes.None
        '
        'lblZip
        '
        resources.ApplyResources(Me.lblZip, "lblZip")
        Me.lblZip.Name = "lblZip"
        Me.lblZip.Values.Text = resources.GetString("lblZip.Values.Text")
        '
        'lblCity
        '
        resources.ApplyResources(Me.lblCity, "lblCity")
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Values.Text = resources.GetString("lblCity.Values.Text")
        '
        'lblAddress
        '
        resources.ApplyResources(Me.lblAddress, "lblAddress")
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Values.Text = resources.GetString("lblAddress.Values.Text")
        '
        'txtZipCode
        '
        Me.txtZipCode.AlwaysActive = False
        Me.txtZipCode.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtZipCode, "txtZipCode")
        Me.txtZipCode.Name = "txtZipCode"
        Me.txtZipCode.ReadOnly = True
        '
        'txtCity
        '
        Me.txtCity.AlwaysActive = False
        Me.txtCity.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCity, "txtCity")
        Me.txtCity.Name = "txtCity"
        Me.txtCity.ReadOnly = True
        '
        'txtAddress
        '
        Me.txtAddress.AlwaysActive = False
        Me.txtAddress.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAddress, "txtAddress")
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.ReadOnly = True
        '
        'lblguestName
        '
        resources.ApplyResources(Me.lblguestName, "lblguestName")
        Me.lblguestName.Name = "lblguestName"
        Me.lblguestName.Values.Text = resources.GetString("lblguestName.Values.Text")
        '
        'lblCardNo
        '
        resources.ApplyResources(Me.lblCardNo, "lblCardNo")
        Me.lblCardNo.Name = "lblCardNo"
        Me.lblCardNo.Values.Text = resources.GetString("lblCardNo.Values.Text")
        '
        'lblCountry
        '
        resources.ApplyResources(Me.lblCountry, "lblCountry")
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Values.Text = resources.GetString("lblCountry.Values.Text")
        '
        'lblState
        '
        resources.ApplyResources(Me.lblState, "lblState")
        Me.lblState.Name = "lblState"
        Me.lblState.Values.Text = resources.GetString("lblState.Values.Text")
        '
        'lblCardValidTill
        '
        resources.ApplyResources(Me.lblCardValidTill, "lblCardValidTill")
        Me.lblCardValidTill.Name = "lblCardValidTill"
        Me.lblCardValidTill.Values.Text = resources.GetString("lblCardValidTill.Values.Text")
        '
        'lblCardType
        '
        resources.ApplyResources(Me.lblCardType, "lblCardType")
        Me.lblCardType.Name = "lblCardType"
        Me.lblCardType.Values.Text = resources.GetString("lblCardType.Values.Text")
        '
        'CardDetailsForm
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgCCInfo)
        Me.Controls.Add(Me.KryptonGroup1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CreditCardLookup"
        Me.ShowInTaskbar = False
        CType(Me.KryptonGroup1.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonGroup1.Panel.ResumeLayout(False)
        CType(Me.KryptonGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonGroup1.ResumeLayout(False)
        CType(Me.hgCCInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCCInfo.Panel.ResumeLayout(False)
        Me.hgCCInfo.Panel.PerformLayout()
        CType(Me.hgCCInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCCInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KryptonGroup1 As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents hgCCInfo As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblCardNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCardValidTill As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblguestName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCardType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCountry As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblZip As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblState As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCity As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAddress As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtZipCode As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtCity As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtAddress As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents txtCountry As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtState As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtValidTill As ZALDETIAPaymentGateway.pgMaskedTextBox
    Friend WithEvents txtGuestName As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents txtCardNo As ZALDETIAPaymentGateway.pgTextBox
    Friend WithEvents chkIsCardPresent As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtCardType As ZALDETIAPaymentGateway.pgTextBox
#End Region

End Class
