<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DailyReportForm5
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DailyReportForm5))
        Me.dtpDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.chkGuestDateIn = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.SuspendLayout()
        '
        'dtpDate
        '
        Me.dtpDate.AlwaysActive = False
        Me.dtpDate.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpDate, "dtpDate")
        Me.dtpDate.Name = "dtpDate"
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnPrint.Values.Text = resources.GetString("btnPrint.Values.Text")
        '
        'chkGuestDateIn
        '
        Me.chkGuestDateIn.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkGuestDateIn, "chkGuestDateIn")
        Me.chkGuestDateIn.Name = "chkGuestDateIn"
        Me.chkGuestDateIn.Values.Text = resources.GetString("chkGuestDateIn.Values.Text")
        '
        'DailyReportForm5
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.chkGuestDateIn)
        Me.Controls.Add(Me.btnShow)
        Me.Controls.Add(Me.btnPrint)
        Me.Name = "rGuestCored"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dtpDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents chkGuestDateIn As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
End Class
