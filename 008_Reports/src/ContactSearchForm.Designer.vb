<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ContactSearchForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub


    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ContactSearchForm))
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.cmsContactPrint = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsPrintContactInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.tsPreviewContactInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnEdit = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.DocNoBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.lblCompany = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboCompany = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblDocumentType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDocNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.gbMiddle = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboDocumentType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblZip = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnFind = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnReset = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.ZipBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtStreet = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtEmail = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtLastName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtFirstName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblEmail = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblBusinessSource = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.KryptonComboBox1 = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblContactCategory = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboContactCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblCity = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblStreet = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblState = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblLastName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblFirstName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsContactPrint.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.cboCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMiddle.Panel.SuspendLayout()
        Me.gbMiddle.SuspendLayout()
        CType(Me.cboDocumentType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.KryptonComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboContactCategory, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'btnPrint
        '
        Me.btnPrint.ContextMenuStrip = Me.cmsContactPrint
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Values.Text = resources.GetString("btnPrint.Values.Text")
        '
        'cmsContactPrint
        '
        resources.ApplyResources(Me.cmsContactPrint, "cmsContactPrint")
        Me.cmsContactPrint.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPrintContactInfo, Me.tsPreviewContactInfo})
        Me.cmsContactPrint.Name = "cmsSpecListButton"
        '
        'tsPrintContactInfo
        '
        Me.tsPrintContactInfo.Name = "tsPrintContactInfo"
        resources.ApplyResources(Me.tsPrintContactInfo, "tsPrintContactInfo")
        '
        'tsPreviewContactInfo
        '
        Me.tsPreviewContactInfo.Name = "tsPreviewContactInfo"
        resources.ApplyResources(Me.tsPreviewContactInfo, "tsPreviewContactInfo")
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
        'DocNoBox
        '
        Me.DocNoBox.AlwaysActive = False
        Me.DocNoBox.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.DocNoBox, "txtDocNo")
        Me.DocNoBox.Name = "txtDocNo"
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Values.Text = resources.GetString("chkAll.Values.Text")
        '
        'lblCompany
        '
        resources.ApplyResources(Me.lblCompany, "lblCompany")
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Values.Text = resources.GetString("lblCompany.Values.Text")
        '
        'cboCompany
        '
        Me.cboCompany.AlwaysActive = False
        Me.cboCompany.DropDownWidth = 121
        Me.cboCompany.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCompany, "cboCompany")
        Me.cboCompany.Name = "cboCompany"
        '
        'lblDocumentType
        '
        resources.ApplyResources(Me.lblDocumentType, "lblDocumentType")
        Me.lblDocumentType.Name = "lblDocumentType"
        Me.lblDocumentType.Values.Text = resources.GetString("lblDocumentType.Values.Text")
        '
        'lblDocNo
        '
        resources.ApplyResources(Me.lblDocNo, "lblDocNo")
        Me.lblDocNo.Name = "lblDocNo"
        Me.lblDocNo.Values.Text = resources.GetString("lblDocNo.Values.Text")
        '
        'gbMiddle
        '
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
        'cboDocumentType
        '
        Me.cboDocumentType.AlwaysActive = False
        Me.cboDocumentType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDocumentType.DropDownWidth = 150
        Me.cboDocumentType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboDocumentType, "cboDocumentType")
        Me.cboDocumentType.Name = "cboDocumentType"
        '
        'lblZip
        '
        resources.ApplyResources(Me.lblZip, "lblZip")
        Me.lblZip.Name = "lblZip"
        Me.lblZip.Values.Text = resources.GetString("lblZip.Values.Text")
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
        Me.gbTop.Panel.Controls.Add(Me.cboDocumentType)
        Me.gbTop.Panel.Controls.Add(Me.KryptonComboBox1)
        Me.gbTop.Panel.Controls.Add(Me.cboContactCategory)
        Me.gbTop.Panel.Controls.Add(Me.cboCompany)
        Me.gbTop.Panel.Controls.Add(Me.ZipBox)
        Me.gbTop.Panel.Controls.Add(Me.txtState)
        Me.gbTop.Panel.Controls.Add(Me.txtStreet)
        Me.gbTop.Panel.Controls.Add(Me.txtEmail)
        Me.gbTop.Panel.Controls.Add(Me.txtCity)
        Me.gbTop.Panel.Controls.Add(Me.DocNoBox)
        Me.gbTop.Panel.Controls.Add(Me.txtLastName)
        Me.gbTop.Panel.Controls.Add(Me.txtFirstName)
        Me.gbTop.Panel.Controls.Add(Me.lblEmail)
        Me.gbTop.Panel.Controls.Add(Me.lblBusinessSource)
        Me.gbTop.Panel.Controls.Add(Me.lblContactCategory)
        Me.gbTop.Panel.Controls.Add(Me.lblCompany)
        Me.gbTop.Panel.Controls.Add(Me.lblDocumentType)
        Me.gbTop.Panel.Controls.Add(Me.lblDocNo)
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
        Me.btnFind.UniqueName = "9CBAF7DF8FAF4D45A2FD7D85CFFA254D"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.UniqueName = "2235970657444A481E772784DFAC8D91"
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
        'txtStreet
        '
        Me.txtStreet.AlwaysActive = False
        Me.txtStreet.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtStreet, "txtStreet")
        Me.txtStreet.Name = "txtStreet"
        '
        'txtEmail
        '
        Me.txtEmail.AlwaysActive = False
        Me.txtEmail.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtEmail, "txtEmail")
        Me.txtEmail.Name = "txtEmail"
        '
        'txtCity
        '
        Me.txtCity.AlwaysActive = False
        Me.txtCity.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCity, "txtCity")
        Me.txtCity.Name = "txtCity"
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
        'lblEmail
        '
        resources.ApplyResources(Me.lblEmail, "lblEmail")
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Values.Text = resources.GetString("lblEmail.Values.Text")
        '
        'lblBusinessSource
        '
        resources.ApplyResources(Me.lblBusinessSource, "lblBusinessSource")
        Me.lblBusinessSource.Name = "lblBusinessSource"
        Me.lblBusinessSource.Values.Text = resources.GetString("lblBusinessSource.Values.Text")
        '
        'KryptonComboBox1
        '
        Me.KryptonComboBox1.AlwaysActive = False
        Me.KryptonComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KryptonComboBox1.DropDownWidth = 150
        Me.KryptonComboBox1.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.KryptonComboBox1, "KryptonComboBox1")
        Me.KryptonComboBox1.Name = "KryptonComboBox1"
        '
        'lblContactCategory
        '
        resources.ApplyResources(Me.lblContactCategory, "lblContactCategory")
        Me.lblContactCategory.Name = "lblContactCategory"
        Me.lblContactCategory.Values.Text = resources.GetString("lblContactCategory.Values.Text")
        '
        'cboContactCategory
        '
        Me.cboContactCategory.AlwaysActive = False
        Me.cboContactCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContactCategory.DropDownWidth = 150
        Me.cboContactCategory.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboContactCategory, "cboContactCategory")
        Me.cboContactCategory.Name = "cboContactCategory"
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
        'ContactSearchForm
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
        Me.Name = "ContactSearchForm"
        Me.ShowInTaskbar = False
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsContactPrint.ResumeLayout(False)
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.cboCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.Panel.ResumeLayout(False)
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.ResumeLayout(False)
        CType(Me.cboDocumentType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(False)
        Me.gbTop.Panel.PerformLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.ResumeLayout(False)
        CType(Me.KryptonComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboContactCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnEdit As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents DocNoBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblCompany As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboCompany As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblDocumentType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblDocNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbMiddle As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents cboDocumentType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblZip As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnFind As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnReset As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents lblCity As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblStreet As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblState As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblLastName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFirstName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtLastName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtFirstName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblContactCategory As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboContactCategory As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblBusinessSource As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonComboBox1 As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtCity As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblEmail As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtEmail As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents ZipBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtState As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtStreet As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cmsContactPrint As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsPrintContactInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsPreviewContactInfo As System.Windows.Forms.ToolStripMenuItem
End Class
