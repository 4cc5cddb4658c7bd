<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExpireDateDialog
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExpireDateDialog))
        Me.hgBookingExpireDate = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.lblExpireDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.dtpExpireDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.KryptonGroup1 = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnOk = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        CType(Me.hgBookingExpireDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgBookingExpireDate.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgBookingExpireDate.Panel.SuspendLayout()
        Me.hgBookingExpireDate.SuspendLayout()
        CType(Me.KryptonGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonGroup1.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonGroup1.Panel.SuspendLayout()
        Me.KryptonGroup1.SuspendLayout()
        Me.SuspendLayout()
        '
        'hgBookingExpireDate
        '
        resources.ApplyResources(Me.hgBookingExpireDate, Resources2.StringTable.GetString2(115664))
        Me.hgBookingExpireDate.HeaderVisibleSecondary = False
        Me.hgBookingExpireDate.Name = Resources2.StringTable.GetString2(115668)
        '
        'hgBookingExpireDate.Panel
        '
        Me.hgBookingExpireDate.Panel.Controls.Add(Me.lblExpireDate)
        Me.hgBookingExpireDate.Panel.Controls.Add(Me.dtpExpireDate)
        Me.hgBookingExpireDate.ValuesPrimary.Heading = resources.GetString(Resources2.StringTable.GetString2(115672))
        Me.hgBookingExpireDate.ValuesPrimary.Image = Nothing
        '
        'lblExpireDate
        '
        resources.ApplyResources(Me.lblExpireDate, Resources2.StringTable.GetString2(115676))
        Me.lblExpireDate.Name = Resources2.StringTable.GetString2(115680)
        Me.lblExpireDate.Values.Text = resources.GetString(Resources2.StringTable.GetString2(115684))
        '
        'dtpExpireDate
        '
        Me.dtpExpireDate.CalendarTodayDate = New Date(2009, 7, 10, 0, 0, 0, 0)
        Me.dtpExpireDate.Checked = False
        Me.dtpExpireDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpExpireDate, Resources2.StringTable.GetString2(115688))
        Me.dtpExpireDate.Name = Resources2.StringTable.GetString2(115692)
        Me.dtpExpireDate.ShowCheckBox = True
        '
        'KryptonGroup1
        '
        resources.ApplyResources(Me.KryptonGroup1, Resources2.StringTable.GetString2(115696))
        Me.KryptonGroup1.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.KryptonGroup1.Name = Resources2.StringTable.GetString2(115700)
        '
        'KryptonGroup1.Panel
        '
        Me.KryptonGroup1.Panel.Controls.Add(Me.btnClose)
        Me.KryptonGroup1.Panel.Controls.Add(Me.btnOk)
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, Resources2.StringTable.GetString2(115704))
        Me.btnClose.Name = Resources2.StringTable.GetString2(115708)
        Me.btnClose.Values.Text = resources.GetString(Resources2.StringTable.GetString2(115712))
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, Resources2.StringTable.GetString2(115716))
        Me.btnOk.Name = Resources2.StringTable.GetString2(115720)
        Me.btnOk.Values.Text = resources.GetString(Resources2.StringTable.GetString2(115724))
        '
        'ExpireDateDialog
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, Resources2.StringTable.GetString2(115728))
        Me.Controls.Add(Me.hgBookingExpireDate)
        Me.Controls.Add(Me.KryptonGroup1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = Resources2.StringTable.GetString2(115732)
        Me.ShowInTaskbar = False
        CType(Me.hgBookingExpireDate.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBookingExpireDate.Panel.ResumeLayout(False)
        Me.hgBookingExpireDate.Panel.PerformLayout()
        CType(Me.hgBookingExpireDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgBookingExpireDate.ResumeLayout(False)
        CType(Me.KryptonGroup1.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonGroup1.Panel.ResumeLayout(False)
        CType(Me.KryptonGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonGroup1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents hgBookingExpireDate As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents KryptonGroup1 As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents lblExpireDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpExpireDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents btnOk As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
End Class
