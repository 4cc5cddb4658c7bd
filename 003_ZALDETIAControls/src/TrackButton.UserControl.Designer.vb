<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TrackButton
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Me.m_mementoContent IsNot Nothing Then
                Me.m_mementoContent.Dispose()
                Me.m_mementoContent = Nothing
            End If
            If Me.m_mementoBack1 IsNot Nothing Then
                Me.m_mementoBack1.Dispose()
                Me.m_mementoBack1 = Nothing
            End If
            If Me.m_mementoBack2 IsNot Nothing Then
                Me.m_mementoBack2.Dispose()
                Me.m_mementoBack2 = Nothing
            End If

            If components IsNot Nothing Then
                components.Dispose()
            End If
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
        Me.components = New System.ComponentModel.Container()
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'timer1
        '
        Me.timer1.Interval = 50
        '
        'zaldetiaTrackButton
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.DoubleBuffered = True
        Me.Font = New Font("Segoe UI", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "zaldetiaTrackButton"
        Me.Size = New System.Drawing.Size(16, 16)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents timer1 As System.Windows.Forms.Timer
End Class
