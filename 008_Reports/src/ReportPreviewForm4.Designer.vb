<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportPreviewForm4
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportPreviewForm4))
        Me.cboBusinessSource = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblBusinessSource = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        CType(Me.cboBusinessSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboBusinessSource
        '
        Me.cboBusinessSource.DropDownWidth = 121
        resources.ApplyResources(Me.cboBusinessSource, "cboBusinessSource")
        Me.cboBusinessSource.Name = "cboBusinessSource"
        '
        'lblBusinessSource
        '
        resources.ApplyResources(Me.lblBusinessSource, "lblBusinessSource")
        Me.lblBusinessSource.Name = "lblBusinessSource"
        Me.lblBusinessSource.Values.Text = resources.GetString("lblBusinessSource.Values.Text")
        '
        'frmViewDeliveryChallan
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.cboBusinessSource)
        Me.Controls.Add(Me.lblBusinessSource)
        Me.Name = "frmViewDeliveryChallan"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        CType(Me.cboBusinessSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cboBusinessSource As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblBusinessSource As ComponentFactory.Krypton.Toolkit.KryptonLabel

End Class
