Partial Class HouseKeepingTaskForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HouseKeepingTaskForm))
        Me.lblName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtHouseKeepingTaskName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lblHouseKeepingTime = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.chkTaskApply = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        Me.nduMinute = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.nduHour = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        Me.lblName.Values.Text = resources.GetString("lblName.Values.Text")
        '
        'txtHouseKeepingTaskName
        '
        Me.txtHouseKeepingTaskName.AlwaysActive = False
        Me.txtHouseKeepingTaskName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtHouseKeepingTaskName, "txtHouseKeepingTaskName")
        Me.txtHouseKeepingTaskName.Name = "txtHouseKeepingTaskName"
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelClient
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnSaveClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
        '
        'btnSaveClose
        '
        resources.ApplyResources(Me.btnSaveClose, "btnSaveClose")
        Me.btnSaveClose.Name = "btnSaveClose"
        Me.btnSaveClose.Values.Text = resources.GetString("btnSaveClose.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.gbMain.Panel.Controls.Add(Me.nduMinute)
        Me.gbMain.Panel.Controls.Add(Me.nduHour)
        Me.gbMain.Panel.Controls.Add(Me.lblHouseKeepingTime)
        Me.gbMain.Panel.Controls.Add(Me.chkTaskApply)
        Me.gbMain.Panel.Controls.Add(Me.txtHouseKeepingTaskName)
        Me.gbMain.Panel.Controls.Add(Me.lblName)
        '
        'lblHouseKeepingTime
        '
        resources.ApplyResources(Me.lblHouseKeepingTime, "lblHouseKeepingTime")
        Me.lblHouseKeepingTime.Name = "lblHouseKeepingTime"
        Me.lblHouseKeepingTime.Values.Text = resources.GetString("lblHouseKeepingTime.Values.Text")
        '
        'chkTaskApply
        '
        resources.ApplyResources(Me.chkTaskApply, "chkTaskApply")
        Me.chkTaskApply.Name = "chkTaskApply"
        Me.chkTaskApply.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.chkTaskApply.Values.Text = resources.GetString("chkTaskApply.Values.Text")
        '
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, "hdrTitle")
        Me.hdrTitle.Name = "hdrTitle"
        Me.hdrTitle.Values.Description = resources.GetString("hdrTitle.Values.Description")
        Me.hdrTitle.Values.Heading = resources.GetString("hdrTitle.Values.Heading")
        Me.hdrTitle.Values.Image = Nothing
        '
        'nduMinute
        '
        resources.ApplyResources(Me.nduMinute, "nduMinute")
        Me.nduMinute.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.nduMinute.Name = "nduMinute"
        '
        'nduHour
        '
        Me.nduHour.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.nduHour, "nduHour")
        Me.nduHour.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.nduHour.Name = "nduHour"
        '
        'HouseKeepingTaskForm
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.hdrTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetupStaffHoursHouseKeepingTaskAddEdit"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        Me.gbMain.Panel.PerformLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtHouseKeepingTaskName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents chkTaskApply As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblHouseKeepingTime As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents nduMinute As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents nduHour As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
End Class
