<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IdleMonitorForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IdleMonitorForm))
        Me.timerTick = New System.Windows.Forms.Timer(Me.components)
        Me.timerSpy = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'timerTick
        '
        Me.timerTick.Interval = 60000
        '
        'timerSpy
        '
        Me.timerSpy.Interval = 1000
        '
        'IdleMonitorForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "StartUpForm"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents timerTick As System.Windows.Forms.Timer
    Friend WithEvents timerSpy As System.Windows.Forms.Timer
End Class
