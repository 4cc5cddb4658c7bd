<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MessageBookForm
  Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
  Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MessageBookForm))
  Me.KryptonPanel = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
  Me.pnlMiddle = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
  Me.hgMessageBook = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
  Me.dtMsgTime = New System.Windows.Forms.DateTimePicker()
  Me.dtpMsgDate = New System.Windows.Forms.DateTimePicker()
  Me.chkDelivered = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
  Me.txtMessage = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
  Me.lblMessage = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
  Me.KryptonGroup1 = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
  Me.chkSpecial = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
  Me.chkRush = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
  Me.chkWantsToSee = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
  Me.chkCameToSee = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
  Me.chkCallAgain = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
  Me.chkPlsCall = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
  Me.chkReturnedCall = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
  Me.chkTelephoned = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
  Me.txtPhone = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
  Me.txtCompany = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
  Me.txtFrom = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
  Me.lblPhone = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
  Me.lblCompany = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
  Me.lblFrom = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
  Me.lblDateTime = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
  Me.pnlTop = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
  Me.cboMicroUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
  Me.lblMicroUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
  Me.cboUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
  Me.lblUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
  Me.cboGuest = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
  Me.lblGuest = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
  Me.pnlBottom = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
  Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
  Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
  Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
  CType(Me.KryptonPanel, System.ComponentModel.ISupportInitialize).BeginInit()
  Me.KryptonPanel.SuspendLayout()
  CType(Me.pnlMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
  Me.pnlMiddle.SuspendLayout()
  CType(Me.hgMessageBook, System.ComponentModel.ISupportInitialize).BeginInit()
  CType(Me.hgMessageBook.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
  Me.hgMessageBook.Panel.SuspendLayout()
  Me.hgMessageBook.SuspendLayout()
  CType(Me.KryptonGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
  CType(Me.KryptonGroup1.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
  Me.KryptonGroup1.Panel.SuspendLayout()
  Me.KryptonGroup1.SuspendLayout()
  CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
  Me.pnlTop.SuspendLayout()
  CType(Me.cboMicroUnit, System.ComponentModel.ISupportInitialize).BeginInit()
  CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).BeginInit()
  CType(Me.cboGuest, System.ComponentModel.ISupportInitialize).BeginInit()
  CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
  Me.pnlBottom.SuspendLayout()
  Me.SuspendLayout()
  '
  'KryptonPanel
  '
  Me.KryptonPanel.Controls.Add(Me.pnlMiddle)
  Me.KryptonPanel.Controls.Add(Me.pnlTop)
  Me.KryptonPanel.Controls.Add(Me.pnlBottom)
  resources.ApplyResources(Me.KryptonPanel, "KryptonPanel")
  Me.KryptonPanel.Name = "KryptonPanel"
  '
  'pnlMiddle
  '
  Me.pnlMiddle.Controls.Add(Me.hgMessageBook)
  resources.ApplyResources(Me.pnlMiddle, "pnlMiddle")
  Me.pnlMiddle.Name = "pnlMiddle"
  '
  'hgMessageBook
  '
  resources.ApplyResources(Me.hgMessageBook, "hgMessageBook")
  Me.hgMessageBook.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
  Me.hgMessageBook.HeaderVisibleSecondary = False
  Me.hgMessageBook.Name = "hgMessageBook"
  '
  'hgMessageBook.Panel
  '
  Me.hgMessageBook.Panel.Controls.Add(Me.dtMsgTime)
  Me.hgMessageBook.Panel.Controls.Add(Me.dtpMsgDate)
  Me.hgMessageBook.Panel.Controls.Add(Me.chkDelivered)
  Me.hgMessageBook.Panel.Controls.Add(Me.txtMessage)
  Me.hgMessageBook.Panel.Controls.Add(Me.lblMessage)
  Me.hgMessageBook.Panel.Controls.Add(Me.KryptonGroup1)
  Me.hgMessageBook.Panel.Controls.Add(Me.txtPhone)
  Me.hgMessageBook.Panel.Controls.Add(Me.txtCompany)
  Me.hgMessageBook.Panel.Controls.Add(Me.txtFrom)
  Me.hgMessageBook.Panel.Controls.Add(Me.lblPhone)
  Me.hgMessageBook.Panel.Controls.Add(Me.lblCompany)
  Me.hgMessageBook.Panel.Controls.Add(Me.lblFrom)
  Me.hgMessageBook.Panel.Controls.Add(Me.lblDateTime)
  Me.hgMessageBook.ValuesPrimary.Heading = resources.GetString("hgMessageBook.ValuesPrimary.Heading")
  Me.hgMessageBook.ValuesPrimary.Image = Nothing
  '
  'dtMsgTime
  '
  resources.ApplyResources(Me.dtMsgTime, "dtMsgTime")
  Me.dtMsgTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
  Me.dtMsgTime.Name = "dtMsgTime"
  Me.dtMsgTime.ShowUpDown = True
  Me.dtMsgTime.Value = New Date(2007, 8, 7, 0, 0, 0, 0)
  '
  'dtpMsgDate
  '
  resources.ApplyResources(Me.dtpMsgDate, "dtpMsgDate")
  Me.dtpMsgDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
  Me.dtpMsgDate.Name = "dtpMsgDate"
  Me.dtpMsgDate.Value = New Date(2007, 8, 7, 0, 0, 0, 0)
  '
  'chkDelivered
  '
  Me.chkDelivered.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
  resources.ApplyResources(Me.chkDelivered, "chkDelivered")
  Me.chkDelivered.Name = "chkDelivered"
  Me.chkDelivered.Values.Text = resources.GetString("chkDelivered.Values.Text")
  '
  'txtMessage
  '
  resources.ApplyResources(Me.txtMessage, "txtMessage")
  Me.txtMessage.Name = "txtMessage"
  '
  'lblMessage
  '
  resources.ApplyResources(Me.lblMessage, "lblMessage")
  Me.lblMessage.Name = "lblMessage"
  Me.lblMessage.Values.Text = resources.GetString("lblMessage.Values.Text")
  '
  'KryptonGroup1
  '
  resources.ApplyResources(Me.KryptonGroup1, "KryptonGroup1")
  Me.KryptonGroup1.Name = "KryptonGroup1"
  '
  'KryptonGroup1.Panel
  '
  Me.KryptonGroup1.Panel.Controls.Add(Me.chkSpecial)
  Me.KryptonGroup1.Panel.Controls.Add(Me.chkRush)
  Me.KryptonGroup1.Panel.Controls.Add(Me.chkWantsToSee)
  Me.KryptonGroup1.Panel.Controls.Add(Me.chkCameToSee)
  Me.KryptonGroup1.Panel.Controls.Add(Me.chkCallAgain)
  Me.KryptonGroup1.Panel.Controls.Add(Me.chkPlsCall)
  Me.KryptonGroup1.Panel.Controls.Add(Me.chkReturnedCall)
  Me.KryptonGroup1.Panel.Controls.Add(Me.chkTelephoned)
  '
  'chkSpecial
  '
  Me.chkSpecial.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
  resources.ApplyResources(Me.chkSpecial, "chkSpecial")
  Me.chkSpecial.Name = "chkSpecial"
  Me.chkSpecial.Values.Text = resources.GetString("chkSpecial.Values.Text")
  '
  'chkRush
  '
  Me.chkRush.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
  resources.ApplyResources(Me.chkRush, "chkRush")
  Me.chkRush.Name = "chkRush"
  Me.chkRush.Values.Text = resources.GetString("chkRush.Values.Text")
  '
  'chkWantsToSee
  '
  Me.chkWantsToSee.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
  resources.ApplyResources(Me.chkWantsToSee, "chkWantsToSee")
  Me.chkWantsToSee.Name = "chkWantsToSee"
  Me.chkWantsToSee.Values.Text = resources.GetString("chkWantsToSee.Values.Text")
  '
  'chkCameToSee
  '
  Me.chkCameToSee.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
  resources.ApplyResources(Me.chkCameToSee, "chkCameToSee")
  Me.chkCameToSee.Name = "chkCameToSee"
  Me.chkCameToSee.Values.Text = resources.GetString("chkCameToSee.Values.Text")
  '
  'chkCallAgain
  '
  Me.chkCallAgain.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
  resources.ApplyResources(Me.chkCallAgain, "chkCallAgain")
  Me.chkCallAgain.Name = "chkCallAgain"
  Me.chkCallAgain.Values.Text = resources.GetString("chkCallAgain.Values.Text")
  '
  'chkPlsCall
  '
  Me.chkPlsCall.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
  resources.ApplyResources(Me.chkPlsCall, "chkPlsCall")
  Me.chkPlsCall.Name = "chkPlsCall"
  Me.chkPlsCall.Values.Text = resources.GetString("chkPlsCall.Values.Text")
  '
  'chkReturnedCall
  '
  Me.chkReturnedCall.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
  resources.ApplyResources(Me.chkReturnedCall, "chkReturnedCall")
  Me.chkReturnedCall.Name = "chkReturnedCall"
  Me.chkReturnedCall.Values.Text = resources.GetString("chkReturnedCall.Values.Text")
  '
  'chkTelephoned
  '
  Me.chkTelephoned.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
  resources.ApplyResources(Me.chkTelephoned, "chkTelephoned")
  Me.chkTelephoned.Name = "chkTelephoned"
  Me.chkTelephoned.Values.Text = resources.GetString("chkTelephoned.Values.Text")
  '
  'txtPhone
  '
  resources.ApplyResources(Me.txtPhone, "txtPhone")
  Me.txtPhone.Name = "txtPhone"
  '
  'txtCompany
  '
  resources.ApplyResources(Me.txtCompany, "txtCompany")
  Me.txtCompany.Name = "txtCompany"
  '
  'txtFrom
  '
  resources.ApplyResources(Me.txtFrom, "txtFrom")
  Me.txtFrom.Name = "txtFrom"
  '
  'lblPhone
  '
  resources.ApplyResources(Me.lblPhone, "lblPhone")
  Me.lblPhone.Name = "lblPhone"
  Me.lblPhone.Values.Text = resources.GetString("lblPhone.Values.Text")
  '
  'lblCompany
  '
  resources.ApplyResources(Me.lblCompany, "lblCompany")
  Me.lblCompany.Name = "lblCompany"
  Me.lblCompany.Values.Text = resources.GetString("lblCompany.Values.Text")
  '
  'lblFrom
  '
  resources.ApplyResources(Me.lblFrom, "lblFrom")
  Me.lblFrom.Name = "lblFrom"
  Me.lblFrom.Values.Text = resources.GetString("lblFrom.Values.Text")
  '
  'lblDateTime
  '
  resources.ApplyResources(Me.lblDateTime, "lblDateTime")
  Me.lblDateTime.Name = "lblDateTime"
  Me.lblDateTime.Values.Text = resources.GetString("lblDateTime.Values.Text")
  '
  'pnlTop
  '
  Me.pnlTop.Controls.Add(Me.cboMicroUnit)
  Me.pnlTop.Controls.Add(Me.lblMicroUnit)
  Me.pnlTop.Controls.Add(Me.cboUnit)
  Me.pnlTop.Controls.Add(Me.lblUnit)
  Me.pnlTop.Controls.Add(Me.cboGuest)
  Me.pnlTop.Controls.Add(Me.lblGuest)
  resources.ApplyResources(Me.pnlTop, "pnlTop")
  Me.pnlTop.Name = "pnlTop"
  Me.pnlTop.StateCommon.Color1 = System.Drawing.Color.White
  '
  'cboMicroUnit
  '
  Me.cboMicroUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
  Me.cboMicroUnit.DropDownWidth = 270
  resources.ApplyResources(Me.cboMicroUnit, "cboMicroUnit")
  Me.cboMicroUnit.Name = "cboMicroUnit"
  '
  'lblMicroUnit
  '
  resources.ApplyResources(Me.lblMicroUnit, "lblMicroUnit")
  Me.lblMicroUnit.Name = "lblMicroUnit"
  Me.lblMicroUnit.Values.Text = resources.GetString("lblMicroUnit.Values.Text")
  '
  'cboUnit
  '
  Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
  Me.cboUnit.DropDownWidth = 270
  resources.ApplyResources(Me.cboUnit, "cboUnit")
  Me.cboUnit.Name = "cboUnit"
  '
  'lblUnit
  '
  resources.ApplyResources(Me.lblUnit, "lblUnit")
  Me.lblUnit.Name = "lblUnit"
  Me.lblUnit.Values.Text = resources.GetString("lblUnit.Values.Text")
  '
  'cboGuest
  '
  Me.cboGuest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
  Me.cboGuest.DropDownWidth = 270
  resources.ApplyResources(Me.cboGuest, "cboGuest")
  Me.cboGuest.Name = "cboGuest"
  '
  'lblGuest
  '
  resources.ApplyResources(Me.lblGuest, "lblGuest")
  Me.lblGuest.Name = "lblGuest"
  Me.lblGuest.Values.Text = resources.GetString("lblGuest.Values.Text")
  '
  'pnlBottom
  '
  Me.pnlBottom.Controls.Add(Me.btnSave)
  Me.pnlBottom.Controls.Add(Me.btnSaveClose)
  Me.pnlBottom.Controls.Add(Me.btnCancel)
  resources.ApplyResources(Me.pnlBottom, "pnlBottom")
  Me.pnlBottom.Name = "pnlBottom"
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
  'btnCancel
  '
  Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
  resources.ApplyResources(Me.btnCancel, "btnCancel")
  Me.btnCancel.Name = "btnCancel"
  Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
  '
  'MessageBookForm
  '
  Me.AcceptButton = Me.btnSave
  Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
  Me.CancelButton = Me.btnCancel
  resources.ApplyResources(Me, "$this")
  Me.Controls.Add(Me.KryptonPanel)
  Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
  Me.MaximizeBox = False
  Me.MinimizeBox = False
  Me.Name = "MessageBookForm"
  Me.ShowInTaskbar = False
  CType(Me.KryptonPanel, System.ComponentModel.ISupportInitialize).EndInit()
  Me.KryptonPanel.ResumeLayout(False)
  CType(Me.pnlMiddle, System.ComponentModel.ISupportInitialize).EndInit()
  Me.pnlMiddle.ResumeLayout(False)
  CType(Me.hgMessageBook.Panel, System.ComponentModel.ISupportInitialize).EndInit()
  Me.hgMessageBook.Panel.ResumeLayout(False)
  Me.hgMessageBook.Panel.PerformLayout()
  CType(Me.hgMessageBook, System.ComponentModel.ISupportInitialize).EndInit()
  Me.hgMessageBook.ResumeLayout(False)
  CType(Me.KryptonGroup1.Panel, System.ComponentModel.ISupportInitialize).EndInit()
  Me.KryptonGroup1.Panel.ResumeLayout(False)
  Me.KryptonGroup1.Panel.PerformLayout()
  CType(Me.KryptonGroup1, System.ComponentModel.ISupportInitialize).EndInit()
  Me.KryptonGroup1.ResumeLayout(False)
  CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
  Me.pnlTop.ResumeLayout(False)
  Me.pnlTop.PerformLayout()
  CType(Me.cboMicroUnit, System.ComponentModel.ISupportInitialize).EndInit()
  CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).EndInit()
  CType(Me.cboGuest, System.ComponentModel.ISupportInitialize).EndInit()
  CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
  Me.pnlBottom.ResumeLayout(False)
  Me.ResumeLayout(False)

End Sub

'Form overrides dispose to clean up the component list.
<System.Diagnostics.DebuggerNonUserCode()> _
Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
  If disposing Then
    If Not (components Is Nothing) Then
      components.Dispose()
    End If
  End If
  MyBase.Dispose(disposing)
End Sub

'Required by the Windows Form Designer
Private components As System.ComponentModel.IContainer

  Friend WithEvents KryptonPanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
  Friend WithEvents pnlTop As ComponentFactory.Krypton.Toolkit.KryptonPanel
  Friend WithEvents pnlBottom As ComponentFactory.Krypton.Toolkit.KryptonPanel
  Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
  Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
  Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
  Friend WithEvents cboGuest As ComponentFactory.Krypton.Toolkit.KryptonComboBox
  Friend WithEvents lblGuest As ComponentFactory.Krypton.Toolkit.KryptonLabel
  Friend WithEvents pnlMiddle As ComponentFactory.Krypton.Toolkit.KryptonPanel
  Friend WithEvents hgMessageBook As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
  Friend WithEvents chkDelivered As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
  Friend WithEvents txtMessage As ComponentFactory.Krypton.Toolkit.KryptonTextBox
  Friend WithEvents lblMessage As ComponentFactory.Krypton.Toolkit.KryptonLabel
  Friend WithEvents KryptonGroup1 As ComponentFactory.Krypton.Toolkit.KryptonGroup
  Friend WithEvents chkSpecial As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
  Friend WithEvents chkRush As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
  Friend WithEvents chkWantsToSee As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
  Friend WithEvents chkCameToSee As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
  Friend WithEvents chkCallAgain As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
  Friend WithEvents chkPlsCall As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
  Friend WithEvents chkReturnedCall As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
  Friend WithEvents chkTelephoned As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
  Friend WithEvents txtPhone As ComponentFactory.Krypton.Toolkit.KryptonTextBox
  Friend WithEvents txtCompany As ComponentFactory.Krypton.Toolkit.KryptonTextBox
  Friend WithEvents txtFrom As ComponentFactory.Krypton.Toolkit.KryptonTextBox
  Friend WithEvents lblPhone As ComponentFactory.Krypton.Toolkit.KryptonLabel
  Friend WithEvents lblCompany As ComponentFactory.Krypton.Toolkit.KryptonLabel
  Friend WithEvents lblFrom As ComponentFactory.Krypton.Toolkit.KryptonLabel
  Friend WithEvents lblDateTime As ComponentFactory.Krypton.Toolkit.KryptonLabel
  Friend WithEvents dtpMsgDate As System.Windows.Forms.DateTimePicker
  Friend WithEvents dtMsgTime As System.Windows.Forms.DateTimePicker
  Friend WithEvents cboUnit As ComponentFactory.Krypton.Toolkit.KryptonComboBox
  Friend WithEvents lblUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel
  Friend WithEvents cboMicroUnit As ComponentFactory.Krypton.Toolkit.KryptonComboBox
  Friend WithEvents lblMicroUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel

End Class
