<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InitialSettingsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InitialSettingsForm))
        Me.btnInitialSettings = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnInitialSettings
        '
        resources.ApplyResources(Me.btnInitialSettings, Global.App.Localization.ProcessMemoryHelper.ResolveName(42144))
        Me.btnInitialSettings.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(42148)
        Me.btnInitialSettings.UseVisualStyleBackColor = True
        '
        'InitialSettingsForm
        '
        resources.ApplyResources(Me, Global.App.Localization.ProcessMemoryHelper.ResolveName(42152))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.btnInitialSettings)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(42156)
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnInitialSettings As System.Windows.Forms.Button
End Class
