Imports ComponentFactory.Krypton.Toolkit
Imports CrystalDecisions.CrystalReports.Engine
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateRangeReportForm8
    Inherits KryptonForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DateRangeReportForm8))
        Me.lbltodate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblFrom = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.dtpTo = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.dtpFrom = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.SuspendLayout()
        '
        'lbltodate
        '
        resources.ApplyResources(Me.lbltodate, "lbltodate")
        Me.lbltodate.Name = "lbltodate"
        Me.lbltodate.Values.Text = resources.GetString("lbltodate.Values.Text")
        '
        'lblFrom
        '
        resources.ApplyResources(Me.lblFrom, "lblFrom")
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Values.Text = resources.GetString("lblFrom.Values.Text")
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
        '
        'dtpTo
        '
        Me.dtpTo.AlwaysActive = False
        Me.dtpTo.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpTo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpTo, "dtpTo")
        Me.dtpTo.Name = "dtpTo"
        '
        'dtpFrom
        '
        Me.dtpFrom.AlwaysActive = False
        Me.dtpFrom.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFrom.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpFrom, "dtpFrom")
        Me.dtpFrom.Name = "dtpFrom"
        '
        'DateRangeReportForm8
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.lbltodate)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.btnShow)
        Me.Controls.Add(Me.dtpTo)
        Me.Controls.Add(Me.dtpFrom)
        Me.Name = "FinOSTardyAnalysisSummary_Range"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbltodate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFrom As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dtpTo As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents dtpFrom As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
End Class
