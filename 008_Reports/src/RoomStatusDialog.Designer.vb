<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RoomStatusDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RoomStatusDialog))
        Me.pnlButton = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnOk = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgGroup = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnAll = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.chkReservationReady = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkVacantClean = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkVacantMaintainance = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkVacantDirty = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkOccupiedDirty = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.KryptonBorderEdge1 = New ComponentFactory.Krypton.Toolkit.KryptonBorderEdge()
        Me.chkBuildingFloor = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkOccupiedClean = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkVaccant = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkNonRentalUnit = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        CType(Me.pnlButton, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButton.SuspendLayout()
        CType(Me.hgGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGroup.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGroup.Panel.SuspendLayout()
        Me.hgGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButton
        '
        Me.pnlButton.Controls.Add(Me.btnClose)
        Me.pnlButton.Controls.Add(Me.btnOk)
        resources.ApplyResources(Me.pnlButton, "pnlButton")
        Me.pnlButton.Name = "pnlButton"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Values.Text = resources.GetString("btnOk.Values.Text")
        '
        'hgGroup
        '
        Me.hgGroup.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnAll})
        resources.ApplyResources(Me.hgGroup, "hgGroup")
        Me.hgGroup.HeaderVisibleSecondary = False
        Me.hgGroup.Name = "hgGroup"
        '
        'hgGroup.Panel
        '
        Me.hgGroup.Panel.Controls.Add(Me.chkNonRentalUnit)
        Me.hgGroup.Panel.Controls.Add(Me.chkReservationReady)
        Me.hgGroup.Panel.Controls.Add(Me.chkVacantClean)
        Me.hgGroup.Panel.Controls.Add(Me.chkVacantMaintainance)
        Me.hgGroup.Panel.Controls.Add(Me.chkVacantDirty)
        Me.hgGroup.Panel.Controls.Add(Me.chkOccupiedDirty)
        Me.hgGroup.Panel.Controls.Add(Me.KryptonBorderEdge1)
        Me.hgGroup.Panel.Controls.Add(Me.chkBuildingFloor)
        Me.hgGroup.Panel.Controls.Add(Me.chkOccupiedClean)
        Me.hgGroup.Panel.Controls.Add(Me.chkVaccant)
        Me.hgGroup.ValuesPrimary.Heading = resources.GetString("hgGroup.ValuesPrimary.Heading")
        Me.hgGroup.ValuesPrimary.Image = Nothing
        '
        'btnAll
        '
        resources.ApplyResources(Me.btnAll, "btnAll")
        Me.btnAll.UniqueName = "E7433256170B452E4D5DEC0FA8F32A29"
        '
        'chkReservationReady
        '
        resources.ApplyResources(Me.chkReservationReady, "chkReservationReady")
        Me.chkReservationReady.Name = "chkReservationReady"
        Me.chkReservationReady.Values.Text = resources.GetString("chkReservationReady.Values.Text")
        '
        'chkVacantClean
        '
        resources.ApplyResources(Me.chkVacantClean, "chkVacantClean")
        Me.chkVacantClean.Name = "chkVacantClean"
        Me.chkVacantClean.Values.Text = resources.GetString("chkVacantClean.Values.Text")
        '
        'chkVacantMaintainance
        '
        resources.ApplyResources(Me.chkVacantMaintainance, "chkVacantMaintainance")
        Me.chkVacantMaintainance.Name = "chkVacantMaintainance"
        Me.chkVacantMaintainance.Values.Text = resources.GetString("chkVacantMaintainance.Values.Text")
        '
        'chkVacantDirty
        '
        resources.ApplyResources(Me.chkVacantDirty, "chkVacantDirty")
        Me.chkVacantDirty.Name = "chkVacantDirty"
        Me.chkVacantDirty.Values.Text = resources.GetString("chkVacantDirty.Values.Text")
        '
        'chkOccupiedDirty
        '
        resources.ApplyResources(Me.chkOccupiedDirty, "chkOccupiedDirty")
        Me.chkOccupiedDirty.Name = "chkOccupiedDirty"
        Me.chkOccupiedDirty.Values.Text = resources.GetString("chkOccupiedDirty.Values.Text")
        '
        'KryptonBorderEdge1
        '
        resources.ApplyResources(Me.KryptonBorderEdge1, "KryptonBorderEdge1")
        Me.KryptonBorderEdge1.Name = "KryptonBorderEdge1"
        '
        'chkBuildingFloor
        '
        resources.ApplyResources(Me.chkBuildingFloor, "chkBuildingFloor")
        Me.chkBuildingFloor.Name = "chkBuildingFloor"
        Me.chkBuildingFloor.Values.Text = resources.GetString("chkBuildingFloor.Values.Text")
        '
        'chkOccupiedClean
        '
        resources.ApplyResources(Me.chkOccupiedClean, "chkOccupiedClean")
        Me.chkOccupiedClean.Name = "chkOccupiedClean"
        Me.chkOccupiedClean.Values.Text = resources.GetString("chkOccupiedClean.Values.Text")
        '
        'chkVaccant
        '
        resources.ApplyResources(Me.chkVaccant, "chkVaccant")
        Me.chkVaccant.Name = "chkVaccant"
        Me.chkVaccant.Values.Text = resources.GetString("chkVaccant.Values.Text")
        '
        'chkNonRentalUnit
        '
        resources.ApplyResources(Me.chkNonRentalUnit, "chkNonRentalUnit")
        Me.chkNonRentalUnit.Name = "chkNonRentalUnit"
        Me.chkNonRentalUnit.Values.Text = resources.GetString("chkNonRentalUnit.Values.Text")
        '
        'RoomStatusDialog
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgGroup)
        Me.Controls.Add(Me.pnlButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChangeRoomStatus"
        Me.ShowInTaskbar = False
        CType(Me.pnlButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButton.ResumeLayout(False)
        CType(Me.hgGroup.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGroup.Panel.ResumeLayout(False)
        Me.hgGroup.Panel.PerformLayout()
        CType(Me.hgGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGroup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlButton As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnOk As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnAll As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents chkReservationReady As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkVacantClean As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkVacantMaintainance As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkVacantDirty As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkOccupiedDirty As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents KryptonBorderEdge1 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents chkBuildingFloor As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkOccupiedClean As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkVaccant As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkNonRentalUnit As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
End Class
