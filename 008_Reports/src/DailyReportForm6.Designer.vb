Imports ComponentFactory.Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DailyReportForm6
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents dtpDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DailyReportForm6))
        Me.dtpDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.SuspendLayout()
        '
        'dtpDate
        '
        Me.dtpDate.AlwaysActive = False
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpDate, Resources2.StringTable.GetString2(362680))
        Me.dtpDate.Name = Resources2.StringTable.GetString2(362684)
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, Resources2.StringTable.GetString2(362688))
        Me.btnShow.Name = Resources2.StringTable.GetString2(362692)
        Me.btnShow.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnShow.Values.Text = resources.GetString(Resources2.StringTable.GetString2(362696))
        '
        'DailyReportForm6
        '
        resources.ApplyResources(Me, Resources2.StringTable.GetString2(362700))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnShow)
        Me.Controls.Add(Me.dtpDate)
        Me.Name = Resources2.StringTable.GetString2(362704)
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
End Class
