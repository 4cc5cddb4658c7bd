<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateReportForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not _components Is Nothing Then
            _components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DateReportForm3))
        Me.dtpDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.SuspendLayout()
        '
        'dtpDate
        '
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpDate, Global.Reports.ResourceStrings.StringTable.GetString2(355668))
        Me.dtpDate.Name = "dtpDate"
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, Global.Reports.ResourceStrings.StringTable.GetString2(355676))
        Me.btnShow.Name = "btnShow"
        Me.btnShow.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnShow.Values.Text = resources.GetString(Global.Reports.ResourceStrings.StringTable.GetString2(355684))
        '
        'DateReportForm3
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, Global.Reports.ResourceStrings.StringTable.GetString2(355688))
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.btnShow)
        Me.Name = Global.Reports.ResourceStrings.StringTable.GetString2(355692)
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dtpDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
End Class
