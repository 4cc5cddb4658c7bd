<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RoomStatusLegendForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RoomStatusLegendForm))
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lblVacantReadyUnit = New ZALDETIA.Libraries.GlassButton(Me.components)
        Me.lblOccupiedCleanUnit = New ZALDETIA.Libraries.GlassButton(Me.components)
        Me.lblOccupiedDirtyUnit = New ZALDETIA.Libraries.GlassButton(Me.components)
        Me.lblVacantClean = New ZALDETIA.Libraries.GlassButton(Me.components)
        Me.lblVacantMaint = New ZALDETIA.Libraries.GlassButton(Me.components)
        Me.lblVacantDirty = New ZALDETIA.Libraries.GlassButton(Me.components)
        Me.lblReservedReadyUnit = New ZALDETIA.Libraries.GlassButton(Me.components)
        Me.lblReservedBookingUnit = New ZALDETIA.Libraries.GlassButton(Me.components)
        Me.lblDeletedUnit = New ZALDETIA.Libraries.GlassButton(Me.components)
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Values.Text = resources.GetString("btnOK.Values.Text")
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.lblVacantReadyUnit)
        Me.gbMain.Panel.Controls.Add(Me.lblOccupiedCleanUnit)
        Me.gbMain.Panel.Controls.Add(Me.lblOccupiedDirtyUnit)
        Me.gbMain.Panel.Controls.Add(Me.lblVacantClean)
        Me.gbMain.Panel.Controls.Add(Me.lblVacantMaint)
        Me.gbMain.Panel.Controls.Add(Me.lblVacantDirty)
        Me.gbMain.Panel.Controls.Add(Me.lblReservedReadyUnit)
        Me.gbMain.Panel.Controls.Add(Me.lblReservedBookingUnit)
        Me.gbMain.Panel.Controls.Add(Me.lblDeletedUnit)
        '
        'lblVacantReadyUnit
        '
        Me.lblVacantReadyUnit.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblVacantReadyUnit, "lblVacantReadyUnit")
        Me.lblVacantReadyUnit.Name = "lblVacantReadyUnit"
        Me.lblVacantReadyUnit.SolidBackground = False
        '
        'lblOccupiedCleanUnit
        '
        Me.lblOccupiedCleanUnit.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblOccupiedCleanUnit, "lblOccupiedCleanUnit")
        Me.lblOccupiedCleanUnit.Name = "lblOccupiedCleanUnit"
        Me.lblOccupiedCleanUnit.SolidBackground = False
        '
        'lblOccupiedDirtyUnit
        '
        Me.lblOccupiedDirtyUnit.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblOccupiedDirtyUnit, "lblOccupiedDirtyUnit")
        Me.lblOccupiedDirtyUnit.Name = "lblOccupiedDirtyUnit"
        Me.lblOccupiedDirtyUnit.SolidBackground = False
        '
        'lblVacantClean
        '
        Me.lblVacantClean.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblVacantClean, "lblVacantClean")
        Me.lblVacantClean.Name = "lblVacantClean"
        Me.lblVacantClean.SolidBackground = False
        '
        'lblVacantMaint
        '
        Me.lblVacantMaint.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblVacantMaint, "lblVacantMaint")
        Me.lblVacantMaint.Name = "lblVacantMaint"
        Me.lblVacantMaint.SolidBackground = False
        '
        'lblVacantDirty
        '
        Me.lblVacantDirty.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblVacantDirty, "lblVacantDirty")
        Me.lblVacantDirty.Name = "lblVacantDirty"
        Me.lblVacantDirty.SolidBackground = False
        '
        'lblReservedReadyUnit
        '
        Me.lblReservedReadyUnit.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblReservedReadyUnit, "lblReservedReadyUnit")
        Me.lblReservedReadyUnit.Name = "lblReservedReadyUnit"
        Me.lblReservedReadyUnit.SolidBackground = False
        '
        'lblReservedBookingUnit
        '
        Me.lblReservedBookingUnit.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblReservedBookingUnit, "lblReservedBookingUnit")
        Me.lblReservedBookingUnit.Name = "lblReservedBookingUnit"
        Me.lblReservedBookingUnit.SolidBackground = False
        '
        'lblDeletedUnit
        '
        Me.lblDeletedUnit.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblDeletedUnit, "lblDeletedUnit")
        Me.lblDeletedUnit.Name = "lblDeletedUnit"
        Me.lblDeletedUnit.SolidBackground = False
        Me.lblDeletedUnit.TabStop = False
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelAlternate
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnOK)
        '
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, "hdrTitle")
        Me.hdrTitle.Name = "hdrTitle"
        Me.hdrTitle.Values.Description = resources.GetString("hdrTitle.Values.Description")
        Me.hdrTitle.Values.Heading = resources.GetString("hdrTitle.Values.Heading")
        Me.hdrTitle.Values.Image = CType(resources.GetObject("hdrTitle.Values.Image"), System.Drawing.Image)
        '
        'RoomStatusLegendForm
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnOK
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.hdrTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "look_and_feel_pallete_setup"
        Me.ShowInTaskbar = False
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents lblVacantReadyUnit As ZALDETIA.Libraries.GlassButton
    Friend WithEvents lblOccupiedCleanUnit As ZALDETIA.Libraries.GlassButton
    Friend WithEvents lblOccupiedDirtyUnit As ZALDETIA.Libraries.GlassButton
    Friend WithEvents lblVacantClean As ZALDETIA.Libraries.GlassButton
    Friend WithEvents lblVacantDirty As ZALDETIA.Libraries.GlassButton
    Friend WithEvents lblVacantMaint As ZALDETIA.Libraries.GlassButton
    Friend WithEvents lblDeletedUnit As ZALDETIA.Libraries.GlassButton
    Friend WithEvents lblReservedReadyUnit As ZALDETIA.Libraries.GlassButton
    Friend WithEvents lblReservedBookingUnit As ZALDETIA.Libraries.GlassButton
End Class
