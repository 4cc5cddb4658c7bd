Imports ComponentFactory.Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResidentSearchForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ResidentSearchForm))
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnOpen = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.hgSearch = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnFind = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnReset = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.cboMicroUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblMicroUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtFirstName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboDocumentType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtLastName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.IdCheckBox = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtDocumentNo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboFloor = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboBuilding = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.hgList = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        CType(Me.hgSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgSearch.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgSearch.Panel.SuspendLayout()
        Me.hgSearch.SuspendLayout()
        CType(Me.cboMicroUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDocumentType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgList.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgList.Panel.SuspendLayout()
        Me.hgList.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbButton
        '
        resources.ApplyResources(Me.gbButton, "gbButton")
        Me.gbButton.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelClient
        Me.gbButton.Name = "gbButton"
        '
        'gbButton.Panel
        '
        Me.gbButton.Panel.Controls.Add(Me.btnOpen)
        Me.gbButton.Panel.Controls.Add(Me.btnClose)
        '
        'btnOpen
        '
        resources.ApplyResources(Me.btnOpen, "btnOpen")
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Values.Text = resources.GetString("btnOpen.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'hgSearch
        '
        Me.hgSearch.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnFind, Me.btnReset})
        resources.ApplyResources(Me.hgSearch, "hgSearch")
        Me.hgSearch.HeaderVisibleSecondary = False
        Me.hgSearch.Name = "hgSearch"
        '
        'hgSearch.Panel
        '
        Me.hgSearch.Panel.Controls.Add(Me.cboMicroUnit)
        Me.hgSearch.Panel.Controls.Add(Me.lblMicroUnit)
        Me.hgSearch.Panel.Controls.Add(Me.txtFirstName)
        Me.hgSearch.Panel.Controls.Add(Me.cboUnit)
        Me.hgSearch.Panel.Controls.Add(Me.cboDocumentType)
        Me.hgSearch.Panel.Controls.Add(Me.txtLastName)
        Me.hgSearch.Panel.Controls.Add(Me.IdCheckBox)
        Me.hgSearch.Panel.Controls.Add(Me.txtDocumentNo)
        Me.hgSearch.Panel.Controls.Add(Me.lblName)
        Me.hgSearch.Panel.Controls.Add(Me.cboFloor)
        Me.hgSearch.Panel.Controls.Add(Me.lblUnit)
        Me.hgSearch.Panel.Controls.Add(Me.cboBuilding)
        Me.hgSearch.Panel.Controls.Add(Me.lblBuildingName)
        Me.hgSearch.ValuesPrimary.Heading = resources.GetString("hgSearch.ValuesPrimary.Heading")
        Me.hgSearch.ValuesPrimary.Image = Nothing
        Me.hgSearch.ValuesSecondary.Heading = resources.GetString("hgSearch.ValuesSecondary.Heading")
        '
        'btnFind
        '
        resources.ApplyResources(Me.btnFind, "btnFind")
        Me.btnFind.UniqueName = "EAEABFB82AC348877AFA9E77A49BDE2E"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.UniqueName = "A351B1A387D6471DB4686A459CD1CCAC"
        '
        'cboMicroUnit
        '
        Me.cboMicroUnit.AlwaysActive = False
        Me.cboMicroUnit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboMicroUnit.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboMicroUnit.DropDownWidth = 200
        Me.cboMicroUnit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboMicroUnit, "cboMicroUnit")
        Me.cboMicroUnit.Name = "cboMicroUnit"
        '
        'lblMicroUnit
        '
        resources.ApplyResources(Me.lblMicroUnit, "lblMicroUnit")
        Me.lblMicroUnit.Name = "lblMicroUnit"
        Me.lblMicroUnit.Values.Text = resources.GetString("lblMicroUnit.Values.Text")
        '
        'txtFirstName
        '
        Me.txtFirstName.AlwaysActive = False
        Me.txtFirstName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFirstName, "txtFirstName")
        Me.txtFirstName.Name = "txtFirstName"
        '
        'cboUnit
        '
        Me.cboUnit.AlwaysActive = False
        Me.cboUnit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboUnit.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboUnit.DropDownWidth = 200
        Me.cboUnit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnit, "cboUnit")
        Me.cboUnit.Name = "cboUnit"
        '
        'cboDocumentType
        '
        Me.cboDocumentType.AlwaysActive = False
        Me.cboDocumentType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboDocumentType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDocumentType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDocumentType.DropDownWidth = 200
        Me.cboDocumentType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboDocumentType, "cboDocumentType")
        Me.cboDocumentType.Name = "cboDocumentType"
        '
        'txtLastName
        '
        Me.txtLastName.AlwaysActive = False
        Me.txtLastName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtLastName, "txtLastName")
        Me.txtLastName.Name = "txtLastName"
        '
        'IdCheckBox
        '
        Me.IdCheckBox.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.IdCheckBox, "chkID")
        Me.IdCheckBox.Name = "chkID"
        Me.IdCheckBox.Values.Text = resources.GetString("chkID.Values.Text")
        '
        'txtDocumentNo
        '
        Me.txtDocumentNo.AlwaysActive = False
        Me.txtDocumentNo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDocumentNo, "txtDocumentNo")
        Me.txtDocumentNo.Name = "txtDocumentNo"
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        Me.lblName.Values.Text = resources.GetString("lblName.Values.Text")
        '
        'cboFloor
        '
        Me.cboFloor.AlwaysActive = False
        Me.cboFloor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFloor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFloor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloor.DropDownWidth = 200
        Me.cboFloor.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFloor, "cboFloor")
        Me.cboFloor.Name = "cboFloor"
        '
        'lblUnit
        '
        resources.ApplyResources(Me.lblUnit, "lblUnit")
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Values.Text = resources.GetString("lblUnit.Values.Text")
        '
        'cboBuilding
        '
        Me.cboBuilding.AlwaysActive = False
        Me.cboBuilding.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboBuilding.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboBuilding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuilding.DropDownWidth = 200
        Me.cboBuilding.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBuilding, "cboBuilding")
        Me.cboBuilding.Name = "cboBuilding"
        '
        'lblBuildingName
        '
        resources.ApplyResources(Me.lblBuildingName, "lblBuildingName")
        Me.lblBuildingName.Name = "lblBuildingName"
        Me.lblBuildingName.Values.Text = resources.GetString("lblBuildingName.Values.Text")
        '
        'dgList
        '
        resources.ApplyResources(Me.dgList, "dgList")
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.Name = "dgList"
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'hgList
        '
        resources.ApplyResources(Me.hgList, "hgList")
        Me.hgList.HeaderVisiblePrimary = False
        Me.hgList.Name = "hgList"
        '
        'hgList.Panel
        '
        Me.hgList.Panel.Controls.Add(Me.dgList)
        Me.hgList.ValuesPrimary.Heading = resources.GetString("hgList.ValuesPrimary.Heading")
        Me.hgList.ValuesPrimary.Image = Nothing
        Me.hgList.ValuesSecondary.Heading = resources.GetString("hgList.ValuesSecondary.Heading")
        '
        'ResidentSearchForm
        '
        Me.AcceptButton = Me.btnOpen
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgList)
        Me.Controls.Add(Me.hgSearch)
        Me.Controls.Add(Me.gbButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BrowseAndSearchUnit"
        Me.ShowInTaskbar = False
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        CType(Me.hgSearch.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSearch.Panel.ResumeLayout(False)
        Me.hgSearch.Panel.PerformLayout()
        CType(Me.hgSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSearch.ResumeLayout(False)
        CType(Me.cboMicroUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDocumentType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgList.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgList.Panel.ResumeLayout(False)
        CType(Me.hgList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnOpen As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgSearch As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnFind As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnReset As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents cboUnit As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboDocumentType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtLastName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents IdCheckBox As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtDocumentNo As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboFloor As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtFirstName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboBuilding As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblBuildingName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents hgList As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblMicroUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboMicroUnit As ComponentFactory.Krypton.Toolkit.KryptonComboBox
End Class
