<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SortOrderForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SortOrderForm))
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.hgMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnReset = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnUp = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnDown = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnLoad = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.gbSort = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.cboSortOn = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboFloor = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboBuilding = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblSorting = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.chkSort = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.lblFloorName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblBuildingName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMain.Panel.SuspendLayout()
        Me.hgMain.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbSort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbSort.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSort.Panel.SuspendLayout()
        Me.gbSort.SuspendLayout()
        CType(Me.cboSortOn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButton
        '
        resources.ApplyResources(Me.gbButton, "gbButton")
        Me.gbButton.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GroupClient
        Me.gbButton.Name = "gbButton"
        '
        'gbButton.Panel
        '
        Me.gbButton.Panel.Controls.Add(Me.btnClose)
        Me.gbButton.Panel.Controls.Add(Me.btnSave)
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.hgMain)
        '
        'hgMain
        '
        Me.hgMain.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnReset, Me.btnUp, Me.btnDown, Me.btnLoad})
        resources.ApplyResources(Me.hgMain, "hgMain")
        Me.hgMain.Name = "hgMain"
        '
        'hgMain.Panel
        '
        Me.hgMain.Panel.Controls.Add(Me.dgList)
        Me.hgMain.Panel.Controls.Add(Me.gbSort)
        Me.hgMain.ValuesPrimary.Heading = resources.GetString("hgMain.ValuesPrimary.Heading")
        Me.hgMain.ValuesPrimary.Image = Nothing
        Me.hgMain.ValuesSecondary.Heading = resources.GetString("hgMain.ValuesSecondary.Heading")
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.UniqueName = "0B27D685FBE4410B17CA7CC0492638EB"
        '
        'btnUp
        '
        resources.ApplyResources(Me.btnUp, "btnUp")
        Me.btnUp.UniqueName = "B3D5D25874E353CED4FA67A6C3FA4F2C"
        '
        'btnDown
        '
        resources.ApplyResources(Me.btnDown, "btnDown")
        Me.btnDown.UniqueName = "7E7B3C04113F85BC008860F7032AE2D1"
        '
        'btnLoad
        '
        resources.ApplyResources(Me.btnLoad, "btnLoad")
        Me.btnLoad.UniqueName = "ADA1474AFA0F5BA9A119663249D0AB02"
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
        Me.dgList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StandardTab = True
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'gbSort
        '
        resources.ApplyResources(Me.gbSort, "gbSort")
        Me.gbSort.Name = "gbSort"
        '
        'gbSort.Panel
        '
        Me.gbSort.Panel.Controls.Add(Me.chkSort)
        Me.gbSort.Panel.Controls.Add(Me.cboSortOn)
        Me.gbSort.Panel.Controls.Add(Me.cboFloor)
        Me.gbSort.Panel.Controls.Add(Me.cboBuilding)
        Me.gbSort.Panel.Controls.Add(Me.lblSorting)
        Me.gbSort.Panel.Controls.Add(Me.lblFloorName)
        Me.gbSort.Panel.Controls.Add(Me.lblBuildingName)
        '
        'cboSortOn
        '
        Me.cboSortOn.AlwaysActive = False
        Me.cboSortOn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSortOn.DropDownWidth = 200
        Me.cboSortOn.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboSortOn, "cboSortOn")
        Me.cboSortOn.Name = "cboSortOn"
        '
        'cboFloor
        '
        Me.cboFloor.AlwaysActive = False
        Me.cboFloor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloor.DropDownWidth = 200
        Me.cboFloor.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFloor, "cboFloor")
        Me.cboFloor.Name = "cboFloor"
        '
        'cboBuilding
        '
        Me.cboBuilding.AlwaysActive = False
        Me.cboBuilding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuilding.DropDownWidth = 200
        Me.cboBuilding.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBuilding, "cboBuilding")
        Me.cboBuilding.Name = "cboBuilding"
        '
        'lblSorting
        '
        resources.ApplyResources(Me.lblSorting, "lblSorting")
        Me.lblSorting.Name = "lblSorting"
        Me.lblSorting.Values.Text = resources.GetString("lblSorting.Values.Text")
        '
        'chkSort
        '
        Me.chkSort.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkSort, "chkSort")
        Me.chkSort.Name = "chkSort"
        Me.chkSort.Text = Nothing
        Me.chkSort.Values.Text = Nothing
        '
        'lblFloorName
        '
        resources.ApplyResources(Me.lblFloorName, "lblFloorName")
        Me.lblFloorName.Name = "lblFloorName"
        Me.lblFloorName.Values.Text = resources.GetString("lblFloorName.Values.Text")
        '
        'lblBuildingName
        '
        resources.ApplyResources(Me.lblBuildingName, "lblBuildingName")
        Me.lblBuildingName.Name = "lblBuildingName"
        Me.lblBuildingName.Values.Text = resources.GetString("lblBuildingName.Values.Text")
        '
        'SortOrderForm
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gbButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChangeOrderDlg"
        Me.ShowInTaskbar = False
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.Panel.ResumeLayout(False)
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbSort.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSort.Panel.ResumeLayout(False)
        Me.gbSort.Panel.PerformLayout()
        CType(Me.gbSort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSort.ResumeLayout(False)
        CType(Me.cboSortOn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents hgMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnReset As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnUp As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnDown As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbSort As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents cboFloor As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblFloorName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboBuilding As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblBuildingName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents chkSort As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblSorting As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboSortOn As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents btnLoad As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView

End Class
