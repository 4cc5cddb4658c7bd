<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OccupancyRateForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OccupancyRateForm))
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgOccupancy = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnUpdate = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboUnitType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtOccupancyRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnPercentage = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.cboPlanType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblOccupancyRate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblPlanTypeID = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblUnitTypeID = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.KryptonHeaderGroup1 = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        CType(Me.dgOccupancy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPlanType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonHeaderGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonHeaderGroup1.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonHeaderGroup1.Panel.SuspendLayout()
        Me.KryptonHeaderGroup1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Values.Text = ""
        '
        'dgOccupancy
        '
        Me.dgOccupancy.AllowUserToAddRows = False
        Me.dgOccupancy.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgOccupancy, "dgOccupancy")
        Me.dgOccupancy.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgOccupancy.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgOccupancy.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOccupancy.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOccupancy.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgOccupancy.Name = "dgOccupancy"
        Me.dgOccupancy.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgOccupancy.StandardTab = True
        Me.dgOccupancy.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelAlternate
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.gbButtons.Panel.Controls.Add(Me.btnDelete)
        Me.gbButtons.Panel.Controls.Add(Me.btnUpdate)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Values.Text = resources.GetString("btnDelete.Values.Text")
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Values.Text = resources.GetString("btnUpdate.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'gbTop
        '
        resources.ApplyResources(Me.gbTop, "gbTop")
        Me.gbTop.HeaderVisibleSecondary = False
        Me.gbTop.Name = "gbTop"
        '
        'gbTop.Panel
        '
        Me.gbTop.Panel.Controls.Add(Me.cboUnitType)
        Me.gbTop.Panel.Controls.Add(Me.txtOccupancyRate)
        Me.gbTop.Panel.Controls.Add(Me.btnAdd)
        Me.gbTop.Panel.Controls.Add(Me.cboPlanType)
        Me.gbTop.Panel.Controls.Add(Me.lblOccupancyRate)
        Me.gbTop.Panel.Controls.Add(Me.lblPlanTypeID)
        Me.gbTop.Panel.Controls.Add(Me.lblUnitTypeID)
        Me.gbTop.StateCommon.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        '
        'gbTop.StateNormal
        '
        Me.gbTop.StateNormal.HeaderPrimary.Content.LongText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.gbTop.ValuesPrimary.Heading = resources.GetString("gbTop.ValuesPrimary.Heading")
        Me.gbTop.ValuesPrimary.Image = Nothing
        '
        'cboUnitType
        '
        Me.cboUnitType.AlwaysActive = False
        Me.cboUnitType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboUnitType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboUnitType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitType.DropDownWidth = 56
        Me.cboUnitType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnitType, "cboUnitType")
        Me.cboUnitType.Name = "cboUnitType"
        '
        'txtOccupancyRate
        '
        Me.txtOccupancyRate.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnPercentage})
        resources.ApplyResources(Me.txtOccupancyRate, "txtOccupancyRate")
        Me.txtOccupancyRate.Name = "txtOccupancyRate"
        '
        'btnPercentage
        '
        resources.ApplyResources(Me.btnPercentage, "btnPercentage")
        Me.btnPercentage.UniqueName = "9592F88E7F3C42B9495A43CB0ABCDC3A"
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Values.Text = resources.GetString("btnAdd.Values.Text")
        '
        'cboPlanType
        '
        Me.cboPlanType.AlwaysActive = False
        Me.cboPlanType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboPlanType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboPlanType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlanType.DropDownWidth = 112
        Me.cboPlanType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboPlanType, "cboPlanType")
        Me.cboPlanType.Name = "cboPlanType"
        '
        'lblOccupancyRate
        '
        resources.ApplyResources(Me.lblOccupancyRate, "lblOccupancyRate")
        Me.lblOccupancyRate.Name = "lblOccupancyRate"
        Me.lblOccupancyRate.Values.Text = resources.GetString("lblOccupancyRate.Values.Text")
        '
        'lblPlanTypeID
        '
        resources.ApplyResources(Me.lblPlanTypeID, "lblPlanTypeID")
        Me.lblPlanTypeID.Name = "lblPlanTypeID"
        Me.lblPlanTypeID.Values.Text = resources.GetString("lblPlanTypeID.Values.Text")
        '
        'lblUnitTypeID
        '
        resources.ApplyResources(Me.lblUnitTypeID, "lblUnitTypeID")
        Me.lblUnitTypeID.Name = "lblUnitTypeID"
        Me.lblUnitTypeID.Values.Text = resources.GetString("lblUnitTypeID.Values.Text")
        '
        'KryptonHeaderGroup1
        '
        resources.ApplyResources(Me.KryptonHeaderGroup1, "KryptonHeaderGroup1")
        Me.KryptonHeaderGroup1.HeaderVisiblePrimary = False
        Me.KryptonHeaderGroup1.Name = "KryptonHeaderGroup1"
        '
        'KryptonHeaderGroup1.Panel
        '
        Me.KryptonHeaderGroup1.Panel.Controls.Add(Me.chkAll)
        Me.KryptonHeaderGroup1.Panel.Controls.Add(Me.dgOccupancy)
        Me.KryptonHeaderGroup1.StateCommon.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.KryptonHeaderGroup1.ValuesPrimary.Image = Nothing
        Me.KryptonHeaderGroup1.ValuesSecondary.Heading = resources.GetString("KryptonHeaderGroup1.ValuesSecondary.Heading")
        '
        'OccupancyRateForm
        '
        Me.AcceptButton = Me.btnAdd
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.KryptonHeaderGroup1)
        Me.Controls.Add(Me.gbTop)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OccupancyRateForm"
        Me.ShowInTaskbar = False
        CType(Me.dgOccupancy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(False)
        Me.gbTop.Panel.PerformLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.ResumeLayout(False)
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPlanType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KryptonHeaderGroup1.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonHeaderGroup1.Panel.ResumeLayout(False)
        CType(Me.KryptonHeaderGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonHeaderGroup1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblUnitTypeID As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboUnitType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboPlanType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblOccupancyRate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblPlanTypeID As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtOccupancyRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnPercentage As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents dgOccupancy As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnUpdate As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents KryptonHeaderGroup1 As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
End Class
