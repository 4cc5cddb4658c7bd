Partial Class GroupBookingForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GroupBookingForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lblNoShow = New System.Windows.Forms.Label()
        Me.lblNoShowColor = New System.Windows.Forms.Label()
        Me.lblUnConfirm = New System.Windows.Forms.Label()
        Me.lblUnconfirmColor = New System.Windows.Forms.Label()
        Me.lblConfirm = New System.Windows.Forms.Label()
        Me.lblConfirmColor = New System.Windows.Forms.Label()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.dtpOutDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpInDate = New System.Windows.Forms.DateTimePicker()
        Me.lblDateOut = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblDateIn = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblGroupName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnFind = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnReset = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.txtGroupName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtFirstName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblFirstName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtLastName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblLastName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.DateTimePicker3 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker4 = New System.Windows.Forms.DateTimePicker()
        Me.KryptonLabel2 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel3 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonComboBox1 = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.KryptonLabel4 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.spMiddle = New ComponentFactory.Krypton.Toolkit.KryptonSplitContainer()
        Me.hgGroup = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnGroupAdd = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnGroupEdit = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnGroupDelete = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnOpenGroup = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnCheckOutGroup = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnAllGroup = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnGroupCancel = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.dgGroup = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.hgGroupMembers = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnUnitEdit = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnRemove = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnPrintMember = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnOperation = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnStayInformation = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.dgUnits = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.gbMiddle = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.KryptonComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spMiddle.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spMiddle.Panel1.SuspendLayout()
        CType(Me.spMiddle.Panel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spMiddle.Panel2.SuspendLayout()
        Me.spMiddle.SuspendLayout()
        CType(Me.hgGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGroup.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGroup.Panel.SuspendLayout()
        Me.hgGroup.SuspendLayout()
        CType(Me.dgGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGroupMembers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGroupMembers.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGroupMembers.Panel.SuspendLayout()
        Me.hgGroupMembers.SuspendLayout()
        CType(Me.dgUnits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMiddle.Panel.SuspendLayout()
        Me.gbMiddle.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GroupClusterContainer
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.lblNoShow)
        Me.gbButtons.Panel.Controls.Add(Me.lblNoShowColor)
        Me.gbButtons.Panel.Controls.Add(Me.lblUnConfirm)
        Me.gbButtons.Panel.Controls.Add(Me.lblUnconfirmColor)
        Me.gbButtons.Panel.Controls.Add(Me.lblConfirm)
        Me.gbButtons.Panel.Controls.Add(Me.lblConfirmColor)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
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
        'lblUnConfirm
        '
        resources.ApplyResources(Me.lblUnConfirm, "lblUnConfirm")
        Me.lblUnConfirm.BackColor = System.Drawing.Color.Transparent
        Me.lblUnConfirm.Name = "lblUnConfirm"
        '
        'lblUnconfirmColor
        '
        Me.lblUnconfirmColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblUnconfirmColor, "lblUnconfirmColor")
        Me.lblUnconfirmColor.Name = "lblUnconfirmColor"
        '
        'lblConfirm
        '
        resources.ApplyResources(Me.lblConfirm, "lblConfirm")
        Me.lblConfirm.BackColor = System.Drawing.Color.Transparent
        Me.lblConfirm.Name = "lblConfirm"
        '
        'lblConfirmColor
        '
        Me.lblConfirmColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblConfirmColor, "lblConfirmColor")
        Me.lblConfirmColor.Name = "lblConfirmColor"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'dtpOutDate
        '
        Me.dtpOutDate.Checked = False
        Me.dtpOutDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpOutDate, "dtpOutDate")
        Me.dtpOutDate.Name = "dtpOutDate"
        Me.dtpOutDate.ShowCheckBox = True
        '
        'dtpInDate
        '
        Me.dtpInDate.Checked = False
        Me.dtpInDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpInDate, "dtpInDate")
        Me.dtpInDate.Name = "dtpInDate"
        Me.dtpInDate.ShowCheckBox = True
        '
        'lblDateOut
        '
        resources.ApplyResources(Me.lblDateOut, "lblDateOut")
        Me.lblDateOut.Name = "lblDateOut"
        Me.lblDateOut.Values.Text = resources.GetString("lblDateOut.Values.Text")
        '
        'lblDateIn
        '
        resources.ApplyResources(Me.lblDateIn, "lblDateIn")
        Me.lblDateIn.Name = "lblDateIn"
        Me.lblDateIn.Values.Text = resources.GetString("lblDateIn.Values.Text")
        '
        'lblGroupName
        '
        resources.ApplyResources(Me.lblGroupName, "lblGroupName")
        Me.lblGroupName.Name = "lblGroupName"
        Me.lblGroupName.Values.Text = resources.GetString("lblGroupName.Values.Text")
        '
        'KryptonLabel1
        '
        resources.ApplyResources(Me.KryptonLabel1, "KryptonLabel1")
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.Values.Text = resources.GetString("KryptonLabel1.Values.Text")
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
        Me.gbTop.Panel.Controls.Add(Me.txtGroupName)
        Me.gbTop.Panel.Controls.Add(Me.lblGroupName)
        Me.gbTop.Panel.Controls.Add(Me.txtFirstName)
        Me.gbTop.Panel.Controls.Add(Me.lblFirstName)
        Me.gbTop.Panel.Controls.Add(Me.txtLastName)
        Me.gbTop.Panel.Controls.Add(Me.lblLastName)
        Me.gbTop.Panel.Controls.Add(Me.dtpInDate)
        Me.gbTop.Panel.Controls.Add(Me.lblDateIn)
        Me.gbTop.Panel.Controls.Add(Me.dtpOutDate)
        Me.gbTop.Panel.Controls.Add(Me.lblDateOut)
        Me.gbTop.ValuesPrimary.Heading = resources.GetString("gbTop.ValuesPrimary.Heading")
        Me.gbTop.ValuesPrimary.Image = CType(resources.GetObject("gbTop.ValuesPrimary.Image"), System.Drawing.Image)
        '
        'btnFind
        '
        resources.ApplyResources(Me.btnFind, "btnFind")
        Me.btnFind.UniqueName = "CB5AE45A651347128962E1263FFAEB75"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.UniqueName = "853CDEFB0EA847AA99EE6BDC044CE36F"
        '
        'txtGroupName
        '
        Me.txtGroupName.AlwaysActive = False
        Me.txtGroupName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtGroupName, "txtGroupName")
        Me.txtGroupName.Name = "txtGroupName"
        '
        'txtFirstName
        '
        Me.txtFirstName.AlwaysActive = False
        Me.txtFirstName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFirstName, "txtFirstName")
        Me.txtFirstName.Name = "txtFirstName"
        '
        'lblFirstName
        '
        resources.ApplyResources(Me.lblFirstName, "lblFirstName")
        Me.lblFirstName.Name = "lblFirstName"
        Me.lblFirstName.Values.Text = resources.GetString("lblFirstName.Values.Text")
        '
        'txtLastName
        '
        Me.txtLastName.AlwaysActive = False
        Me.txtLastName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtLastName, "txtLastName")
        Me.txtLastName.Name = "txtLastName"
        '
        'lblLastName
        '
        resources.ApplyResources(Me.lblLastName, "lblLastName")
        Me.lblLastName.Name = "lblLastName"
        Me.lblLastName.Values.Text = resources.GetString("lblLastName.Values.Text")
        '
        'DateTimePicker3
        '
        resources.ApplyResources(Me.DateTimePicker3, "DateTimePicker3")
        Me.DateTimePicker3.Name = "DateTimePicker3"
        '
        'DateTimePicker4
        '
        resources.ApplyResources(Me.DateTimePicker4, "DateTimePicker4")
        Me.DateTimePicker4.Name = "DateTimePicker4"
        '
        'KryptonLabel2
        '
        resources.ApplyResources(Me.KryptonLabel2, "KryptonLabel2")
        Me.KryptonLabel2.Name = "KryptonLabel2"
        Me.KryptonLabel2.Values.Text = resources.GetString("KryptonLabel2.Values.Text")
        '
        'KryptonLabel3
        '
        resources.ApplyResources(Me.KryptonLabel3, "KryptonLabel3")
        Me.KryptonLabel3.Name = "KryptonLabel3"
        Me.KryptonLabel3.Values.Text = resources.GetString("KryptonLabel3.Values.Text")
        '
        'KryptonComboBox1
        '
        Me.KryptonComboBox1.AlwaysActive = False
        Me.KryptonComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KryptonComboBox1.DropDownWidth = 200
        Me.KryptonComboBox1.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.KryptonComboBox1, "KryptonComboBox1")
        Me.KryptonComboBox1.Name = "KryptonComboBox1"
        '
        'KryptonLabel4
        '
        resources.ApplyResources(Me.KryptonLabel4, "KryptonLabel4")
        Me.KryptonLabel4.Name = "KryptonLabel4"
        Me.KryptonLabel4.Values.Text = resources.GetString("KryptonLabel4.Values.Text")
        '
        'spMiddle
        '
        Me.spMiddle.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.spMiddle, "spMiddle")
        Me.spMiddle.Name = "spMiddle"
        '
        'spMiddle.Panel1
        '
        Me.spMiddle.Panel1.Controls.Add(Me.hgGroup)
        '
        'spMiddle.Panel2
        '
        Me.spMiddle.Panel2.Controls.Add(Me.hgGroupMembers)
        '
        'hgGroup
        '
        Me.hgGroup.AllowButtonSpecToolTips = True
        Me.hgGroup.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnGroupAdd, Me.btnGroupEdit, Me.btnGroupDelete, Me.btnOpenGroup, Me.btnCheckOutGroup, Me.btnAllGroup, Me.btnGroupCancel})
        resources.ApplyResources(Me.hgGroup, "hgGroup")
        Me.hgGroup.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgGroup.Name = "hgGroup"
        '
        'hgGroup.Panel
        '
        Me.hgGroup.Panel.Controls.Add(Me.dgGroup)
        Me.hgGroup.ValuesPrimary.Heading = resources.GetString("hgGroup.ValuesPrimary.Heading")
        Me.hgGroup.ValuesPrimary.Image = Nothing
        Me.hgGroup.ValuesSecondary.Heading = resources.GetString("hgGroup.ValuesSecondary.Heading")
        '
        'btnGroupAdd
        '
        resources.ApplyResources(Me.btnGroupAdd, "btnGroupAdd")
        Me.btnGroupAdd.UniqueName = "4582AAA00CDF4169BCE541F3C9DE72C2"
        '
        'btnGroupEdit
        '
        resources.ApplyResources(Me.btnGroupEdit, "btnGroupEdit")
        Me.btnGroupEdit.UniqueName = "39A0C6B8C587454ABDBAFD812F7A7137"
        '
        'btnGroupDelete
        '
        resources.ApplyResources(Me.btnGroupDelete, "btnGroupDelete")
        Me.btnGroupDelete.UniqueName = "69D88F90E95141E6AFCE5AD86E7DB8C1"
        '
        'btnOpenGroup
        '
        resources.ApplyResources(Me.btnOpenGroup, "btnOpenGroup")
        Me.btnOpenGroup.UniqueName = "C0CB6AA4687E4A0A9D89A7BEEC634A45"
        '
        'btnCheckOutGroup
        '
        resources.ApplyResources(Me.btnCheckOutGroup, "btnCheckOutGroup")
        Me.btnCheckOutGroup.UniqueName = "F0188001E18843DC8173C1B7D7AD0C1D"
        '
        'btnAllGroup
        '
        resources.ApplyResources(Me.btnAllGroup, "btnAllGroup")
        Me.btnAllGroup.UniqueName = "32A83EAB6EA343219DE38F6E12CD2DF7"
        '
        'btnGroupCancel
        '
        resources.ApplyResources(Me.btnGroupCancel, "btnGroupCancel")
        Me.btnGroupCancel.UniqueName = "B7C1922343B143ECB17C0FE47DEC2AEE"
        '
        'dgGroup
        '
        Me.dgGroup.AllowUserToAddRows = False
        Me.dgGroup.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgGroup, "dgGroup")
        Me.dgGroup.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgGroup.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgGroup.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgGroup.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgGroup.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgGroup.Name = "dgGroup"
        Me.dgGroup.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgGroup.StandardTab = True
        Me.dgGroup.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'hgGroupMembers
        '
        Me.hgGroupMembers.AllowButtonSpecToolTips = True
        Me.hgGroupMembers.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnAdd, Me.btnUnitEdit, Me.btnRemove, Me.btnCancel, Me.btnPrintMember, Me.btnOperation, Me.btnStayInformation})
        resources.ApplyResources(Me.hgGroupMembers, "hgGroupMembers")
        Me.hgGroupMembers.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgGroupMembers.Name = "hgGroupMembers"
        '
        'hgGroupMembers.Panel
        '
        Me.hgGroupMembers.Panel.Controls.Add(Me.dgUnits)
        Me.hgGroupMembers.ValuesPrimary.Heading = resources.GetString("hgGroupMembers.ValuesPrimary.Heading")
        Me.hgGroupMembers.ValuesPrimary.Image = Nothing
        Me.hgGroupMembers.ValuesSecondary.Heading = resources.GetString("hgGroupMembers.ValuesSecondary.Heading")
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.UniqueName = "BEE1C0AA1F824F1D9A18CD3A87678684"
        '
        'btnUnitEdit
        '
        resources.ApplyResources(Me.btnUnitEdit, "btnUnitEdit")
        Me.btnUnitEdit.UniqueName = "AC0F4CFDA6644CABBF829AFBB6B332B7"
        '
        'btnRemove
        '
        resources.ApplyResources(Me.btnRemove, "btnRemove")
        Me.btnRemove.UniqueName = "F18E54722FD6471B9547AA4AB65CF303"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.UniqueName = "56F6836097AA42A89DC57CA340023B75"
        '
        'btnPrintMember
        '
        resources.ApplyResources(Me.btnPrintMember, "btnPrintMember")
        Me.btnPrintMember.UniqueName = "2364DAB2CEF64F1B9817889A36EBF931"
        '
        'btnOperation
        '
        resources.ApplyResources(Me.btnOperation, "btnOperation")
        Me.btnOperation.UniqueName = "09B6F568720346C0BD170EA880F03A43"
        '
        'btnStayInformation
        '
        resources.ApplyResources(Me.btnStayInformation, "btnStayInformation")
        Me.btnStayInformation.UniqueName = "890D60F6BB7B446884A81D9098721639"
        '
        'dgUnits
        '
        Me.dgUnits.AllowUserToAddRows = False
        Me.dgUnits.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgUnits, "dgUnits")
        Me.dgUnits.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgUnits.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgUnits.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnits.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnits.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnits.Name = "dgUnits"
        Me.dgUnits.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgUnits.StandardTab = True
        Me.dgUnits.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'gbMiddle
        '
        resources.ApplyResources(Me.gbMiddle, "gbMiddle")
        Me.gbMiddle.Name = "gbMiddle"
        '
        'gbMiddle.Panel
        '
        Me.gbMiddle.Panel.Controls.Add(Me.spMiddle)
        '
        'GroupBookingForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbMiddle)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UnitGroupCheckInOut"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(False)
        Me.gbTop.Panel.PerformLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.ResumeLayout(False)
        CType(Me.KryptonComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spMiddle.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spMiddle.Panel1.ResumeLayout(False)
        CType(Me.spMiddle.Panel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spMiddle.Panel2.ResumeLayout(False)
        CType(Me.spMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spMiddle.ResumeLayout(False)
        CType(Me.hgGroup.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGroup.Panel.ResumeLayout(False)
        CType(Me.hgGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGroup.ResumeLayout(False)
        CType(Me.dgGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgGroupMembers.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGroupMembers.Panel.ResumeLayout(False)
        CType(Me.hgGroupMembers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGroupMembers.ResumeLayout(False)
        CType(Me.dgUnits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.Panel.ResumeLayout(False)
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblGroupName As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
