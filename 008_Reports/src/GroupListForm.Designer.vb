<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GroupListForm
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GroupListForm))
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnFind = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnReset = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.dtDateOfBirth = New System.Windows.Forms.DateTimePicker
        Me.txtStreet = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtLastName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtFirstName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtGroupName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblRemark = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboCountry = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.DobLabel = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCountry = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblZip = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.ZipBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblCity = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblStreet = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblState = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblLastName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblFirstName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.gbMiddle = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.lnGroupConsolidate = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.cmsPrintGroupInfo = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPrintGroupInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPreviewGroupInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnEdit = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMiddle.Panel.SuspendLayout()
        Me.gbMiddle.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        Me.cmsPrintGroupInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgList, "dgList")
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.Name = "dgList"
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StandardTab = True
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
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
        Me.gbTop.Panel.Controls.Add(Me.dtDateOfBirth)
        Me.gbTop.Panel.Controls.Add(Me.txtStreet)
        Me.gbTop.Panel.Controls.Add(Me.txtLastName)
        Me.gbTop.Panel.Controls.Add(Me.txtFirstName)
        Me.gbTop.Panel.Controls.Add(Me.txtGroupName)
        Me.gbTop.Panel.Controls.Add(Me.txtRemark)
        Me.gbTop.Panel.Controls.Add(Me.lblRemark)
        Me.gbTop.Panel.Controls.Add(Me.KryptonLabel1)
        Me.gbTop.Panel.Controls.Add(Me.cboCountry)
        Me.gbTop.Panel.Controls.Add(Me.DobLabel)
        Me.gbTop.Panel.Controls.Add(Me.lblCountry)
        Me.gbTop.Panel.Controls.Add(Me.lblZip)
        Me.gbTop.Panel.Controls.Add(Me.ZipBox)
        Me.gbTop.Panel.Controls.Add(Me.txtState)
        Me.gbTop.Panel.Controls.Add(Me.lblCity)
        Me.gbTop.Panel.Controls.Add(Me.lblStreet)
        Me.gbTop.Panel.Controls.Add(Me.txtCity)
        Me.gbTop.Panel.Controls.Add(Me.lblState)
        Me.gbTop.Panel.Controls.Add(Me.lblLastName)
        Me.gbTop.Panel.Controls.Add(Me.lblFirstName)
        Me.gbTop.ValuesPrimary.Heading = resources.GetString("gbTop.ValuesPrimary.Heading")
        Me.gbTop.ValuesPrimary.Image = CType(resources.GetObject("gbTop.ValuesPrimary.Image"), System.Drawing.Image)
        '
        'btnFind
        '
        resources.ApplyResources(Me.btnFind, "btnFind")
        Me.btnFind.UniqueName = "1D6F5071BA2044F81D6F5071BA2044F8"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.UniqueName = "1D6F50713F2D02551D6F5071F4CE167E"
        '
        'dtDateOfBirth
        '
        resources.ApplyResources(Me.dtDateOfBirth, "dtDateOfBirth")
        Me.dtDateOfBirth.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDateOfBirth.Name = "dtDateOfBirth"
        Me.dtDateOfBirth.ShowCheckBox = True
        '
        'txtStreet
        '
        Me.txtStreet.AlwaysActive = False
        Me.txtStreet.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtStreet, "txtStreet")
        Me.txtStreet.Name = "txtStreet"
        '
        'txtLastName
        '
        Me.txtLastName.AlwaysActive = False
        Me.txtLastName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtLastName, "txtLastName")
        Me.txtLastName.Name = "txtLastName"
        '
        'txtFirstName
        '
        Me.txtFirstName.AlwaysActive = False
        Me.txtFirstName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFirstName, "txtFirstName")
        Me.txtFirstName.Name = "txtFirstName"
        '
        'txtGroupName
        '
        Me.txtGroupName.AlwaysActive = False
        Me.txtGroupName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtGroupName, "txtGroupName")
        Me.txtGroupName.Name = "txtGroupName"
        '
        'txtRemark
        '
        Me.txtRemark.AlwaysActive = False
        Me.txtRemark.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'lblRemark
        '
        resources.ApplyResources(Me.lblRemark, "lblRemark")
        Me.lblRemark.Name = "lblRemark"
        Me.lblRemark.Values.Text = resources.GetString("lblRemark.Values.Text")
        '
        'KryptonLabel1
        '
        resources.ApplyResources(Me.KryptonLabel1, "KryptonLabel1")
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.Values.Text = resources.GetString("KryptonLabel1.Values.Text")
        '
        'cboCountry
        '
        Me.cboCountry.AlwaysActive = False
        Me.cboCountry.DropDownWidth = 300
        Me.cboCountry.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCountry, "cboCountry")
        Me.cboCountry.Name = "cboCountry"
        '
        'DobLabel
        '
        resources.ApplyResources(Me.DobLabel, "lblDOB")
        Me.DobLabel.Name = "lblDOB"
        Me.DobLabel.Values.Text = resources.GetString("lblDOB.Values.Text")
        '
        'lblCountry
        '
        resources.ApplyResources(Me.lblCountry, "lblCountry")
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Values.Text = resources.GetString("lblCountry.Values.Text")
        '
        'lblZip
        '
        resources.ApplyResources(Me.lblZip, "lblZip")
        Me.lblZip.Name = "lblZip"
        Me.lblZip.Values.Text = resources.GetString("lblZip.Values.Text")
        '
        'ZipBox
        '
        Me.ZipBox.AlwaysActive = False
        Me.ZipBox.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.ZipBox, "txtZip")
        Me.ZipBox.Name = "txtZip"
        '
        'txtState
        '
        Me.txtState.AlwaysActive = False
        Me.txtState.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtState, "txtState")
        Me.txtState.Name = "txtState"
        '
        'lblCity
        '
        resources.ApplyResources(Me.lblCity, "lblCity")
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Values.Text = resources.GetString("lblCity.Values.Text")
        '
        'lblStreet
        '
        resources.ApplyResources(Me.lblStreet, "lblStreet")
        Me.lblStreet.Name = "lblStreet"
        Me.lblStreet.Values.Text = resources.GetString("lblStreet.Values.Text")
        '
        'txtCity
        '
        Me.txtCity.AlwaysActive = False
        Me.txtCity.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCity, "txtCity")
        Me.txtCity.Name = "txtCity"
        '
        'lblState
        '
        resources.ApplyResources(Me.lblState, "lblState")
        Me.lblState.Name = "lblState"
        Me.lblState.Values.Text = resources.GetString("lblState.Values.Text")
        '
        'lblLastName
        '
        resources.ApplyResources(Me.lblLastName, "lblLastName")
        Me.lblLastName.Name = "lblLastName"
        Me.lblLastName.Values.Text = resources.GetString("lblLastName.Values.Text")
        '
        'lblFirstName
        '
        resources.ApplyResources(Me.lblFirstName, "lblFirstName")
        Me.lblFirstName.Name = "lblFirstName"
        Me.lblFirstName.Values.Text = resources.GetString("lblFirstName.Values.Text")
        '
        'gbMiddle
        '
        Me.gbMiddle.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.lnGroupConsolidate})
        resources.ApplyResources(Me.gbMiddle, "gbMiddle")
        Me.gbMiddle.HeaderVisiblePrimary = False
        Me.gbMiddle.Name = "gbMiddle"
        '
        'gbMiddle.Panel
        '
        Me.gbMiddle.Panel.Controls.Add(Me.chkAll)
        Me.gbMiddle.Panel.Controls.Add(Me.dgList)
        Me.gbMiddle.ValuesPrimary.Image = Nothing
        Me.gbMiddle.ValuesSecondary.Heading = resources.GetString("gbMiddle.ValuesSecondary.Heading")
        '
        'lnGroupConsolidate
        '
        resources.ApplyResources(Me.lnGroupConsolidate, "lnGroupConsolidate")
        Me.lnGroupConsolidate.UniqueName = "1D6F50713F2D02551D6F50712F2D1915"
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Values.Text = resources.GetString("chkAll.Values.Text")
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnPrint)
        Me.gbButtons.Panel.Controls.Add(Me.btnAdd)
        Me.gbButtons.Panel.Controls.Add(Me.btnEdit)
        Me.gbButtons.Panel.Controls.Add(Me.btnDelete)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'btnPrint
        '
        Me.btnPrint.ContextMenuStrip = Me.cmsPrintGroupInfo
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Values.Text = resources.GetString("btnPrint.Values.Text")
        '
        'cmsPrintGroupInfo
        '
        resources.ApplyResources(Me.cmsPrintGroupInfo, "cmsPrintGroupInfo")
        Me.cmsPrintGroupInfo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPrintGroupInfo, Me.mnuPreviewGroupInfo})
        Me.cmsPrintGroupInfo.Name = "cmsPrintGroupInfo"
        '
        'mnuPrintGroupInfo
        '
        Me.mnuPrintGroupInfo.Name = "mnuPrintGroupInfo"
        resources.ApplyResources(Me.mnuPrintGroupInfo, "mnuPrintGroupInfo")
        '
        'mnuPreviewGroupInfo
        '
        Me.mnuPreviewGroupInfo.Name = "mnuPreviewGroupInfo"
        resources.ApplyResources(Me.mnuPreviewGroupInfo, "mnuPreviewGroupInfo")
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
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'GroupListForm
        '
        Me.AcceptButton = Me.btnAdd
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbMiddle)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSearchPatientGroup"
        Me.ShowInTaskbar = False
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(False)
        Me.gbTop.Panel.PerformLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.ResumeLayout(False)
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.Panel.ResumeLayout(False)
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.ResumeLayout(False)
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        Me.cmsPrintGroupInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents gbMiddle As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnEdit As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lnGroupConsolidate As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnFind As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnReset As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents lblLastName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFirstName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtLastName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtFirstName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblZip As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents ZipBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtState As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblCity As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblStreet As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtStreet As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtCity As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblState As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCountry As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents DobLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dtDateOfBirth As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboCountry As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents KryptonLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtGroupName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtRemark As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblRemark As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cmsPrintGroupInfo As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPrintGroupInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPreviewGroupInfo As System.Windows.Forms.ToolStripMenuItem
End Class
