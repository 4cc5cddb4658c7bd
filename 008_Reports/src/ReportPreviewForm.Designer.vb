<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportPreviewForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'KryptonForm overrides dispose to clean up the component list.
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportPreviewForm))
    Me.dtpDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton
    Me.SuspendLayout()
    '
    'dtpDate
    '
    Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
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
    'ReportPreviewForm
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    resources.ApplyResources(Me, "$this")
    Me.Controls.Add(Me.dtpDate)
    Me.Controls.Add(Me.btnShow)
    Me.Name = "ReportPreviewForm"
    Me.ShowInTaskbar = False
    Me.ResumeLayout(False)

End Sub
    Friend WithEvents dtpDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
End Class
