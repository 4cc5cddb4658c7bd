Imports Resources2

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ReportPreviewForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportPreviewForm2))
        Me.SuspendLayout()
        '
        'ReportPreviewForm2
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, StringTable.GetString2(298740))
        Me.Name = StringTable.GetString2(298744)
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub

End Class
