<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BusinessSourceListForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal e As Boolean)
        If e AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(e)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BusinessSourceListForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnCreateInvoice = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnPaymentReceive = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.pnlActive = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.btnAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.btnDeactive = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.btnActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.btnCommissionPayment = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnEdit = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnBusinessSourceAccountStatements = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnBusinessSourcePrintList = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnAllRecords = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnActiveRecords = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnDeactiveRecords = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.chksetUnitActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckSet(Me.components)
        Me.toolTipActive = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlTop = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.txtContactPerson = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtBSName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.KryptonLabel2 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblCategory = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hgSearchCriteria = New ComponentFactory.Krypton.Toolkit.KryptonHeader
        Me.btnFind = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.btnReset = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.pnlFill = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.pnlActive, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlActive.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chksetUnitActive, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlFill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFill.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GroupPanel
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnCreateInvoice)
        Me.gbButtons.Panel.Controls.Add(Me.btnPaymentReceive)
        Me.gbButtons.Panel.Controls.Add(Me.pnlActive)
        Me.gbButtons.Panel.Controls.Add(Me.btnCommissionPayment)
        Me.gbButtons.Panel.Controls.Add(Me.btnAdd)
        Me.gbButtons.Panel.Controls.Add(Me.btnEdit)
        Me.gbButtons.Panel.Controls.Add(Me.btnDelete)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'btnCreateInvoice
        '
        resources.ApplyResources(Me.btnCreateInvoice, "btnCreateInvoice")
        Me.btnCreateInvoice.Name = "btnCreateInvoice"
        Me.btnCreateInvoice.Values.Text = resources.GetString("btnCreateInvoice.Values.Text")
        '
        'btnPaymentReceive
        '
        resources.ApplyResources(Me.btnPaymentReceive, "btnPaymentReceive")
        Me.btnPaymentReceive.Name = "btnPaymentReceive"
        Me.btnPaymentReceive.Values.Text = resources.GetString("btnPaymentReceive.Values.Text")
        '
        'pnlActive
        '
        Me.pnlActive.Controls.Add(Me.btnAll)
        Me.pnlActive.Controls.Add(Me.btnDeactive)
        Me.pnlActive.Controls.Add(Me.btnActive)
        resources.ApplyResources(Me.pnlActive, "pnlActive")
        Me.pnlActive.Name = "pnlActive"
        '
        'btnAll
        '
        resources.ApplyResources(Me.btnAll, "btnAll")
        Me.btnAll.Name = "btnAll"
        Me.toolTipActive.SetToolTip(Me.btnAll, resources.GetString("btnAll.ToolTip"))
        '
        'btnDeactive
        '
        resources.ApplyResources(Me.btnDeactive, "btnDeactive")
        Me.btnDeactive.Name = "btnDeactive"
        Me.toolTipActive.SetToolTip(Me.btnDeactive, resources.GetString("btnDeactive.ToolTip"))
        '
        'btnActive
        '
        Me.btnActive.Checked = True
        resources.ApplyResources(Me.btnActive, "btnActive")
        Me.btnActive.Name = "btnActive"
        Me.toolTipActive.SetToolTip(Me.btnActive, resources.GetString("btnActive.ToolTip"))
        '
        'btnCommissionPayment
        '
        resources.ApplyResources(Me.btnCommissionPayment, "btnCommissionPayment")
        Me.btnCommissionPayment.Name = "btnCommissionPayment"
        Me.btnCommissionPayment.Values.Text = resources.GetString("btnCommissionPayment.Values.Text")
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
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAll.Name = "chkAll"
        '
        'gbMain
        '
        Me.gbMain.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnBusinessSourceAccountStatements, Me.btnBusinessSourcePrintList, Me.btnAllRecords, Me.btnActiveRecords, Me.btnDeactiveRecords})
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.chkAll)
        Me.gbMain.Panel.Controls.Add(Me.dgList)
        Me.gbMain.ValuesPrimary.Heading = resources.GetString("gbMain.ValuesPrimary.Heading")
        Me.gbMain.ValuesPrimary.Image = Nothing
        Me.gbMain.ValuesSecondary.Heading = resources.GetString("gbMain.ValuesSecondary.Heading")
        '
        'btnBusinessSourceAccountStatements
        '
        resources.ApplyResources(Me.btnBusinessSourceAccountStatements, "btnBusinessSourceAccountStatements")
        Me.btnBusinessSourceAccountStatements.UniqueName = "66A3C6CC4E464FD3C362D7BA17C2EBF4"
        '
        'btnBusinessSourcePrintList
        '
        resources.ApplyResources(Me.btnBusinessSourcePrintList, "btnBusinessSourcePrintList")
        Me.btnBusinessSourcePrintList.UniqueName = "E8E2D2A70DF34108A43A8D2E0344419E"
        '
        'btnAllRecords
        '
        resources.ApplyResources(Me.btnAllRecords, "btnAllRecords")
        Me.btnAllRecords.UniqueName = "54E750E9D62644E5A7FF1808B605211C"
        '
        'btnActiveRecords
        '
        resources.ApplyResources(Me.btnActiveRecords, "btnActiveRecords")
        Me.btnActiveRecords.UniqueName = "43C5A9335FE149DA8244F92D631F4CE0"
        '
        'btnDeactiveRecords
        '
        resources.ApplyResources(Me.btnDeactiveRecords, "btnDeactiveRecords")
        Me.btnDeactiveRecords.UniqueName = "6AAF76C5299B48AB813654CAF4A166B3"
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
        Me.dgList.HideOuterBorders = True
        Me.dgList.Name = "dgList"
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StandardTab = True
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'chksetUnitActive
        '
        Me.chksetUnitActive.CheckButtons.Add(Me.btnAll)
        Me.chksetUnitActive.CheckButtons.Add(Me.btnDeactive)
        Me.chksetUnitActive.CheckButtons.Add(Me.btnActive)
        Me.chksetUnitActive.CheckedButton = Me.btnActive
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.txtContactPerson)
        Me.pnlTop.Controls.Add(Me.txtBSName)
        Me.pnlTop.Controls.Add(Me.KryptonLabel2)
        Me.pnlTop.Controls.Add(Me.lblName)
        Me.pnlTop.Controls.Add(Me.cboCategory)
        Me.pnlTop.Controls.Add(Me.lblCategory)
        Me.pnlTop.Controls.Add(Me.hgSearchCriteria)
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.StateCommon.Color1 = System.Drawing.Color.White
        '
        'txtContactPerson
        '
        Me.txtContactPerson.AlwaysActive = False
        Me.txtContactPerson.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtContactPerson, "txtContactPerson")
        Me.txtContactPerson.Name = "txtContactPerson"
        '
        'txtBSName
        '
        Me.txtBSName.AlwaysActive = False
        Me.txtBSName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtBSName, "txtBSName")
        Me.txtBSName.Name = "txtBSName"
        '
        'KryptonLabel2
        '
        resources.ApplyResources(Me.KryptonLabel2, "KryptonLabel2")
        Me.KryptonLabel2.Name = "KryptonLabel2"
        Me.KryptonLabel2.Values.Text = resources.GetString("KryptonLabel2.Values.Text")
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        Me.lblName.Values.Text = resources.GetString("lblName.Values.Text")
        '
        'cboCategory
        '
        Me.cboCategory.AlwaysActive = False
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.DropDownWidth = 164
        Me.cboCategory.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCategory, "cboCategory")
        Me.cboCategory.Name = "cboCategory"
        '
        'lblCategory
        '
        resources.ApplyResources(Me.lblCategory, "lblCategory")
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Values.Text = resources.GetString("lblCategory.Values.Text")
        '
        'hgSearchCriteria
        '
        Me.hgSearchCriteria.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnFind, Me.btnReset})
        resources.ApplyResources(Me.hgSearchCriteria, "hgSearchCriteria")
        Me.hgSearchCriteria.Name = "hgSearchCriteria"
        Me.hgSearchCriteria.Values.Description = resources.GetString("hgSearchCriteria.Values.Description")
        Me.hgSearchCriteria.Values.Heading = resources.GetString("hgSearchCriteria.Values.Heading")
        Me.hgSearchCriteria.Values.Image = Nothing
        '
        'btnFind
        '
        resources.ApplyResources(Me.btnFind, "btnFind")
        Me.btnFind.UniqueName = "631DA1DD7B9C4D8D8755B2AD4DFFEFE4"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.UniqueName = "F953AC1D167340C6AAA6622C2EEEB5CE"
        '
        'pnlFill
        '
        Me.pnlFill.Controls.Add(Me.gbMain)
        resources.ApplyResources(Me.pnlFill, "pnlFill")
        Me.pnlFill.Name = "pnlFill"
        '
        'BusinessSourceListForm
        '
        Me.AcceptButton = Me.btnAdd
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.pnlFill)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BusinessSourceListForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.pnlActive, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlActive.ResumeLayout(False)
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chksetUnitActive, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlFill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFill.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnEdit As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents btnPaymentReceive As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCommissionPayment As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents pnlActive As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents btnAll As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents toolTipActive As System.Windows.Forms.ToolTip
    Friend WithEvents btnDeactive As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents btnActive As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents chksetUnitActive As ComponentFactory.Krypton.Toolkit.KryptonCheckSet
    Friend WithEvents btnCreateInvoice As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnBusinessSourceAccountStatements As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents pnlTop As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents hgSearchCriteria As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents pnlFill As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents btnFind As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents btnReset As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents KryptonLabel2 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboCategory As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblCategory As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnBusinessSourcePrintList As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents txtContactPerson As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtBSName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnAllRecords As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnActiveRecords As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnDeactiveRecords As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
End Class
