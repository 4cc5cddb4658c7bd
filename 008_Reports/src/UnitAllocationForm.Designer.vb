Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Docking
Imports ComponentFactory.Krypton.Workspace
Imports ComponentFactory.Krypton.Navigator

Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnitAllocationForm
    Inherits KryptonForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnitAllocationForm))
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnUpdate = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnUpdateAndClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.cboUnitType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblUnitType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.hgWebsite = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnCloseWebSite = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.chkAllWebsite = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.dgWebsite = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.OtaHeaderGroup = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnCloseOTA = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.chkAllOTA = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.OtaGrid = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.GdsHeaderGroup = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnCloseGDS = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.chkAllGDS = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.GdsGrid = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.hgMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnCloseAlPromo = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnOpenAllPromo = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnCloseAll = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnOpenAll = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgWebsite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgWebsite.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgWebsite.Panel.SuspendLayout()
        Me.hgWebsite.SuspendLayout()
        CType(Me.dgWebsite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OtaHeaderGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OtaHeaderGroup.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OtaHeaderGroup.Panel.SuspendLayout()
        Me.OtaHeaderGroup.SuspendLayout()
        CType(Me.OtaGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GdsHeaderGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GdsHeaderGroup.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GdsHeaderGroup.Panel.SuspendLayout()
        Me.GdsHeaderGroup.SuspendLayout()
        CType(Me.GdsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMain.Panel.SuspendLayout()
        Me.hgMain.SuspendLayout()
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
        Me.gbButton.Panel.Controls.Add(Me.btnUpdate)
        Me.gbButton.Panel.Controls.Add(Me.btnUpdateAndClose)
        Me.gbButton.Panel.Controls.Add(Me.btnClose)
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Values.Text = resources.GetString("btnUpdate.Values.Text")
        '
        'btnUpdateAndClose
        '
        resources.ApplyResources(Me.btnUpdateAndClose, "btnUpdateAndClose")
        Me.btnUpdateAndClose.Name = "btnUpdateAndClose"
        Me.btnUpdateAndClose.Values.Text = resources.GetString("btnUpdateAndClose.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'cboUnitType
        '
        Me.cboUnitType.AlwaysActive = False
        Me.cboUnitType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitType.DropDownWidth = 121
        Me.cboUnitType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnitType, "cboUnitType")
        Me.cboUnitType.Name = "cboUnitType"
        '
        'lblUnitType
        '
        resources.ApplyResources(Me.lblUnitType, "lblUnitType")
        Me.lblUnitType.Name = "lblUnitType"
        Me.lblUnitType.Values.Text = resources.GetString("lblUnitType.Values.Text")
        '
        'hgWebsite
        '
        Me.hgWebsite.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnCloseWebSite})
        resources.ApplyResources(Me.hgWebsite, "hgWebsite")
        Me.hgWebsite.Name = "hgWebsite"
        '
        'hgWebsite.Panel
        '
        Me.hgWebsite.Panel.Controls.Add(Me.chkAllWebsite)
        Me.hgWebsite.Panel.Controls.Add(Me.dgWebsite)
        Me.hgWebsite.StateCommon.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgWebsite.StateCommon.HeaderPrimary.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgWebsite.StateCommon.HeaderSecondary.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgWebsite.ValuesPrimary.Heading = resources.GetString("hgWebsite.ValuesPrimary.Heading")
        Me.hgWebsite.ValuesPrimary.Image = Nothing
        '
        'btnCloseWebSite
        '
        resources.ApplyResources(Me.btnCloseWebSite, "btnCloseWebSite")
        Me.btnCloseWebSite.UniqueName = "ed3a9b91d3f54e888ed1a37dae626a50"
        '
        'chkAllWebsite
        '
        resources.ApplyResources(Me.chkAllWebsite, "chkAllWebsite")
        Me.chkAllWebsite.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAllWebsite.Name = "chkAllWebsite"
        Me.chkAllWebsite.Values.Text = resources.GetString("chkAllWebsite.Values.Text")
        '
        'dgWebsite
        '
        Me.dgWebsite.AllowUserToAddRows = False
        Me.dgWebsite.AllowUserToDeleteRows = False
        Me.dgWebsite.AllowUserToOrderColumns = True
        Me.dgWebsite.AllowUserToResizeRows = False
        Me.dgWebsite.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        resources.ApplyResources(Me.dgWebsite, "dgWebsite")
        Me.dgWebsite.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgWebsite.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgWebsite.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgWebsite.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgWebsite.Name = "dgWebsite"
        Me.dgWebsite.RowHeadersVisible = False
        Me.dgWebsite.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgWebsite.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgWebsite.StateCommon.BackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        '
        'OtaHeaderGroup
        '
        Me.OtaHeaderGroup.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnCloseOTA})
        resources.ApplyResources(Me.OtaHeaderGroup, "hgOTA")
        Me.OtaHeaderGroup.Name = "hgOTA"
        '
        'OtaHeaderGroup.Panel
        '
        Me.OtaHeaderGroup.Panel.Controls.Add(Me.chkAllOTA)
        Me.OtaHeaderGroup.Panel.Controls.Add(Me.OtaGrid)
        Me.OtaHeaderGroup.StateCommon.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.OtaHeaderGroup.StateCommon.HeaderPrimary.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.OtaHeaderGroup.StateCommon.HeaderSecondary.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.OtaHeaderGroup.ValuesPrimary.Heading = resources.GetString("hgOTA.ValuesPrimary.Heading")
        Me.OtaHeaderGroup.ValuesPrimary.Image = Nothing
        '
        'btnCloseOTA
        '
        resources.ApplyResources(Me.btnCloseOTA, "btnCloseOTA")
        Me.btnCloseOTA.UniqueName = "82e86bdec7de4dbd98469e521b476b1d"
        '
        'chkAllOTA
        '
        resources.ApplyResources(Me.chkAllOTA, "chkAllOTA")
        Me.chkAllOTA.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAllOTA.Name = "chkAllOTA"
        Me.chkAllOTA.Values.Text = resources.GetString("chkAllOTA.Values.Text")
        '
        'OtaGrid
        '
        Me.OtaGrid.AllowUserToAddRows = False
        Me.OtaGrid.AllowUserToDeleteRows = False
        Me.OtaGrid.AllowUserToOrderColumns = True
        Me.OtaGrid.AllowUserToResizeRows = False
        Me.OtaGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        resources.ApplyResources(Me.OtaGrid, "dgOTA")
        Me.OtaGrid.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.OtaGrid.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.OtaGrid.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.OtaGrid.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.OtaGrid.Name = "dgOTA"
        Me.OtaGrid.RowHeadersVisible = False
        Me.OtaGrid.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.OtaGrid.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.OtaGrid.StateCommon.BackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        '
        'GdsHeaderGroup
        '
        Me.GdsHeaderGroup.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnCloseGDS})
        resources.ApplyResources(Me.GdsHeaderGroup, "hgGDS")
        Me.GdsHeaderGroup.Name = "hgGDS"
        '
        'GdsHeaderGroup.Panel
        '
        Me.GdsHeaderGroup.Panel.Controls.Add(Me.chkAllGDS)
        Me.GdsHeaderGroup.Panel.Controls.Add(Me.GdsGrid)
        Me.GdsHeaderGroup.ValuesPrimary.Heading = resources.GetString("hgGDS.ValuesPrimary.Heading")
        Me.GdsHeaderGroup.ValuesPrimary.Image = Nothing
        '
        'btnCloseGDS
        '
        resources.ApplyResources(Me.btnCloseGDS, "btnCloseGDS")
        Me.btnCloseGDS.UniqueName = "a4ffd8bb21e34ab3925a3c914ac0f784"
        '
        'chkAllGDS
        '
        resources.ApplyResources(Me.chkAllGDS, "chkAllGDS")
        Me.chkAllGDS.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAllGDS.Name = "chkAllGDS"
        Me.chkAllGDS.Values.Text = resources.GetString("chkAllGDS.Values.Text")
        '
        'GdsGrid
        '
        Me.GdsGrid.AllowUserToAddRows = False
        Me.GdsGrid.AllowUserToDeleteRows = False
        Me.GdsGrid.AllowUserToOrderColumns = True
        Me.GdsGrid.AllowUserToResizeRows = False
        Me.GdsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        resources.ApplyResources(Me.GdsGrid, "dgGDS")
        Me.GdsGrid.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.GdsGrid.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.GdsGrid.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.GdsGrid.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.GdsGrid.Name = "dgGDS"
        Me.GdsGrid.RowHeadersVisible = False
        Me.GdsGrid.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GdsGrid.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.GdsGrid.StateCommon.BackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        '
        'hgMain
        '
        Me.hgMain.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnCloseAlPromo, Me.btnOpenAllPromo, Me.btnCloseAll, Me.btnOpenAll})
        resources.ApplyResources(Me.hgMain, "hgMain")
        Me.hgMain.HeaderVisibleSecondary = False
        Me.hgMain.Name = "hgMain"
        '
        'hgMain.Panel
        '
        Me.hgMain.Panel.Controls.Add(Me.cboUnitType)
        Me.hgMain.Panel.Controls.Add(Me.lblUnitType)
        Me.hgMain.ValuesPrimary.Image = Nothing
        '
        'btnCloseAlPromo
        '
        resources.ApplyResources(Me.btnCloseAlPromo, "btnCloseAlPromo")
        Me.btnCloseAlPromo.UniqueName = "2611cd0af2514763a794700c7d7acb6d"
        '
        'btnOpenAllPromo
        '
        resources.ApplyResources(Me.btnOpenAllPromo, "btnOpenAllPromo")
        Me.btnOpenAllPromo.UniqueName = "efbca08fc0f34c369059dab14f3a4bca"
        '
        'btnCloseAll
        '
        resources.ApplyResources(Me.btnCloseAll, "btnCloseAll")
        Me.btnCloseAll.UniqueName = "c087c687c1da4862ba990efcaf696187"
        '
        'btnOpenAll
        '
        resources.ApplyResources(Me.btnOpenAll, "btnOpenAll")
        Me.btnOpenAll.UniqueName = "aad55e0efd0b4189ab2f6e40200c71f2"
        '
        'UnitAllocationForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.OtaHeaderGroup)
        Me.Controls.Add(Me.GdsHeaderGroup)
        Me.Controls.Add(Me.hgWebsite)
        Me.Controls.Add(Me.hgMain)
        Me.Controls.Add(Me.gbButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WebsiteManagement"
        Me.ShowInTaskbar = False
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        CType(Me.cboUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgWebsite.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgWebsite.Panel.ResumeLayout(False)
        CType(Me.hgWebsite, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgWebsite.ResumeLayout(False)
        CType(Me.dgWebsite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OtaHeaderGroup.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OtaHeaderGroup.Panel.ResumeLayout(False)
        CType(Me.OtaHeaderGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OtaHeaderGroup.ResumeLayout(False)
        CType(Me.OtaGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GdsHeaderGroup.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GdsHeaderGroup.Panel.ResumeLayout(False)
        CType(Me.GdsHeaderGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GdsHeaderGroup.ResumeLayout(False)
        CType(Me.GdsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.Panel.ResumeLayout(False)
        Me.hgMain.Panel.PerformLayout()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents hgWebsite As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents OtaHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents GdsHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents OtaGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents dgWebsite As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents GdsGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnUpdateAndClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents chkAllWebsite As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkAllOTA As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkAllGDS As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents cboUnitType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblUnitType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents hgMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnUpdate As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCloseAll As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnCloseWebSite As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnCloseOTA As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnCloseGDS As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnOpenAll As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnCloseAlPromo As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnOpenAllPromo As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
End Class
