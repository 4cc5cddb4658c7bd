<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeliveryMessagesForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DeliveryMessagesForm))
        Me.pnlBottom = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.btnReport = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnEdit = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnDelivered = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgSearch = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnSearch = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnReset = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.cboMicroUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblMicroUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.dtpMsgDate = New System.Windows.Forms.DateTimePicker()
        Me.cboUnitType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblUnitType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtFirstName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtLastName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.cboUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboFloor = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboBuilding = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblFirstName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblLastName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblFloor = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblBuilding = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.hgMsg = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnUndeliveredMsg = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnCheckInGuests = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.dgMsg = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        CType(Me.hgSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgSearch.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgSearch.Panel.SuspendLayout()
        Me.hgSearch.SuspendLayout()
        CType(Me.cboMicroUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMsg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMsg.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMsg.Panel.SuspendLayout()
        Me.hgMsg.SuspendLayout()
        CType(Me.dgMsg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnReport)
        Me.pnlBottom.Controls.Add(Me.btnAdd)
        Me.pnlBottom.Controls.Add(Me.btnEdit)
        Me.pnlBottom.Controls.Add(Me.btnDelete)
        Me.pnlBottom.Controls.Add(Me.btnDelivered)
        Me.pnlBottom.Controls.Add(Me.btnClose)
        resources.ApplyResources(Me.pnlBottom, "pnlBottom")
        Me.pnlBottom.Name = "pnlBottom"
        '
        'btnReport
        '
        resources.ApplyResources(Me.btnReport, "btnReport")
        Me.btnReport.Name = "btnReport"
        Me.btnReport.Values.Text = resources.GetString("btnReport.Values.Text")
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Values.Text = resources.GetString("btnAdd.Values.Text")
        '
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Values.Text = resources.GetString("btnEdit.Values.Text")
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Values.Text = resources.GetString("btnDelete.Values.Text")
        '
        'btnDelivered
        '
        resources.ApplyResources(Me.btnDelivered, "btnDelivered")
        Me.btnDelivered.Name = "btnDelivered"
        Me.btnDelivered.Values.Text = resources.GetString("btnDelivered.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'hgSearch
        '
        Me.hgSearch.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnSearch, Me.btnReset})
        resources.ApplyResources(Me.hgSearch, "hgSearch")
        Me.hgSearch.HeaderVisibleSecondary = False
        Me.hgSearch.Name = "hgSearch"
        '
        'hgSearch.Panel
        '
        Me.hgSearch.Panel.Controls.Add(Me.dtpMsgDate)
        Me.hgSearch.Panel.Controls.Add(Me.cboMicroUnit)
        Me.hgSearch.Panel.Controls.Add(Me.cboUnitType)
        Me.hgSearch.Panel.Controls.Add(Me.cboUnit)
        Me.hgSearch.Panel.Controls.Add(Me.cboFloor)
        Me.hgSearch.Panel.Controls.Add(Me.cboBuilding)
        Me.hgSearch.Panel.Controls.Add(Me.txtFirstName)
        Me.hgSearch.Panel.Controls.Add(Me.txtLastName)
        Me.hgSearch.Panel.Controls.Add(Me.lblMicroUnit)
        Me.hgSearch.Panel.Controls.Add(Me.lblUnitType)
        Me.hgSearch.Panel.Controls.Add(Me.lblFirstName)
        Me.hgSearch.Panel.Controls.Add(Me.lblLastName)
        Me.hgSearch.Panel.Controls.Add(Me.lblDate)
        Me.hgSearch.Panel.Controls.Add(Me.lblUnit)
        Me.hgSearch.Panel.Controls.Add(Me.lblFloor)
        Me.hgSearch.Panel.Controls.Add(Me.lblBuilding)
        Me.hgSearch.ValuesPrimary.Heading = resources.GetString("hgSearch.ValuesPrimary.Heading")
        Me.hgSearch.ValuesPrimary.Image = CType(resources.GetObject("hgSearch.ValuesPrimary.Image"), System.Drawing.Image)
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.UniqueName = "9DDCA380B6614686BAF62973AA67B7A2"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.UniqueName = "E5A4FF6A7BFA4530A2A1ECD8D457FF64"
        '
        'cboMicroUnit
        '
        Me.cboMicroUnit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboMicroUnit.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboMicroUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMicroUnit.DropDownWidth = 200
        resources.ApplyResources(Me.cboMicroUnit, "cboMicroUnit")
        Me.cboMicroUnit.Name = "cboMicroUnit"
        '
        'lblMicroUnit
        '
        resources.ApplyResources(Me.lblMicroUnit, "lblMicroUnit")
        Me.lblMicroUnit.Name = "lblMicroUnit"
        Me.lblMicroUnit.Values.Text = resources.GetString("lblMicroUnit.Values.Text")
        '
        'dtpMsgDate
        '
        resources.ApplyResources(Me.dtpMsgDate, "dtpMsgDate")
        Me.dtpMsgDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpMsgDate.Name = "dtpMsgDate"
        Me.dtpMsgDate.ShowCheckBox = True
        Me.dtpMsgDate.Value = New Date(2007, 8, 7, 0, 0, 0, 0)
        '
        'cboUnitType
        '
        Me.cboUnitType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboUnitType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboUnitType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitType.DropDownWidth = 126
        resources.ApplyResources(Me.cboUnitType, "cboUnitType")
        Me.cboUnitType.Name = "cboUnitType"
        '
        'lblUnitType
        '
        resources.ApplyResources(Me.lblUnitType, "lblUnitType")
        Me.lblUnitType.Name = "lblUnitType"
        Me.lblUnitType.Values.Text = resources.GetString("lblUnitType.Values.Text")
        '
        'txtFirstName
        '
        resources.ApplyResources(Me.txtFirstName, "txtFirstName")
        Me.txtFirstName.Name = "txtFirstName"
        '
        'txtLastName
        '
        resources.ApplyResources(Me.txtLastName, "txtLastName")
        Me.txtLastName.Name = "txtLastName"
        '
        'cboUnit
        '
        Me.cboUnit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboUnit.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.DropDownWidth = 200
        resources.ApplyResources(Me.cboUnit, "cboUnit")
        Me.cboUnit.Name = "cboUnit"
        '
        'cboFloor
        '
        Me.cboFloor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFloor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFloor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloor.DropDownWidth = 126
        resources.ApplyResources(Me.cboFloor, "cboFloor")
        Me.cboFloor.Name = "cboFloor"
        '
        'cboBuilding
        '
        Me.cboBuilding.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboBuilding.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboBuilding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuilding.DropDownWidth = 129
        resources.ApplyResources(Me.cboBuilding, "cboBuilding")
        Me.cboBuilding.Name = "cboBuilding"
        '
        'lblFirstName
        '
        resources.ApplyResources(Me.lblFirstName, "lblFirstName")
        Me.lblFirstName.Name = "lblFirstName"
        Me.lblFirstName.Values.Text = resources.GetString("lblFirstName.Values.Text")
        '
        'lblLastName
        '
        resources.ApplyResources(Me.lblLastName, "lblLastName")
        Me.lblLastName.Name = "lblLastName"
        Me.lblLastName.Values.Text = resources.GetString("lblLastName.Values.Text")
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Values.Text = resources.GetString("lblDate.Values.Text")
        '
        'lblUnit
        '
        resources.ApplyResources(Me.lblUnit, "lblUnit")
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Values.Text = resources.GetString("lblUnit.Values.Text")
        '
        'lblFloor
        '
        resources.ApplyResources(Me.lblFloor, "lblFloor")
        Me.lblFloor.Name = "lblFloor"
        Me.lblFloor.Values.Text = resources.GetString("lblFloor.Values.Text")
        '
        'lblBuilding
        '
        resources.ApplyResources(Me.lblBuilding, "lblBuilding")
        Me.lblBuilding.Name = "lblBuilding"
        Me.lblBuilding.Values.Text = resources.GetString("lblBuilding.Values.Text")
        '
        'hgMsg
        '
        Me.hgMsg.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnUndeliveredMsg, Me.btnCheckInGuests})
        resources.ApplyResources(Me.hgMsg, "hgMsg")
        Me.hgMsg.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgMsg.Name = "hgMsg"
        '
        'hgMsg.Panel
        '
        Me.hgMsg.Panel.Controls.Add(Me.chkAll)
        Me.hgMsg.Panel.Controls.Add(Me.dgMsg)
        Me.hgMsg.ValuesPrimary.Heading = resources.GetString("hgMsg.ValuesPrimary.Heading")
        Me.hgMsg.ValuesPrimary.Image = CType(resources.GetObject("hgMsg.ValuesPrimary.Image"), System.Drawing.Image)
        Me.hgMsg.ValuesSecondary.Heading = resources.GetString("hgMsg.ValuesSecondary.Heading")
        '
        'btnUndeliveredMsg
        '
        resources.ApplyResources(Me.btnUndeliveredMsg, "btnUndeliveredMsg")
        Me.btnUndeliveredMsg.UniqueName = "7CE214DB03004109D1B8B61B20C6B785"
        '
        'btnCheckInGuests
        '
        resources.ApplyResources(Me.btnCheckInGuests, "btnCheckInGuests")
        Me.btnCheckInGuests.UniqueName = "4A31CBF92B2B4E18D356712A1A3368B0"
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Values.Text = resources.GetString("chkAll.Values.Text")
        '
        'dgMsg
        '
        Me.dgMsg.AllowUserToAddRows = False
        Me.dgMsg.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgMsg, "dgMsg")
        Me.dgMsg.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgMsg.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgMsg.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgMsg.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgMsg.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgMsg.HideOuterBorders = True
        Me.dgMsg.Name = "dgMsg"
        Me.dgMsg.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgMsg.StandardTab = True
        Me.dgMsg.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'DeliveryMessagesForm
        '
        Me.AcceptButton = Me.btnAdd
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgMsg)
        Me.Controls.Add(Me.hgSearch)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DeliveryMessagesForm"
        Me.ShowInTaskbar = False
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        CType(Me.hgSearch.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSearch.Panel.ResumeLayout(False)
        Me.hgSearch.Panel.PerformLayout()
        CType(Me.hgSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSearch.ResumeLayout(False)
        CType(Me.cboMicroUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgMsg.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMsg.Panel.ResumeLayout(False)
        CType(Me.hgMsg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMsg.ResumeLayout(False)
        CType(Me.dgMsg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBottom As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents btnEdit As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnDelivered As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnReport As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgMsg As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnUndeliveredMsg As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnCheckInGuests As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dgMsg As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents hgSearch As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dtpMsgDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtFirstName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtLastName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboUnit As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboFloor As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboBuilding As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblFirstName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblLastName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFloor As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblBuilding As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnSearch As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnReset As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents cboUnitType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblUnitType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboMicroUnit As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblMicroUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel

End Class
