<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserEditForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserEditForm))
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.cboDeskUserCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblDeskUserCategory = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtUserName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblUserName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.chkAdmin = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.txtPassword = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblPassword = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtVerifyPassword = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblVerifyPassword = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.chkChangePassword = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.txtUserEmail = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblEmail = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblEmailTip = New System.Windows.Forms.Label()
        Me.chkShowUnitType = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.cboSelectType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.tabPrivilege = New ComponentFactory.Krypton.Navigator.KryptonNavigator()
        Me.tabPPrivilege = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.tabPReport = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.dgReportList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.tabPChart = New ComponentFactory.Krypton.Navigator.KryptonPage()
        Me.dgChartList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.cboDeskUserCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.cboSelectType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabPrivilege, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrivilege.SuspendLayout()
        CType(Me.tabPPrivilege, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPPrivilege.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabPReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPReport.SuspendLayout()
        CType(Me.dgReportList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabPChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPChart.SuspendLayout()
        CType(Me.dgChartList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.HeaderVisibleSecondary = False
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.cboDeskUserCategory)
        Me.gbMain.Panel.Controls.Add(Me.lblDeskUserCategory)
        Me.gbMain.Panel.Controls.Add(Me.txtUserName)
        Me.gbMain.Panel.Controls.Add(Me.lblUserName)
        Me.gbMain.Panel.Controls.Add(Me.chkAdmin)
        Me.gbMain.Panel.Controls.Add(Me.txtPassword)
        Me.gbMain.Panel.Controls.Add(Me.lblPassword)
        Me.gbMain.Panel.Controls.Add(Me.txtVerifyPassword)
        Me.gbMain.Panel.Controls.Add(Me.lblVerifyPassword)
        Me.gbMain.Panel.Controls.Add(Me.chkChangePassword)
        Me.gbMain.Panel.Controls.Add(Me.txtUserEmail)
        Me.gbMain.Panel.Controls.Add(Me.lblEmail)
        Me.gbMain.Panel.Controls.Add(Me.lblEmailTip)
        Me.gbMain.ValuesPrimary.Heading = resources.GetString("gbMain.ValuesPrimary.Heading")
        Me.gbMain.ValuesPrimary.Image = Nothing
        '
        'cboDeskUserCategory
        '
        Me.cboDeskUserCategory.AlwaysActive = False
        Me.cboDeskUserCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDeskUserCategory.DropDownWidth = 115
        Me.cboDeskUserCategory.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboDeskUserCategory, "cboDeskUserCategory")
        Me.cboDeskUserCategory.Name = "cboDeskUserCategory"
        '
        'lblDeskUserCategory
        '
        resources.ApplyResources(Me.lblDeskUserCategory, "lblDeskUserCategory")
        Me.lblDeskUserCategory.Name = "lblDeskUserCategory"
        Me.lblDeskUserCategory.Values.Text = resources.GetString("lblDeskUserCategory.Values.Text")
        '
        'txtUserName
        '
        Me.txtUserName.AlwaysActive = False
        Me.txtUserName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtUserName, "txtUserName")
        Me.txtUserName.Name = "txtUserName"
        '
        'lblUserName
        '
        resources.ApplyResources(Me.lblUserName, "lblUserName")
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Values.Text = resources.GetString("lblUserName.Values.Text")
        '
        'chkAdmin
        '
        Me.chkAdmin.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkAdmin, "chkAdmin")
        Me.chkAdmin.Name = "chkAdmin"
        Me.chkAdmin.Values.Text = resources.GetString("chkAdmin.Values.Text")
        '
        'txtPassword
        '
        Me.txtPassword.AlwaysActive = False
        Me.txtPassword.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Values.Text = resources.GetString("lblPassword.Values.Text")
        '
        'txtVerifyPassword
        '
        Me.txtVerifyPassword.AlwaysActive = False
        Me.txtVerifyPassword.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtVerifyPassword, "txtVerifyPassword")
        Me.txtVerifyPassword.Name = "txtVerifyPassword"
        Me.txtVerifyPassword.UseSystemPasswordChar = True
        '
        'lblVerifyPassword
        '
        resources.ApplyResources(Me.lblVerifyPassword, "lblVerifyPassword")
        Me.lblVerifyPassword.Name = "lblVerifyPassword"
        Me.lblVerifyPassword.Values.Text = resources.GetString("lblVerifyPassword.Values.Text")
        '
        'chkChangePassword
        '
        Me.chkChangePassword.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkChangePassword, "chkChangePassword")
        Me.chkChangePassword.Name = "chkChangePassword"
        Me.chkChangePassword.Values.Text = resources.GetString("chkChangePassword.Values.Text")
        '
        'txtUserEmail
        '
        Me.txtUserEmail.AlwaysActive = False
        Me.txtUserEmail.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtUserEmail, "txtUserEmail")
        Me.txtUserEmail.Name = "txtUserEmail"
        '
        'lblEmail
        '
        resources.ApplyResources(Me.lblEmail, "lblEmail")
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Values.Text = resources.GetString("lblEmail.Values.Text")
        '
        'lblEmailTip
        '
        resources.ApplyResources(Me.lblEmailTip, "lblEmailTip")
        Me.lblEmailTip.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblEmailTip.Name = "lblEmailTip"
        '
        'chkShowUnitType
        '
        Me.chkShowUnitType.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkShowUnitType, "chkShowUnitType")
        Me.chkShowUnitType.Name = "chkShowUnitType"
        Me.chkShowUnitType.Values.Text = resources.GetString("chkShowUnitType.Values.Text")
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelClient
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.cboSelectType)
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnSaveClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        Me.gbButtons.Panel.Controls.Add(Me.chkShowUnitType)
        '
        'cboSelectType
        '
        Me.cboSelectType.AlwaysActive = False
        Me.cboSelectType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSelectType.DropDownWidth = 115
        Me.cboSelectType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboSelectType, "cboSelectType")
        Me.cboSelectType.Name = "cboSelectType"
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
        'tabPrivilege
        '
        Me.tabPrivilege.Bar.TabStyle = ComponentFactory.Krypton.Toolkit.TabStyle.StandardProfile
        Me.tabPrivilege.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tabPrivilege.Button.CloseButtonShortcut = CType(resources.GetObject("tabPrivilege.Button.CloseButtonShortcut"), System.Windows.Forms.Keys)
        Me.tabPrivilege.Button.ContextButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.tabPrivilege.Button.ContextButtonShortcut = CType(resources.GetObject("tabPrivilege.Button.ContextButtonShortcut"), System.Windows.Forms.Keys)
        resources.ApplyResources(Me.tabPrivilege, "tabPrivilege")
        Me.tabPrivilege.Name = "tabPrivilege"
        Me.tabPrivilege.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tabPPrivilege, Me.tabPReport, Me.tabPChart})
        Me.tabPrivilege.SelectedIndex = 0
        Me.tabPrivilege.StateCommon.Panel.Color1 = System.Drawing.Color.White
        Me.tabPrivilege.StateSelected.Tab.Content.LongText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrivilege.StateSelected.Tab.Content.ShortText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'tabPPrivilege
        '
        Me.tabPPrivilege.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tabPPrivilege.Controls.Add(Me.dgList)
        Me.tabPPrivilege.Flags = 65534
        Me.tabPPrivilege.LastVisibleSet = True
        Me.tabPPrivilege.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tabPPrivilege.Name = "tabPPrivilege"
        resources.ApplyResources(Me.tabPPrivilege, "tabPPrivilege")
        Me.tabPPrivilege.UniqueName = "a0959db75f5e44b6ba8f454baa9e864d"
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        Me.dgList.AllowUserToResizeColumns = False
        Me.dgList.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgList, "dgList")
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.Name = "dgList"
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgList.StateDisabled.Background.Color1 = System.Drawing.Color.White
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'tabPReport
        '
        Me.tabPReport.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tabPReport.Controls.Add(Me.dgReportList)
        Me.tabPReport.Flags = 65534
        Me.tabPReport.LastVisibleSet = True
        Me.tabPReport.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tabPReport.Name = "tabPReport"
        resources.ApplyResources(Me.tabPReport, "tabPReport")
        Me.tabPReport.UniqueName = "84ce7f44dc33420ab8df110b779a4f6f"
        '
        'dgReportList
        '
        Me.dgReportList.AllowUserToAddRows = False
        Me.dgReportList.AllowUserToDeleteRows = False
        Me.dgReportList.AllowUserToResizeColumns = False
        Me.dgReportList.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgReportList, "dgReportList")
        Me.dgReportList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgReportList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgReportList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgReportList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgReportList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgReportList.Name = "dgReportList"
        Me.dgReportList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgReportList.StateDisabled.Background.Color1 = System.Drawing.Color.White
        Me.dgReportList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'tabPChart
        '
        Me.tabPChart.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tabPChart.Controls.Add(Me.dgChartList)
        Me.tabPChart.Flags = 65534
        Me.tabPChart.LastVisibleSet = True
        Me.tabPChart.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tabPChart.Name = "tabPChart"
        resources.ApplyResources(Me.tabPChart, "tabPChart")
        Me.tabPChart.UniqueName = "bfc86ad943c14f7fbeaeecf2588ff622"
        '
        'dgChartList
        '
        Me.dgChartList.AllowUserToAddRows = False
        Me.dgChartList.AllowUserToDeleteRows = False
        Me.dgChartList.AllowUserToResizeColumns = False
        Me.dgChartList.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgChartList, "dgChartList")
        Me.dgChartList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgChartList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgChartList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgChartList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgChartList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgChartList.Name = "dgChartList"
        Me.dgChartList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgChartList.StateDisabled.Background.Color1 = System.Drawing.Color.White
        Me.dgChartList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'UserEditForm
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.tabPrivilege)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "m_UserMaster"
        Me.ShowInTaskbar = False
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        Me.gbMain.Panel.PerformLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.cboDeskUserCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.cboSelectType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabPrivilege, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrivilege.ResumeLayout(False)
        CType(Me.tabPPrivilege, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPPrivilege.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabPReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPReport.ResumeLayout(False)
        CType(Me.dgReportList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabPChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPChart.ResumeLayout(False)
        CType(Me.dgChartList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblUserName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtUserName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblPassword As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtPassword As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblVerifyPassword As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtVerifyPassword As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblDeskUserCategory As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboDeskUserCategory As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkAdmin As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkShowUnitType As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents cboSelectType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkChangePassword As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents tabPrivilege As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents tabPPrivilege As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents tabPReport As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents dgReportList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents tabPChart As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents dgChartList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents txtUserEmail As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblEmail As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblEmailTip As System.Windows.Forms.Label
End Class
