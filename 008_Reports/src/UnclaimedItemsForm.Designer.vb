Imports ComponentFactory.Krypton.Toolkit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnclaimedItemsForm
    Inherits KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnEdit As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents chkUnClaimed As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents hgMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnFind As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnReset As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents gbSearch As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents lblday As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblLastDays As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblWhere As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblColor As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblItemName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtSearchItemName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtSearchLastDays As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtSearchWhere As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtSearchColor As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents cboSearchUnit As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboFloor As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblFloor As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboBuilding As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblBuilding As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents ZaldetiaTabControl1 As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents tbpEvent As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents tbpDateTime As ComponentFactory.Krypton.Navigator.KryptonPage

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnclaimedItemsForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnEdit = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.chkUnClaimed = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.hgMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnFind = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnReset = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.gbSearch = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.cboFloor = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblFloor = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboBuilding = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblBuilding = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboSearchUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtSearchLastDays = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtSearchWhere = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtSearchColor = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtSearchItemName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblday = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblLastDays = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblWhere = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblColor = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblItemName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.ZaldetiaTabControl1 = New ComponentFactory.Krypton.Navigator.KryptonNavigator
        Me.tbpEvent = New ComponentFactory.Krypton.Navigator.KryptonPage
        Me.tbpDateTime = New ComponentFactory.Krypton.Navigator.KryptonPage
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMain.Panel.SuspendLayout()
        Me.hgMain.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbSearch.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSearch.Panel.SuspendLayout()
        Me.gbSearch.SuspendLayout()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSearchUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ZaldetiaTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ZaldetiaTabControl1.SuspendLayout()
        CType(Me.tbpEvent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbpDateTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnDelete)
        Me.gbButtons.Panel.Controls.Add(Me.btnEdit)
        Me.gbButtons.Panel.Controls.Add(Me.chkUnClaimed)
        Me.gbButtons.Panel.Controls.Add(Me.btnAdd)
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Values.Text = resources.GetString("btnPrint.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Values.Text = resources.GetString("btnDelete.Values.Text")
        '
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Values.Text = resources.GetString("btnEdit.Values.Text")
        '
        'chkUnClaimed
        '
        Me.chkUnClaimed.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkUnClaimed, "chkUnClaimed")
        Me.chkUnClaimed.Name = "chkUnClaimed"
        Me.chkUnClaimed.Values.Text = resources.GetString("chkUnClaimed.Values.Text")
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Values.Text = resources.GetString("btnAdd.Values.Text")
        '
        'hgMain
        '
        Me.hgMain.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnFind, Me.btnReset})
        resources.ApplyResources(Me.hgMain, "hgMain")
        Me.hgMain.Name = "hgMain"
        '
        'hgMain.Panel
        '
        Me.hgMain.Panel.Controls.Add(Me.chkAll)
        Me.hgMain.Panel.Controls.Add(Me.dgList)
        Me.hgMain.Panel.Controls.Add(Me.gbSearch)
        Me.hgMain.Panel.Controls.Add(Me.ZaldetiaTabControl1)
        Me.hgMain.ValuesPrimary.Heading = resources.GetString("hgMain.ValuesPrimary.Heading")
        Me.hgMain.ValuesPrimary.Image = Nothing
        Me.hgMain.ValuesSecondary.Heading = resources.GetString("hgMain.ValuesSecondary.Heading")
        '
        'btnFind
        '
        resources.ApplyResources(Me.btnFind, "btnFind")
        Me.btnFind.UniqueName = "3407ADE6C62949CF3407ADE6C62949CF"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.UniqueName = "149B6E4EB7FE4B91149B6E4EB7FE4B91"
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Values.Text = resources.GetString("chkAll.Values.Text")
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgList, "dgList")
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgList.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.HideOuterBorders = True
        Me.dgList.Name = "dgList"
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StandardTab = True
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'gbSearch
        '
        resources.ApplyResources(Me.gbSearch, "gbSearch")
        Me.gbSearch.Name = "gbSearch"
        '
        'gbSearch.Panel
        '
        Me.gbSearch.Panel.Controls.Add(Me.cboFloor)
        Me.gbSearch.Panel.Controls.Add(Me.lblFloor)
        Me.gbSearch.Panel.Controls.Add(Me.cboBuilding)
        Me.gbSearch.Panel.Controls.Add(Me.lblBuilding)
        Me.gbSearch.Panel.Controls.Add(Me.cboSearchUnit)
        Me.gbSearch.Panel.Controls.Add(Me.txtSearchLastDays)
        Me.gbSearch.Panel.Controls.Add(Me.txtSearchWhere)
        Me.gbSearch.Panel.Controls.Add(Me.txtSearchColor)
        Me.gbSearch.Panel.Controls.Add(Me.txtSearchItemName)
        Me.gbSearch.Panel.Controls.Add(Me.lblday)
        Me.gbSearch.Panel.Controls.Add(Me.lblLastDays)
        Me.gbSearch.Panel.Controls.Add(Me.lblUnit)
        Me.gbSearch.Panel.Controls.Add(Me.lblWhere)
        Me.gbSearch.Panel.Controls.Add(Me.lblColor)
        Me.gbSearch.Panel.Controls.Add(Me.lblItemName)
        Me.gbSearch.StateCommon.Border.DrawBorders = ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom
        '
        'cboFloor
        '
        Me.cboFloor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFloor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFloor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloor.DropDownWidth = 163
        resources.ApplyResources(Me.cboFloor, "cboFloor")
        Me.cboFloor.Name = "cboFloor"
        '
        'lblFloor
        '
        resources.ApplyResources(Me.lblFloor, "lblFloor")
        Me.lblFloor.Name = "lblFloor"
        Me.lblFloor.Values.Text = resources.GetString("lblFloor.Values.Text")
        '
        'cboBuilding
        '
        Me.cboBuilding.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboBuilding.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboBuilding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuilding.DropDownWidth = 163
        resources.ApplyResources(Me.cboBuilding, "cboBuilding")
        Me.cboBuilding.Name = "cboBuilding"
        '
        'lblBuilding
        '
        resources.ApplyResources(Me.lblBuilding, "lblBuilding")
        Me.lblBuilding.Name = "lblBuilding"
        Me.lblBuilding.Values.Text = resources.GetString("lblBuilding.Values.Text")
        '
        'cboSearchUnit
        '
        Me.cboSearchUnit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboSearchUnit.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboSearchUnit.DropDownWidth = 163
        resources.ApplyResources(Me.cboSearchUnit, "cboSearchUnit")
        Me.cboSearchUnit.Name = "cboSearchUnit"
        '
        'txtSearchLastDays
        '
        resources.ApplyResources(Me.txtSearchLastDays, "txtSearchLastDays")
        Me.txtSearchLastDays.Name = "txtSearchLastDays"
        '
        'txtSearchWhere
        '
        resources.ApplyResources(Me.txtSearchWhere, "txtSearchWhere")
        Me.txtSearchWhere.Name = "txtSearchWhere"
        '
        'txtSearchColor
        '
        resources.ApplyResources(Me.txtSearchColor, "txtSearchColor")
        Me.txtSearchColor.Name = "txtSearchColor"
        '
        'txtSearchItemName
        '
        resources.ApplyResources(Me.txtSearchItemName, "txtSearchItemName")
        Me.txtSearchItemName.Name = "txtSearchItemName"
        '
        'lblday
        '
        resources.ApplyResources(Me.lblday, "lblday")
        Me.lblday.Name = "lblday"
        Me.lblday.Values.Text = resources.GetString("lblday.Values.Text")
        '
        'lblLastDays
        '
        resources.ApplyResources(Me.lblLastDays, "lblLastDays")
        Me.lblLastDays.Name = "lblLastDays"
        Me.lblLastDays.Values.Text = resources.GetString("lblLastDays.Values.Text")
        '
        'lblUnit
        '
        resources.ApplyResources(Me.lblUnit, "lblUnit")
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Values.Text = resources.GetString("lblUnit.Values.Text")
        '
        'lblWhere
        '
        resources.ApplyResources(Me.lblWhere, "lblWhere")
        Me.lblWhere.Name = "lblWhere"
        Me.lblWhere.Values.Text = resources.GetString("lblWhere.Values.Text")
        '
        'lblColor
        '
        resources.ApplyResources(Me.lblColor, "lblColor")
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Values.Text = resources.GetString("lblColor.Values.Text")
        '
        'lblItemName
        '
        resources.ApplyResources(Me.lblItemName, "lblItemName")
        Me.lblItemName.Name = "lblItemName"
        Me.lblItemName.Values.Text = resources.GetString("lblItemName.Values.Text")
        '
        'ZaldetiaTabControl1
        '
        Me.ZaldetiaTabControl1.AllowTabFocus = False
        Me.ZaldetiaTabControl1.Bar.ItemMinimumSize = New System.Drawing.Size(80, 20)
        Me.ZaldetiaTabControl1.Bar.TabStyle = CType(3, ComponentFactory.Krypton.Toolkit.TabStyle)
        Me.ZaldetiaTabControl1.Button.ButtonDisplayLogic = ComponentFactory.Krypton.Navigator.ButtonDisplayLogic.None
        Me.ZaldetiaTabControl1.Button.CloseButtonDisplay = ComponentFactory.Krypton.Navigator.ButtonDisplay.Hide
        Me.ZaldetiaTabControl1.Button.CloseButtonShortcut = CType(resources.GetObject("ZaldetiaTabControl1.Button.CloseButtonShortcut"), System.Windows.Forms.Keys)
        resources.ApplyResources(Me.ZaldetiaTabControl1, "ZaldetiaTabControl1")
        Me.ZaldetiaTabControl1.Name = "ZaldetiaTabControl1"
        Me.ZaldetiaTabControl1.Pages.AddRange(New ComponentFactory.Krypton.Navigator.KryptonPage() {Me.tbpEvent, Me.tbpDateTime})
        Me.ZaldetiaTabControl1.SelectedIndex = 0
        Me.ZaldetiaTabControl1.StateCommon.Page.Draw = ComponentFactory.Krypton.Toolkit.InheritBool.False
        Me.ZaldetiaTabControl1.StateCommon.Panel.Color1 = System.Drawing.Color.White
        Me.ZaldetiaTabControl1.StateSelected.Tab.Content.ShortText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'tbpEvent
        '
        Me.tbpEvent.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpEvent.Flags = 65535
        Me.tbpEvent.LastVisibleSet = True
        Me.tbpEvent.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpEvent.Name = "tbpEvent"
        resources.ApplyResources(Me.tbpEvent, "tbpEvent")
        Me.tbpEvent.StateCommon.Page.Draw = ComponentFactory.Krypton.Toolkit.InheritBool.False
        Me.tbpEvent.UniqueName = "d2c84852d2bd4f6d0"
        '
        'tbpDateTime
        '
        Me.tbpDateTime.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.tbpDateTime.Flags = 65535
        Me.tbpDateTime.LastVisibleSet = True
        Me.tbpDateTime.MinimumSize = New System.Drawing.Size(50, 50)
        Me.tbpDateTime.Name = "tbpDateTime"
        resources.ApplyResources(Me.tbpDateTime, "tbpDateTime")
        Me.tbpDateTime.UniqueName = "d2c84852d2bd4f6d1"
        '
        'UnclaimedItemsForm
        '
        Me.AcceptButton = Me.btnAdd
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgMain)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UnclaimedItemsForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.Panel.ResumeLayout(False)
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbSearch.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSearch.Panel.ResumeLayout(False)
        Me.gbSearch.Panel.PerformLayout()
        CType(Me.gbSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSearch.ResumeLayout(False)
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSearchUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ZaldetiaTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ZaldetiaTabControl1.ResumeLayout(False)
        CType(Me.tbpEvent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbpDateTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
