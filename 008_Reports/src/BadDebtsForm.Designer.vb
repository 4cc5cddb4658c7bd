<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BadDebtsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BadDebtsForm))
        Me.KryptonPanel = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.hgBottom = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgBadDebts = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnSearch = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.dtpToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.lblToDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.dtpFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.lblFromDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboFloorName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblFloorName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.dtpTransactionDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnOk = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        CType(Me.KryptonPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPanel.SuspendLayout()
        CType(Me.hgBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgBottom.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgBottom.Panel.SuspendLayout()
        Me.hgBottom.SuspendLayout()
        CType(Me.dgBadDebts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.cboFloorName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBuildingName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'KryptonPanel
        '
        Me.KryptonPanel.Controls.Add(Me.hgBottom)
        Me.KryptonPanel.Controls.Add(Me.gbMain)
        Me.KryptonPanel.Controls.Add(Me.gbButtons)
        resources.ApplyResources(Me.KryptonPanel, "KryptonPanel")
        Me.KryptonPanel.Name = "KryptonPanel"
        '
        'hgBottom
        '
        resources.ApplyResources(Me.hgBottom, "hgBottom")
        Me.hgBottom.HeaderVisiblePrimary = False
        Me.hgBottom.Name = "hgBottom"
        '
        'hgBottom.Panel
        '
        Me.hgBottom.Panel.Controls.Add(Me.chkAll)
        Me.hgBottom.Panel.Controls.Add(Me.dgBadDebts)
        Me.hgBottom.StateCommon.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgBottom.ValuesPrimary.Image = Nothing
        Me.hgBottom.ValuesSecondary.Heading = resources.GetString("hgBottom.ValuesSecondary.Heading")
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAll.Name = "chkAll"
        '
        'dgBadDebts
        '
        Me.dgBadDebts.AllowUserToAddRows = False
        Me.dgBadDebts.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgBadDebts, "dgBadDebts")
        Me.dgBadDebts.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgBadDebts.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgBadDebts.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgBadDebts.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgBadDebts.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgBadDebts.Name = "dgBadDebts"
        Me.dgBadDebts.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgBadDebts.StandardTab = True
        Me.dgBadDebts.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'gbMain
        '
        Me.gbMain.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnSearch})
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.HeaderVisibleSecondary = False
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.dtpToDate)
        Me.gbMain.Panel.Controls.Add(Me.lblToDate)
        Me.gbMain.Panel.Controls.Add(Me.dtpFromDate)
        Me.gbMain.Panel.Controls.Add(Me.lblFromDate)
        Me.gbMain.Panel.Controls.Add(Me.cboFloorName)
        Me.gbMain.Panel.Controls.Add(Me.lblFloorName)
        Me.gbMain.Panel.Controls.Add(Me.cboBuildingName)
        Me.gbMain.Panel.Controls.Add(Me.lblBuildingName)
        Me.gbMain.ValuesPrimary.Heading = resources.GetString("gbMain.ValuesPrimary.Heading")
        Me.gbMain.ValuesPrimary.Image = Nothing
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.UniqueName = "e38a4f2aa8804d419198726ede146383"
        '
        'dtpToDate
        '
        Me.dtpToDate.AlwaysActive = False
        Me.dtpToDate.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpToDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpToDate, "dtpToDate")
        Me.dtpToDate.Name = "dtpToDate"
        '
        'lblToDate
        '
        resources.ApplyResources(Me.lblToDate, "lblToDate")
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Values.Text = resources.GetString("lblToDate.Values.Text")
        '
        'dtpFromDate
        '
        Me.dtpFromDate.AlwaysActive = False
        Me.dtpFromDate.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFromDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpFromDate, "dtpFromDate")
        Me.dtpFromDate.Name = "dtpFromDate"
        '
        'lblFromDate
        '
        resources.ApplyResources(Me.lblFromDate, "lblFromDate")
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.Values.Text = resources.GetString("lblFromDate.Values.Text")
        '
        'cboFloorName
        '
        Me.cboFloorName.AlwaysActive = False
        Me.cboFloorName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloorName.DropDownWidth = 200
        Me.cboFloorName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFloorName, "cboFloorName")
        Me.cboFloorName.Name = "cboFloorName"
        '
        'lblFloorName
        '
        resources.ApplyResources(Me.lblFloorName, "lblFloorName")
        Me.lblFloorName.Name = "lblFloorName"
        Me.lblFloorName.Values.Text = resources.GetString("lblFloorName.Values.Text")
        '
        'cboBuildingName
        '
        Me.cboBuildingName.AlwaysActive = False
        Me.cboBuildingName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuildingName.DropDownWidth = 200
        Me.cboBuildingName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBuildingName, "cboBuildingName")
        Me.cboBuildingName.Name = "cboBuildingName"
        '
        'lblBuildingName
        '
        resources.ApplyResources(Me.lblBuildingName, "lblBuildingName")
        Me.lblBuildingName.Name = "lblBuildingName"
        Me.lblBuildingName.Values.Text = resources.GetString("lblBuildingName.Values.Text")
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelAlternate
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.dtpTransactionDate)
        Me.gbButtons.Panel.Controls.Add(Me.KryptonLabel1)
        Me.gbButtons.Panel.Controls.Add(Me.btnPrint)
        Me.gbButtons.Panel.Controls.Add(Me.btnOk)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'dtpTransactionDate
        '
        Me.dtpTransactionDate.AlwaysActive = False
        Me.dtpTransactionDate.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpTransactionDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpTransactionDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpTransactionDate, "dtpTransactionDate")
        Me.dtpTransactionDate.Name = "dtpTransactionDate"
        '
        'KryptonLabel1
        '
        resources.ApplyResources(Me.KryptonLabel1, "KryptonLabel1")
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.Values.Text = resources.GetString("KryptonLabel1.Values.Text")
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Values.Text = resources.GetString("btnPrint.Values.Text")
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Values.Text = resources.GetString("btnOk.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'BadDebtsForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.KryptonPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BadDebtsForm"
        Me.ShowInTaskbar = False
        CType(Me.KryptonPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPanel.ResumeLayout(False)
        CType(Me.hgBottom.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBottom.Panel.ResumeLayout(False)
        CType(Me.hgBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBottom.ResumeLayout(False)
        CType(Me.dgBadDebts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        Me.gbMain.Panel.PerformLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.cboFloorName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBuildingName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KryptonPanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents cboFloorName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblFloorName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboBuildingName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblBuildingName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnSearch As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents dtpToDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents lblToDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpFromDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents lblFromDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents dtpTransactionDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents KryptonLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnOk As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgBottom As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dgBadDebts As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
End Class
