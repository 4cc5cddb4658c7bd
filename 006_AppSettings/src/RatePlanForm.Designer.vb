<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RatePlanForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RatePlanForm))
        Me.flxgdRate = New FlexCell.Grid
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnGO = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.cboSeason = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblSeason = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboMicroUnitType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lbMicroUnitType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.lnkBusinessSourceRate = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.pnlPlanType = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.cboSeason, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboMicroUnitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.pnlPlanType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'flxgdRate
        '
        Me.flxgdRate.BackColorBkg = System.Drawing.Color.White
        Me.flxgdRate.BorderStyle = CType(1, FlexCell.BorderStyleEnum)
        Me.flxgdRate.CheckedImage = CType(resources.GetObject("flxgdRate.CheckedImage"), System.Drawing.Bitmap)
        Me.flxgdRate.Cols = 5
        resources.ApplyResources(Me.flxgdRate, "flxgdRate")
        Me.flxgdRate.GridColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.flxgdRate.Name = "flxgdRate"
        Me.flxgdRate.Rows = 10
        Me.flxgdRate.UncheckedImage = CType(resources.GetObject("flxgdRate.UncheckedImage"), System.Drawing.Bitmap)
        '
        'gbMain
        '
        Me.gbMain.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnGO})
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.HeaderVisibleSecondary = False
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.cboSeason)
        Me.gbMain.Panel.Controls.Add(Me.lblSeason)
        Me.gbMain.Panel.Controls.Add(Me.cboMicroUnitType)
        Me.gbMain.Panel.Controls.Add(Me.lbMicroUnitType)
        Me.gbMain.ValuesPrimary.Heading = resources.GetString("gbMain.ValuesPrimary.Heading")
        Me.gbMain.ValuesPrimary.Image = CType(resources.GetObject("gbMain.ValuesPrimary.Image"), System.Drawing.Image)
        '
        'btnGO
        '
        resources.ApplyResources(Me.btnGO, "btnGO")
        Me.btnGO.UniqueName = "6b6153b6f5764b03c4fb8ee3ec313fc1"
        '
        'cboSeason
        '
        Me.cboSeason.AlwaysActive = False
        Me.cboSeason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSeason.DropDownWidth = 200
        Me.cboSeason.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboSeason, "cboSeason")
        Me.cboSeason.Name = "cboSeason"
        '
        'lblSeason
        '
        resources.ApplyResources(Me.lblSeason, "lblSeason")
        Me.lblSeason.Name = "lblSeason"
        Me.lblSeason.Values.Text = resources.GetString("lblSeason.Values.Text")
        '
        'cboMicroUnitType
        '
        Me.cboMicroUnitType.AlwaysActive = False
        Me.cboMicroUnitType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMicroUnitType.DropDownWidth = 200
        Me.cboMicroUnitType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboMicroUnitType, "cboMicroUnitType")
        Me.cboMicroUnitType.Name = "cboMicroUnitType"
        '
        'lbMicroUnitType
        '
        resources.ApplyResources(Me.lbMicroUnitType, "lbMicroUnitType")
        Me.lbMicroUnitType.Name = "lbMicroUnitType"
        Me.lbMicroUnitType.Values.Text = resources.GetString("lbMicroUnitType.Values.Text")
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.lnkBusinessSourceRate)
        Me.gbButtons.Panel.Controls.Add(Me.btnOK)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'lnkBusinessSourceRate
        '
        resources.ApplyResources(Me.lnkBusinessSourceRate, "lnkBusinessSourceRate")
        Me.lnkBusinessSourceRate.Name = "lnkBusinessSourceRate"
        Me.lnkBusinessSourceRate.Values.Text = resources.GetString("lnkBusinessSourceRate.Values.Text")
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Values.Text = resources.GetString("btnOK.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'pnlPlanType
        '
        resources.ApplyResources(Me.pnlPlanType, "pnlPlanType")
        Me.pnlPlanType.Name = "pnlPlanType"
        Me.pnlPlanType.PanelBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelClient
        '
        'RatePlanForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.pnlPlanType)
        Me.Controls.Add(Me.flxgdRate)
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fyRate"
        Me.ShowInTaskbar = False
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        Me.gbMain.Panel.PerformLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.cboSeason, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboMicroUnitType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.pnlPlanType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents flxgdRate As FlexCell.Grid
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents cboSeason As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblSeason As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboMicroUnitType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lbMicroUnitType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lnkBusinessSourceRate As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents btnGO As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents pnlPlanType As ComponentFactory.Krypton.Toolkit.KryptonPanel
End Class
