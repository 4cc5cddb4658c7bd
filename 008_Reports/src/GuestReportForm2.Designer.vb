<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GuestReportForm2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GuestReportForm2))
        Me.btnFind = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.cboGuestName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblGuest = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.dtpToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.dtpFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        CType(Me.cboGuestName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnFind
        '
        resources.ApplyResources(Me.btnFind, "btnFind.Resource")
        Me.btnFind.Name = "btnFind.Name"
        Me.btnFind.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnFind.Values.Text = resources.GetString("btnFind.Values.Text")
        '
        'cboGuestName
        '
        Me.cboGuestName.AlwaysActive = False
        Me.cboGuestName.DropDownWidth = 103
        Me.cboGuestName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboGuestName, "cboGuestName.Resource")
        Me.cboGuestName.Name = "cboGuestName.Name"
        '
        'lblGuest
        '
        resources.ApplyResources(Me.lblGuest, "lblGuest.Resource")
        Me.lblGuest.Name = "lblGuest.Name"
        Me.lblGuest.Values.Text = resources.GetString("lblGuest.Values.Text")
        '
        'dtpToDate
        '
        Me.dtpToDate.AlwaysActive = False
        Me.dtpToDate.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpToDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpToDate, "dtpToDate.Resource")
        Me.dtpToDate.Name = "dtpToDate.Name"
        '
        'dtpFromDate
        '
        Me.dtpFromDate.AlwaysActive = False
        Me.dtpFromDate.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFromDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpFromDate, "dtpFromDate.Resource")
        Me.dtpFromDate.Name = "dtpFromDate.Name"
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow.Resource")
        Me.btnShow.Name = "btnShow.Name"
        Me.btnShow.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
        '
        'GuestReportForm2
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this.Resource")
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.cboGuestName)
        Me.Controls.Add(Me.lblGuest)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.btnShow)
        Me.Name = "FCust_RepPayments"
        Me.ShowInTaskbar = False
        CType(Me.cboGuestName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnFind As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents cboGuestName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblGuest As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpToDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents dtpFromDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
End Class
