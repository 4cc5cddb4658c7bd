<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountsPayableForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AccountsPayableForm))
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnGo = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.hgMonthYear = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboMonth = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboYear = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblMonth = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblYear = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hgDate = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.dtpDate = New System.Windows.Forms.DateTimePicker
        Me.hgCategory = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboAccountsCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblAccountsCategory = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.chkbtnAccountsCategory = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.chkbtnDate = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.chkbtnMonthYear = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonDropButton
        Me.cmsPrint = New ComponentFactory.Krypton.Toolkit.KryptonContextMenu
        Me.KryptonContextMenuItems1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
        Me.mnuAccountPayableByPaymentTypeReport = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.mnuAccountPayableByCategoryReport = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnEdit = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbMiddle = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.chksetFiltration = New ComponentFactory.Krypton.Toolkit.KryptonCheckSet(Me.components)
        Me.chkShowDelPayment = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.hgMonthYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMonthYear.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMonthYear.Panel.SuspendLayout()
        Me.hgMonthYear.SuspendLayout()
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDate.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgDate.Panel.SuspendLayout()
        Me.hgDate.SuspendLayout()
        CType(Me.hgCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCategory.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgCategory.Panel.SuspendLayout()
        Me.hgCategory.SuspendLayout()
        CType(Me.cboAccountsCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMiddle.Panel.SuspendLayout()
        Me.gbMiddle.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chksetFiltration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbTop
        '
        Me.gbTop.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnGo})
        resources.ApplyResources(Me.gbTop, ResourceStrings.StringTable.GetString(104028))
        Me.gbTop.HeaderVisibleSecondary = False
        Me.gbTop.Name = ResourceStrings.StringTable.GetString(104032)
        Me.gbTop.Panel.Controls.Add(Me.hgMonthYear)
        Me.gbTop.Panel.Controls.Add(Me.hgDate)
        Me.gbTop.Panel.Controls.Add(Me.hgCategory)
        Me.gbTop.Panel.Controls.Add(Me.chkbtnAccountsCategory)
        Me.gbTop.Panel.Controls.Add(Me.chkbtnDate)
        Me.gbTop.Panel.Controls.Add(Me.chkbtnMonthYear)
        Me.gbTop.ValuesPrimary.Heading = resources.GetString(ResourceStrings.StringTable.GetString(104036))
        Me.gbTop.ValuesPrimary.Image = CType(resources.GetObject(ResourceStrings.StringTable.GetString(104040)), System.Drawing.Image)
        '
        'btnGo
        '
        resources.ApplyResources(Me.btnGo, ResourceStrings.StringTable.GetString(104044))
        Me.btnGo.UniqueName = ResourceStrings.StringTable.GetString(104048)
        '
        'hgMonthYear
        '
        Me.hgMonthYear.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgMonthYear.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgMonthYear, ResourceStrings.StringTable.GetString(104052))
        Me.hgMonthYear.Name = ResourceStrings.StringTable.GetString(104056)
        Me.hgMonthYear.Panel.Controls.Add(Me.cboMonth)
        Me.hgMonthYear.Panel.Controls.Add(Me.cboYear)
        Me.hgMonthYear.Panel.Controls.Add(Me.lblMonth)
        Me.hgMonthYear.Panel.Controls.Add(Me.lblYear)
        Me.hgMonthYear.ValuesPrimary.Heading = resources.GetString(ResourceStrings.StringTable.GetString(104060))
        Me.hgMonthYear.ValuesPrimary.Image = Nothing
        '
        'cboMonth
        '
        Me.cboMonth.AlwaysActive = False
        Me.cboMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonth.DropDownWidth = 200
        Me.cboMonth.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboMonth, ResourceStrings.StringTable.GetString(104064))
        Me.cboMonth.Name = ResourceStrings.StringTable.GetString(104068)
        '
        'cboYear
        '
        Me.cboYear.AlwaysActive = False
        Me.cboYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboYear.DropDownWidth = 200
        Me.cboYear.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboYear, ResourceStrings.StringTable.GetString(104072))
        Me.cboYear.Name = ResourceStrings.StringTable.GetString(104076)
        '
        'lblMonth
        '
        resources.ApplyResources(Me.lblMonth, ResourceStrings.StringTable.GetString(104080))
        Me.lblMonth.Name = ResourceStrings.StringTable.GetString(104084)
        Me.lblMonth.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString(104088))
        '
        'lblYear
        '
        resources.ApplyResources(Me.lblYear, ResourceStrings.StringTable.GetString(104092))
        Me.lblYear.Name = ResourceStrings.StringTable.GetString(104096)
        Me.lblYear.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString(104100))
        '
        'hgDate
        '
        Me.hgDate.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgDate.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgDate, ResourceStrings.StringTable.GetString(104104))
        Me.hgDate.Name = ResourceStrings.StringTable.GetString(104108)
        Me.hgDate.Panel.Controls.Add(Me.lblDate)
        Me.hgDate.Panel.Controls.Add(Me.dtpDate)
        Me.hgDate.ValuesPrimary.Heading = resources.GetString(ResourceStrings.StringTable.GetString(104112))
        Me.hgDate.ValuesPrimary.Image = Nothing
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, ResourceStrings.StringTable.GetString(104116))
        Me.lblDate.Name = ResourceStrings.StringTable.GetString(104120)
        Me.lblDate.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString(104124))
        '
        'dtpDate
        '
        resources.ApplyResources(Me.dtpDate, ResourceStrings.StringTable.GetString(104128))
        Me.dtpDate.Name = ResourceStrings.StringTable.GetString(104132)
        '
        'hgCategory
        '
        Me.hgCategory.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgCategory.HeaderVisibleSecondary = False
        resources.ApplyResources(Me.hgCategory, ResourceStrings.StringTable.GetString(104136))
        Me.hgCategory.Name = ResourceStrings.StringTable.GetString(104140)
        Me.hgCategory.Panel.Controls.Add(Me.cboAccountsCategory)
        Me.hgCategory.Panel.Controls.Add(Me.lblAccountsCategory)
        Me.hgCategory.ValuesPrimary.Heading = resources.GetString(ResourceStrings.StringTable.GetString(104144))
        Me.hgCategory.ValuesPrimary.Image = Nothing
        '
        'cboAccountsCategory
        '
        Me.cboAccountsCategory.AlwaysActive = False
        Me.cboAccountsCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccountsCategory.DropDownWidth = 200
        Me.cboAccountsCategory.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboAccountsCategory, ResourceStrings.StringTable.GetString(104148))
        Me.cboAccountsCategory.Name = ResourceStrings.StringTable.GetString(104152)
        '
        'lblAccountsCategory
        '
        resources.ApplyResources(Me.lblAccountsCategory, ResourceStrings.StringTable.GetString(104156))
        Me.lblAccountsCategory.Name = ResourceStrings.StringTable.GetString(104160)
        Me.lblAccountsCategory.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString(104164))
        '
        'chkbtnAccountsCategory
        '
        resources.ApplyResources(Me.chkbtnAccountsCategory, ResourceStrings.StringTable.GetString(104168))
        Me.chkbtnAccountsCategory.Name = ResourceStrings.StringTable.GetString(104172)
        Me.chkbtnAccountsCategory.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString(104176))
        '
        'chkbtnDate
        '
        resources.ApplyResources(Me.chkbtnDate, ResourceStrings.StringTable.GetString(104180))
        Me.chkbtnDate.Name = ResourceStrings.StringTable.GetString(104184)
        Me.chkbtnDate.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString(104188))
        '
        'chkbtnMonthYear
        '
        Me.chkbtnMonthYear.Checked = True
        resources.ApplyResources(Me.chkbtnMonthYear, ResourceStrings.StringTable.GetString(104192))
        Me.chkbtnMonthYear.Name = ResourceStrings.StringTable.GetString(104196)
        Me.chkbtnMonthYear.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString(104200))
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, ResourceStrings.StringTable.GetString(104204))
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.HeaderDockInactive
        Me.gbButtons.Name = ResourceStrings.StringTable.GetString(104208)
        Me.gbButtons.Panel.Controls.Add(Me.chkShowDelPayment)
        Me.gbButtons.Panel.Controls.Add(Me.btnPrint)
        Me.gbButtons.Panel.Controls.Add(Me.btnDelete)
        Me.gbButtons.Panel.Controls.Add(Me.btnEdit)
        Me.gbButtons.Panel.Controls.Add(Me.btnAdd)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'btnPrint
        '
        Me.btnPrint.KryptonContextMenu = Me.cmsPrint
        resources.ApplyResources(Me.btnPrint, ResourceStrings.StringTable.GetString(104212))
        Me.btnPrint.Name = ResourceStrings.StringTable.GetString(104216)
        Me.btnPrint.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString(104220))
        '
        'cmsPrint
        '
        Me.cmsPrint.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItems1})
        '
        'KryptonContextMenuItems1
        '
        Me.KryptonContextMenuItems1.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.mnuAccountPayableByPaymentTypeReport, Me.mnuAccountPayableByCategoryReport})
        '
        'mnuAccountPayableByPaymentTypeReport
        '
        resources.ApplyResources(Me.mnuAccountPayableByPaymentTypeReport, ResourceStrings.StringTable.GetString(104224))
        '
        'mnuAccountPayableByCategoryReport
        '
        resources.ApplyResources(Me.mnuAccountPayableByCategoryReport, ResourceStrings.StringTable.GetString(104228))
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, ResourceStrings.StringTable.GetString(104232))
        Me.btnDelete.Name = ResourceStrings.StringTable.GetString(104236)
        Me.btnDelete.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString(104240))
        '
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, ResourceStrings.StringTable.GetString(104244))
        Me.btnEdit.Name = ResourceStrings.StringTable.GetString(104248)
        Me.btnEdit.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString(104252))
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, ResourceStrings.StringTable.GetString(104256))
        Me.btnAdd.Name = ResourceStrings.StringTable.GetString(104260)
        Me.btnAdd.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString(104264))
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, ResourceStrings.StringTable.GetString(104268))
        Me.btnClose.Name = ResourceStrings.StringTable.GetString(104272)
        Me.btnClose.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString(104276))
        '
        'gbMiddle
        '
        resources.ApplyResources(Me.gbMiddle, ResourceStrings.StringTable.GetString(104280))
        Me.gbMiddle.HeaderVisiblePrimary = False
        Me.gbMiddle.Name = ResourceStrings.StringTable.GetString(104284)
        Me.gbMiddle.Panel.Controls.Add(Me.chkAll)
        Me.gbMiddle.Panel.Controls.Add(Me.dgList)
        Me.gbMiddle.ValuesPrimary.Image = Nothing
        Me.gbMiddle.ValuesSecondary.Description = resources.GetString(ResourceStrings.StringTable.GetString(104288))
        Me.gbMiddle.ValuesSecondary.Heading = resources.GetString(ResourceStrings.StringTable.GetString(104292))
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, ResourceStrings.StringTable.GetString(104296))
        Me.chkAll.Name = ResourceStrings.StringTable.GetString(104300)
        Me.chkAll.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString(104304))
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgList, ResourceStrings.StringTable.GetString(104308))
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.Name = ResourceStrings.StringTable.GetString(104312)
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StandardTab = True
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'chksetFiltration
        '
        Me.chksetFiltration.CheckButtons.Add(Me.chkbtnAccountsCategory)
        Me.chksetFiltration.CheckButtons.Add(Me.chkbtnDate)
        Me.chksetFiltration.CheckButtons.Add(Me.chkbtnMonthYear)
        Me.chksetFiltration.CheckedButton = Me.chkbtnMonthYear
        '
        'chkShowDelPayment
        '
        resources.ApplyResources(Me.chkShowDelPayment, ResourceStrings.StringTable.GetString(104316))
        Me.chkShowDelPayment.Name = ResourceStrings.StringTable.GetString(104320)
        Me.chkShowDelPayment.Values.Text = resources.GetString(ResourceStrings.StringTable.GetString(104324))
        '
        'AccountsPayableForm
        '
        Me.AcceptButton = Me.btnAdd
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, ResourceStrings.StringTable.GetString(104328))
        Me.Controls.Add(Me.gbMiddle)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = ResourceStrings.StringTable.GetString(104332)
        Me.ShowInTaskbar = False
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(False)
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.ResumeLayout(False)
        CType(Me.hgMonthYear.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMonthYear.Panel.ResumeLayout(False)
        Me.hgMonthYear.Panel.PerformLayout()
        CType(Me.hgMonthYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMonthYear.ResumeLayout(False)
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgDate.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDate.Panel.ResumeLayout(False)
        Me.hgDate.Panel.PerformLayout()
        CType(Me.hgDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDate.ResumeLayout(False)
        CType(Me.hgCategory.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCategory.Panel.ResumeLayout(False)
        Me.hgCategory.Panel.PerformLayout()
        CType(Me.hgCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCategory.ResumeLayout(False)
        CType(Me.cboAccountsCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.Panel.ResumeLayout(False)
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chksetFiltration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents cboYear As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboMonth As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnEdit As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMiddle As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents lblYear As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblMonth As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents hgMonthYear As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents chkbtnAccountsCategory As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents chkbtnDate As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents chkbtnMonthYear As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents hgDate As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents hgCategory As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblAccountsCategory As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboAccountsCategory As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents btnGo As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents chksetFiltration As ComponentFactory.Krypton.Toolkit.KryptonCheckSet
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents cmsPrint As ComponentFactory.Krypton.Toolkit.KryptonContextMenu
    Friend WithEvents KryptonContextMenuItems1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents mnuAccountPayableByPaymentTypeReport As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents mnuAccountPayableByCategoryReport As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents chkShowDelPayment As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
End Class
