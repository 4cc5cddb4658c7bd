<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GuestListForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GuestListForm2))
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnFind = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnReset = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.cboCompany = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.dtDateOfBirth = New System.Windows.Forms.DateTimePicker
        Me.cboCountry = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblRemark = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.DobLabel = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtID = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblCountry = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCompany = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblIDType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.IdLabel = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboIDType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblZip = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.ZipBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblCity = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblStreet = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtStreet = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblState = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblLastName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblFirstName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtLastName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtFirstName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.gbMiddle = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.lnkGuestConsolidate = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.cmsGroupPrint = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsPrintGuestInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewGuestInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.cmsExportToExcel = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsExportToPDF = New System.Windows.Forms.ToolStripMenuItem
        Me.DnrCheck = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnEdit = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.cboCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboIDType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMiddle.Panel.SuspendLayout()
        Me.gbMiddle.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        Me.cmsGroupPrint.SuspendLayout()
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
        Me.gbTop.Panel.Controls.Add(Me.cboIDType)
        Me.gbTop.Panel.Controls.Add(Me.txtID)
        Me.gbTop.Panel.Controls.Add(Me.ZipBox)
        Me.gbTop.Panel.Controls.Add(Me.txtState)
        Me.gbTop.Panel.Controls.Add(Me.txtLastName)
        Me.gbTop.Panel.Controls.Add(Me.txtFirstName)
        Me.gbTop.Panel.Controls.Add(Me.txtStreet)
        Me.gbTop.Panel.Controls.Add(Me.dtDateOfBirth)
        Me.gbTop.Panel.Controls.Add(Me.txtRemark)
        Me.gbTop.Panel.Controls.Add(Me.txtCity)
        Me.gbTop.Panel.Controls.Add(Me.cboCompany)
        Me.gbTop.Panel.Controls.Add(Me.cboCountry)
        Me.gbTop.Panel.Controls.Add(Me.lblRemark)
        Me.gbTop.Panel.Controls.Add(Me.DobLabel)
        Me.gbTop.Panel.Controls.Add(Me.lblCountry)
        Me.gbTop.Panel.Controls.Add(Me.lblCompany)
        Me.gbTop.Panel.Controls.Add(Me.lblIDType)
        Me.gbTop.Panel.Controls.Add(Me.IdLabel)
        Me.gbTop.Panel.Controls.Add(Me.lblZip)
        Me.gbTop.Panel.Controls.Add(Me.lblCity)
        Me.gbTop.Panel.Controls.Add(Me.lblStreet)
        Me.gbTop.Panel.Controls.Add(Me.lblState)
        Me.gbTop.Panel.Controls.Add(Me.lblLastName)
        Me.gbTop.Panel.Controls.Add(Me.lblFirstName)
        Me.gbTop.ValuesPrimary.Heading = resources.GetString("gbTop.ValuesPrimary.Heading")
        Me.gbTop.ValuesPrimary.Image = CType(resources.GetObject("gbTop.ValuesPrimary.Image"), System.Drawing.Image)
        '
        'btnFind
        '
        resources.ApplyResources(Me.btnFind, "btnFind")
        Me.btnFind.UniqueName = "ed5756ade329494085763f1933baf0c2"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.UniqueName = "2cf0fbdc7b5a4074a3310720e4c92fcc"
        '
        'cboCompany
        '
        Me.cboCompany.AlwaysActive = False
        Me.cboCompany.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCompany.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCompany.DropDownWidth = 121
        Me.cboCompany.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCompany, "cboCompany")
        Me.cboCompany.Name = "cboCompany"
        '
        'dtDateOfBirth
        '
        resources.ApplyResources(Me.dtDateOfBirth, "dtDateOfBirth")
        Me.dtDateOfBirth.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDateOfBirth.Name = "dtDateOfBirth"
        Me.dtDateOfBirth.ShowCheckBox = True
        '
        'cboCountry
        '
        Me.cboCountry.AlwaysActive = False
        Me.cboCountry.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCountry.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCountry.DropDownWidth = 300
        Me.cboCountry.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCountry, "cboCountry")
        Me.cboCountry.Name = "cboCountry"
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
        'DobLabel
        '
        resources.ApplyResources(Me.DobLabel, "lblDOB")
        Me.DobLabel.Name = "lblDOB"
        Me.DobLabel.Values.Text = resources.GetString("lblDOB.Values.Text")
        '
        'txtID
        '
        Me.txtID.AlwaysActive = False
        Me.txtID.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtID, "txtID")
        Me.txtID.Name = "txtID"
        '
        'lblCountry
        '
        resources.ApplyResources(Me.lblCountry, "lblCountry")
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Values.Text = resources.GetString("lblCountry.Values.Text")
        '
        'lblCompany
        '
        resources.ApplyResources(Me.lblCompany, "lblCompany")
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Values.Text = resources.GetString("lblCompany.Values.Text")
        '
        'lblIDType
        '
        resources.ApplyResources(Me.lblIDType, "lblIDType")
        Me.lblIDType.Name = "lblIDType"
        Me.lblIDType.Values.Text = resources.GetString("lblIDType.Values.Text")
        '
        'IdLabel
        '
        resources.ApplyResources(Me.IdLabel, "lblID")
        Me.IdLabel.Name = "lblID"
        Me.IdLabel.Values.Text = resources.GetString("lblID.Values.Text")
        '
        'cboIDType
        '
        Me.cboIDType.AlwaysActive = False
        Me.cboIDType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboIDType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboIDType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDType.DropDownWidth = 100
        Me.cboIDType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboIDType, "cboIDType")
        Me.cboIDType.Name = "cboIDType"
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
        'txtStreet
        '
        Me.txtStreet.AlwaysActive = False
        Me.txtStreet.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtStreet, "txtStreet")
        Me.txtStreet.Name = "txtStreet"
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
        'gbMiddle
        '
        Me.gbMiddle.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.lnkGuestConsolidate})
        resources.ApplyResources(Me.gbMiddle, "gbMiddle")
        Me.gbMiddle.HeaderVisiblePrimary = False
        Me.gbMiddle.Name = "gbMiddle"
        Me.gbMiddle.Panel.Controls.Add(Me.chkAll)
        Me.gbMiddle.Panel.Controls.Add(Me.dgList)
        Me.gbMiddle.ValuesPrimary.Image = Nothing
        Me.gbMiddle.ValuesSecondary.Heading = resources.GetString("gbMiddle.ValuesSecondary.Heading")
        '
        'lnkGuestConsolidate
        '
        resources.ApplyResources(Me.lnkGuestConsolidate, "lnkGuestConsolidate")
        Me.lnkGuestConsolidate.UniqueName = "600003c115d34a08997fa2c6319376e7"
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAll.Name = "chkAll"
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.FormMain
        Me.gbButtons.Name = "gbButtons"
        Me.gbButtons.Panel.Controls.Add(Me.btnPrint)
        Me.gbButtons.Panel.Controls.Add(Me.DnrCheck)
        Me.gbButtons.Panel.Controls.Add(Me.btnAdd)
        Me.gbButtons.Panel.Controls.Add(Me.btnEdit)
        Me.gbButtons.Panel.Controls.Add(Me.btnDelete)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'btnPrint
        '
        Me.btnPrint.ContextMenuStrip = Me.cmsGroupPrint
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Values.Text = resources.GetString("btnPrint.Values.Text")
        '
        'cmsGroupPrint
        '
        resources.ApplyResources(Me.cmsGroupPrint, "cmsGroupPrint")
        Me.cmsGroupPrint.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPrintGuestInfo, Me.tsPreviewGuestInfo, Me.ToolStripSeparator1, Me.cmsExportToExcel, Me.cmsExportToPDF})
        Me.cmsGroupPrint.Name = "cmsMultiBoxSelected"
        '
        'tsPrintGuestInfo
        '
        Me.tsPrintGuestInfo.Name = "tsPrintGuestInfo"
        resources.ApplyResources(Me.tsPrintGuestInfo, "tsPrintGuestInfo")
        '
        'tsPreviewGuestInfo
        '
        Me.tsPreviewGuestInfo.Name = "tsPreviewGuestInfo"
        resources.ApplyResources(Me.tsPreviewGuestInfo, "tsPreviewGuestInfo")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'cmsExportToExcel
        '
        Me.cmsExportToExcel.Name = "cmsExportToExcel"
        resources.ApplyResources(Me.cmsExportToExcel, "cmsExportToExcel")
        '
        'cmsExportToPDF
        '
        Me.cmsExportToPDF.Name = "cmsExportToPDF"
        resources.ApplyResources(Me.cmsExportToPDF, "cmsExportToPDF")
        '
        'DnrCheck
        '
        Me.DnrCheck.Checked = True
        Me.DnrCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DnrCheck.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.DnrCheck, "chkDNR")
        Me.DnrCheck.Name = "chkDNR"
        Me.DnrCheck.Values.Text = resources.GetString("chkDNR.Values.Text")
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
        'GuestListForm2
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
        Me.Name = "GuestListForm2"
        Me.ShowInTaskbar = False
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(False)
        Me.gbTop.Panel.PerformLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.ResumeLayout(False)
        CType(Me.cboCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboIDType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.Panel.ResumeLayout(False)
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.ResumeLayout(False)
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        Me.cmsGroupPrint.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents gbMiddle As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents DnrCheck As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnEdit As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lnkGuestConsolidate As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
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
    Friend WithEvents lblIDType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents IdLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboIDType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblCompany As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboCompany As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblCountry As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtID As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents DobLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtRemark As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblRemark As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dtDateOfBirth As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboCountry As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cmsGroupPrint As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsPrintGuestInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPreviewGuestInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsExportToExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsExportToPDF As System.Windows.Forms.ToolStripMenuItem
End Class
