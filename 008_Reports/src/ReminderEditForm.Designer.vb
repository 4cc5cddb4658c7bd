<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReminderEditForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents tbMain As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents tbpEvent As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents tbpDateTime As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents tbpInterval As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents lblTitle As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblMessage As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblPriority As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtMessage As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtTitle As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboPriority As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblTime As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents gbDeskUser As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dgDeskUser As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents cboInterval As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblInterval As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents chkReoccuring As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblFrequency As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents nduFrequency As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents lblReoccInfo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpStopReoccuring As System.Windows.Forms.DateTimePicker
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReminderEditForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.tbMain = New ComponentFactory.Krypton.Navigator.KryptonNavigator
        Me.tbpEvent = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.lblPriority = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtMessage = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtTitle = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboPriority = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblTitle = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblMessage = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.tbpDateTime = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.gbDeskUser = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgDeskUser = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblTime = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.dtpDate = New System.Windows.Forms.DateTimePicker
        Me.dtpTime = New System.Windows.Forms.DateTimePicker
        Me.tbpInterval = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.lblFrequency = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.nduFrequency = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
        Me.lblReoccInfo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.dtpStopReoccuring = New System.Windows.Forms.DateTimePicker
        Me.chkReoccuring = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.cboInterval = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblInterval = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbMain.SuspendLayout()
        CType(Me.tbpEvent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpEvent.SuspendLayout()
        CType(Me.cboPriority, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbpDateTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpDateTime.SuspendLayout()
        CType(Me.gbDeskUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbDeskUser.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDeskUser.Panel.SuspendLayout()
        Me.gbDeskUser.SuspendLayout()
        CType(Me.dgDeskUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbpInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpInterval.SuspendLayout()
        CType(Me.cboInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.ButtonToolStrip
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnSaveClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = (resources.GetString("btnSave.Values.Text"))
        '
        'btnSaveClose
        '
        resources.ApplyResources(Me.btnSaveClose, "btnSaveClose")
        Me.btnSaveClose.Name = "btnSaveClose"
        Me.btnSaveClose.Values.Text = (resources.GetString("btnSaveClose.Values.Text"))
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = (resources.GetString("btnCancel.Values.Text"))
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.tbMain)
        Me.gbMain.Panel.Controls.Add(Me.hdrTitle)
        '
        'tbMain
        '
        Me.tbMain.AllowTabFocus = False
        Me.tbMain.Bar.ItemMinimumSize = New System.Drawing.Size(80, 20)
        Me.tbMain.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.OneNote
        Me.tbMain.Button.ButtonDisplayLogic = ComponentFactory.Krypton.Navigator.ButtonDisplayLogic.None
        Me.tbMain.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tbMain.Button.CloseButtonShortcut = CType(resources.GetObject("tbMain.Button.CloseButtonShortcut"), System.Windows.Forms.Keys)
        resources.ApplyResources(Me.tbMain, "tbMain")
        Me.tbMain.Name = "tbMain"
        Me.tbMain.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tbpEvent, Me.tbpDateTime, Me.tbpInterval})
        Me.tbMain.SelectedIndex = 0
        Me.tbMain.StateCommon.Panel.Color1 = System.Drawing.Color.White
        Me.tbMain.StateSelected.Tab.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'tbpEvent
        '
        Me.tbpEvent.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpEvent.Controls.Add(Me.cboPriority)
        Me.tbpEvent.Controls.Add(Me.cboType)
        Me.tbpEvent.Controls.Add(Me.txtMessage)
        Me.tbpEvent.Controls.Add(Me.txtTitle)
        Me.tbpEvent.Controls.Add(Me.lblPriority)
        Me.tbpEvent.Controls.Add(Me.lblTitle)
        Me.tbpEvent.Controls.Add(Me.lblMessage)
        Me.tbpEvent.Controls.Add(Me.lblType)
        Me.tbpEvent.Flags = 65535
        Me.tbpEvent.LastVisibleSet = True
        Me.tbpEvent.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpEvent.Name = "tbpEvent"
        resources.ApplyResources(Me.tbpEvent, "tbpEvent")
        Me.tbpEvent.UniqueName = "f5911cff8fc74ca08d3d107517366a01"
        '
        'lblPriority
        '
        resources.ApplyResources(Me.lblPriority, "lblPriority")
        Me.lblPriority.Name = "lblPriority"
        Me.lblPriority.Values.Text = (resources.GetString("lblPriority.Values.Text"))
        '
        'txtMessage
        '
        resources.ApplyResources(Me.txtMessage, "txtMessage")
        Me.txtMessage.Name = "txtMessage"
        '
        'txtTitle
        '
        resources.ApplyResources(Me.txtTitle, "txtTitle")
        Me.txtTitle.Name = "txtTitle"
        '
        'cboPriority
        '
        Me.cboPriority.AlwaysActive = False
        Me.cboPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPriority.DropDownWidth = 300
        Me.cboPriority.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboPriority, "cboPriority")
        Me.cboPriority.Name = "cboPriority"
        '
        'cboType
        '
        Me.cboType.AlwaysActive = False
        Me.cboType.DropDownWidth = 300
        Me.cboType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboType, "cboType")
        Me.cboType.Name = "cboType"
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Values.Text = (resources.GetString("lblTitle.Values.Text"))
        '
        'lblMessage
        '
        resources.ApplyResources(Me.lblMessage, "lblMessage")
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Values.Text = (resources.GetString("lblMessage.Values.Text"))
        '
        'lblType
        '
        resources.ApplyResources(Me.lblType, "lblType")
        Me.lblType.Name = "lblType"
        Me.lblType.Values.Text = (resources.GetString("lblType.Values.Text"))
        '
        'tbpDateTime
        '
        Me.tbpDateTime.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpDateTime.Controls.Add(Me.dtpDate)
        Me.tbpDateTime.Controls.Add(Me.dtpTime)
        Me.tbpDateTime.Controls.Add(Me.gbDeskUser)
        Me.tbpDateTime.Controls.Add(Me.lblDate)
        Me.tbpDateTime.Controls.Add(Me.lblTime)
        Me.tbpDateTime.Flags = 65535
        Me.tbpDateTime.LastVisibleSet = True
        Me.tbpDateTime.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpDateTime.Name = "tbpDateTime"
        resources.ApplyResources(Me.tbpDateTime, "tbpDateTime")
        Me.tbpDateTime.StateCommon.Tab.Content.ShortText.Prefix = ComponentFactory.Krypton.Toolkit.PaletteTextHotkeyPrefix.None
        Me.tbpDateTime.UniqueName = "eb7c301038294bd7acc2dbef8fbd25f5"
        '
        'gbDeskUser
        '
        Me.gbDeskUser.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.gbDeskUser.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.gbDeskUser, "gbDeskUser")
        Me.gbDeskUser.Name = "gbDeskUser"
        '
        'gbDeskUser.Panel
        '
        Me.gbDeskUser.Panel.Controls.Add(Me.chkAll)
        Me.gbDeskUser.Panel.Controls.Add(Me.dgDeskUser)
        Me.gbDeskUser.ValuesPrimary.Heading = (resources.GetString("gbDeskUser.ValuesPrimary.Heading"))
        Me.gbDeskUser.ValuesPrimary.Image = Nothing
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Values.Text = (resources.GetString("chkAll.Values.Text"))
        '
        'dgDeskUser
        '
        Me.dgDeskUser.AllowUserToAddRows = False
        Me.dgDeskUser.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgDeskUser, "dgDeskUser")
        Me.dgDeskUser.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgDeskUser.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgDeskUser.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDeskUser.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDeskUser.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDeskUser.HideOuterBorders = True
        Me.dgDeskUser.Name = "dgDeskUser"
        Me.dgDeskUser.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgDeskUser.StandardTab = True
        Me.dgDeskUser.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Values.Text = (resources.GetString("lblDate.Values.Text"))
        '
        'lblTime
        '
        resources.ApplyResources(Me.lblTime, "lblTime")
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Values.Text = (resources.GetString("lblTime.Values.Text"))
        '
        'dtpDate
        '
        resources.ApplyResources(Me.dtpDate, "dtpDate")
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Value = New Date(2007, 8, 7, 0, 0, 0, 0)
        '
        'dtpTime
        '
        resources.ApplyResources(Me.dtpTime, "dtpTime")
        Me.dtpTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTime.Name = "dtpTime"
        Me.dtpTime.ShowUpDown = True
        Me.dtpTime.Value = New Date(2007, 8, 17, 0, 0, 0, 0)
        '
        'tbpInterval
        '
        Me.tbpInterval.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpInterval.Controls.Add(Me.nduFrequency)
        Me.tbpInterval.Controls.Add(Me.dtpStopReoccuring)
        Me.tbpInterval.Controls.Add(Me.cboInterval)
        Me.tbpInterval.Controls.Add(Me.lblFrequency)
        Me.tbpInterval.Controls.Add(Me.lblReoccInfo)
        Me.tbpInterval.Controls.Add(Me.chkReoccuring)
        Me.tbpInterval.Controls.Add(Me.lblInterval)
        Me.tbpInterval.Flags = 65535
        Me.tbpInterval.LastVisibleSet = True
        Me.tbpInterval.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpInterval.Name = "tbpInterval"
        resources.ApplyResources(Me.tbpInterval, "tbpInterval")
        Me.tbpInterval.UniqueName = "a04d4a4bc7e2484095cbd6f83d5fdce2"
        '
        'lblFrequency
        '
        resources.ApplyResources(Me.lblFrequency, "lblFrequency")
        Me.lblFrequency.Name = "lblFrequency"
        Me.lblFrequency.Values.Text = (resources.GetString("lblFrequency.Values.Text"))
        '
        'nduFrequency
        '
        Me.nduFrequency.AlwaysActive = False
        Me.nduFrequency.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduFrequency, "nduFrequency")
        Me.nduFrequency.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nduFrequency.Name = "nduFrequency"
        Me.nduFrequency.ReadOnly = True
        Me.nduFrequency.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblReoccInfo
        '
        resources.ApplyResources(Me.lblReoccInfo, "lblReoccInfo")
        Me.lblReoccInfo.Name = "lblReoccInfo"
        Me.lblReoccInfo.Values.Text = (resources.GetString("lblReoccInfo.Values.Text"))
        '
        'dtpStopReoccuring
        '
        resources.ApplyResources(Me.dtpStopReoccuring, "dtpStopReoccuring")
        Me.dtpStopReoccuring.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpStopReoccuring.Name = "dtpStopReoccuring"
        Me.dtpStopReoccuring.Value = New Date(2007, 8, 7, 0, 0, 0, 0)
        '
        'chkReoccuring
        '
        Me.chkReoccuring.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkReoccuring, "chkReoccuring")
        Me.chkReoccuring.Name = "chkReoccuring"
        Me.chkReoccuring.Values.Text = (resources.GetString("chkReoccuring.Values.Text"))
        '
        'cboInterval
        '
        Me.cboInterval.AlwaysActive = False
        Me.cboInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInterval.DropDownWidth = 300
        Me.cboInterval.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboInterval, "cboInterval")
        Me.cboInterval.Name = "cboInterval"
        '
        'lblInterval
        '
        resources.ApplyResources(Me.lblInterval, "lblInterval")
        Me.lblInterval.Name = "lblInterval"
        Me.lblInterval.Values.Text = (resources.GetString("lblInterval.Values.Text"))
        '
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, "hdrTitle")
        Me.hdrTitle.Name = "hdrTitle"
        Me.hdrTitle.Values.Description = (resources.GetString("hdrTitle.Values.Description"))
        Me.hdrTitle.Values.Heading = (resources.GetString("hdrTitle.Values.Heading"))
        Me.hdrTitle.Values.Image = Nothing
        '
        'ReminderEditForm
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ReminderEditForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        Me.gbMain.Panel.PerformLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbMain.ResumeLayout(False)
        CType(Me.tbpEvent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpEvent.ResumeLayout(False)
        Me.tbpEvent.PerformLayout()
        CType(Me.cboPriority, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbpDateTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpDateTime.ResumeLayout(False)
        Me.tbpDateTime.PerformLayout()
        CType(Me.gbDeskUser.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDeskUser.Panel.ResumeLayout(False)
        CType(Me.gbDeskUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDeskUser.ResumeLayout(False)
        CType(Me.dgDeskUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbpInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpInterval.ResumeLayout(False)
        Me.tbpInterval.PerformLayout()
        CType(Me.cboInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
