<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DailyReportForm3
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DailyReportForm3))
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.dtpReportDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.SuspendLayout()
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, Resources2.StringTable.GetString2(308540))
        Me.btnShow.Name = Resources2.StringTable.GetString2(308544)
        Me.btnShow.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnShow.Values.Text = resources.GetString(Resources2.StringTable.GetString2(308548))
        '
        'dtpReportDate
        '
        resources.ApplyResources(Me.dtpReportDate, Resources2.StringTable.GetString2(308552))
        Me.dtpReportDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpReportDate.Name = Resources2.StringTable.GetString2(308556)
        '
        'DailyReportForm3
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, Resources2.StringTable.GetString2(308560))
        Me.Controls.Add(Me.dtpReportDate)
        Me.Controls.Add(Me.btnShow)
        Me.Name = Resources2.StringTable.GetString2(308564)
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dtpReportDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
End Class
