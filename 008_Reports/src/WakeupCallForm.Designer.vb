<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WakeupCallForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso (components IsNot Nothing) Then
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WakeupCallForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.lblCancelCall = New System.Windows.Forms.Label
        Me.lblCancelColor = New System.Windows.Forms.Label
        Me.lblActiveCall = New System.Windows.Forms.Label
        Me.lblActiveColor = New System.Windows.Forms.Label
        Me.btnEdit = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnActivateCall = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCancelCall = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.hgflexGrid = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.dgWakeupCall = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnFind = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnReset = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.dtpDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.cboSearch = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblCalls = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboRoom = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboFloor = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboBuilding = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblFloor = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblBuilding = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.hgflexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgflexGrid.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgflexGrid.Panel.SuspendLayout()
        Me.hgflexGrid.SuspendLayout()
        CType(Me.dgWakeupCall, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.cboSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboRoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GroupBackLowProfile
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.lblCancelCall)
        Me.gbButtons.Panel.Controls.Add(Me.lblCancelColor)
        Me.gbButtons.Panel.Controls.Add(Me.lblActiveCall)
        Me.gbButtons.Panel.Controls.Add(Me.lblActiveColor)
        Me.gbButtons.Panel.Controls.Add(Me.btnEdit)
        Me.gbButtons.Panel.Controls.Add(Me.btnActivateCall)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancelCall)
        Me.gbButtons.Panel.Controls.Add(Me.btnAdd)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'lblCancelCall
        '
        resources.ApplyResources(Me.lblCancelCall, "lblCancelCall")
        Me.lblCancelCall.BackColor = System.Drawing.Color.Transparent
        Me.lblCancelCall.Name = "lblCancelCall"
        '
        'lblCancelColor
        '
        Me.lblCancelColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblCancelColor, "lblCancelColor")
        Me.lblCancelColor.Name = "lblCancelColor"
        '
        'lblActiveCall
        '
        resources.ApplyResources(Me.lblActiveCall, "lblActiveCall")
        Me.lblActiveCall.BackColor = System.Drawing.Color.Transparent
        Me.lblActiveCall.Name = "lblActiveCall"
        '
        'lblActiveColor
        '
        Me.lblActiveColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblActiveColor, "lblActiveColor")
        Me.lblActiveColor.Name = "lblActiveColor"
        '
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Values.Text = resources.GetString("btnEdit.Values.Text")
        '
        'btnActivateCall
        '
        resources.ApplyResources(Me.btnActivateCall, "btnActivateCall")
        Me.btnActivateCall.Name = "btnActivateCall"
        Me.btnActivateCall.Values.Text = resources.GetString("btnActivateCall.Values.Text")
        '
        'btnCancelCall
        '
        resources.ApplyResources(Me.btnCancelCall, "btnCancelCall")
        Me.btnCancelCall.Name = "btnCancelCall"
        Me.btnCancelCall.Values.Text = resources.GetString("btnCancelCall.Values.Text")
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Values.Text = resources.GetString("btnAdd.Values.Text")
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
        Me.chkAll.Values.Text = resources.GetString("chkAll.Values.Text")
        '
        'hgflexGrid
        '
        resources.ApplyResources(Me.hgflexGrid, "hgflexGrid")
        Me.hgflexGrid.HeaderVisiblePrimary = False
        Me.hgflexGrid.Name = "hgflexGrid"
        '
        'hgflexGrid.Panel
        '
        Me.hgflexGrid.Panel.Controls.Add(Me.chkAll)
        Me.hgflexGrid.Panel.Controls.Add(Me.dgWakeupCall)
        Me.hgflexGrid.ValuesPrimary.Heading = resources.GetString("hgflexGrid.ValuesPrimary.Heading")
        Me.hgflexGrid.ValuesPrimary.Image = Nothing
        Me.hgflexGrid.ValuesSecondary.Heading = resources.GetString("hgflexGrid.ValuesSecondary.Heading")
        '
        'dgWakeupCall
        '
        Me.dgWakeupCall.AllowUserToAddRows = False
        Me.dgWakeupCall.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgWakeupCall, "dgWakeupCall")
        Me.dgWakeupCall.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgWakeupCall.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgWakeupCall.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgWakeupCall.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgWakeupCall.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgWakeupCall.HideOuterBorders = True
        Me.dgWakeupCall.Name = "dgWakeupCall"
        Me.dgWakeupCall.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgWakeupCall.StandardTab = True
        Me.dgWakeupCall.StateNormal.Background.Color1 = System.Drawing.Color.White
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
        Me.gbTop.Panel.Controls.Add(Me.dtpDate)
        Me.gbTop.Panel.Controls.Add(Me.cboSearch)
        Me.gbTop.Panel.Controls.Add(Me.lblCalls)
        Me.gbTop.Panel.Controls.Add(Me.cboRoom)
        Me.gbTop.Panel.Controls.Add(Me.cboFloor)
        Me.gbTop.Panel.Controls.Add(Me.cboBuilding)
        Me.gbTop.Panel.Controls.Add(Me.lblUnit)
        Me.gbTop.Panel.Controls.Add(Me.lblFloor)
        Me.gbTop.Panel.Controls.Add(Me.lblDate)
        Me.gbTop.Panel.Controls.Add(Me.lblBuilding)
        Me.gbTop.ValuesPrimary.Heading = resources.GetString("gbTop.ValuesPrimary.Heading")
        Me.gbTop.ValuesPrimary.Image = CType(resources.GetObject("gbTop.ValuesPrimary.Image"), System.Drawing.Image)
        '
        'btnFind
        '
        resources.ApplyResources(Me.btnFind, "btnFind")
        Me.btnFind.UniqueName = "34a5b31ecb84442b8def5380fe356f1f"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.UniqueName = "7fb23419d63e473a8836ffa51a986fe9"
        '
        'dtpDate
        '
        Me.dtpDate.AlwaysActive = False
        Me.dtpDate.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpDate, "dtpDate")
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.ShowCheckBox = True
        '
        'cboSearch
        '
        Me.cboSearch.AlwaysActive = False
        Me.cboSearch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSearch.DropDownWidth = 107
        Me.cboSearch.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboSearch, "cboSearch")
        Me.cboSearch.Name = "cboSearch"
        '
        'lblCalls
        '
        resources.ApplyResources(Me.lblCalls, "lblCalls")
        Me.lblCalls.Name = "lblCalls"
        Me.lblCalls.Values.Text = resources.GetString("lblCalls.Values.Text")
        '
        'cboRoom
        '
        Me.cboRoom.AlwaysActive = False
        Me.cboRoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRoom.DropDownWidth = 107
        Me.cboRoom.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboRoom, "cboRoom")
        Me.cboRoom.Name = "cboRoom"
        '
        'cboFloor
        '
        Me.cboFloor.AlwaysActive = False
        Me.cboFloor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloor.DropDownWidth = 107
        Me.cboFloor.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFloor, "cboFloor")
        Me.cboFloor.Name = "cboFloor"
        '
        'cboBuilding
        '
        Me.cboBuilding.AlwaysActive = False
        Me.cboBuilding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuilding.DropDownWidth = 107
        Me.cboBuilding.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBuilding, "cboBuilding")
        Me.cboBuilding.Name = "cboBuilding"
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
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Values.Text = resources.GetString("lblDate.Values.Text")
        '
        'lblBuilding
        '
        resources.ApplyResources(Me.lblBuilding, "lblBuilding")
        Me.lblBuilding.Name = "lblBuilding"
        Me.lblBuilding.Values.Text = resources.GetString("lblBuilding.Values.Text")
        '
        'WakeupCallForm
        '
        Me.AcceptButton = Me.btnAdd
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgflexGrid)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WakeupCallForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.hgflexGrid.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgflexGrid.Panel.ResumeLayout(False)
        CType(Me.hgflexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgflexGrid.ResumeLayout(False)
        CType(Me.dgWakeupCall, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(False)
        Me.gbTop.Panel.PerformLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.ResumeLayout(False)
        CType(Me.cboSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboRoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents hgflexGrid As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgWakeupCall As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnReset As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents cboSearch As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblCalls As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboRoom As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboFloor As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboBuilding As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFloor As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblBuilding As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnActivateCall As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancelCall As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dtpDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents btnEdit As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblCancelCall As System.Windows.Forms.Label
    Friend WithEvents lblCancelColor As System.Windows.Forms.Label
    Friend WithEvents lblActiveCall As System.Windows.Forms.Label
    Friend WithEvents lblActiveColor As System.Windows.Forms.Label
    Friend WithEvents btnFind As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
End Class
