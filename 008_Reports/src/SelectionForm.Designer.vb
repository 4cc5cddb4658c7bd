Imports System.ComponentModel
Imports ComponentFactory.Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectionForm
    Inherits KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal e As Boolean)
        If e AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(e)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectionForm))
        Me.pnlButton = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnOk = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgGroup = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnAll = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        CType(Me.pnlButton, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButton.SuspendLayout()
        CType(Me.hgGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGroup.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButton
        '
        Me.pnlButton.Controls.Add(Me.btnClose)
        Me.pnlButton.Controls.Add(Me.btnOk)
        resources.ApplyResources(Me.pnlButton, "pnlButton")
        Me.pnlButton.Name = "pnlButton"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Values.Text = resources.GetString("btnOk.Values.Text")
        '
        'hgGroup
        '
        Me.hgGroup.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnAll})
        resources.ApplyResources(Me.hgGroup, "hgGroup")
        Me.hgGroup.HeaderVisibleSecondary = False
        Me.hgGroup.Name = "hgGroup"
        Me.hgGroup.ValuesPrimary.Heading = resources.GetString("hgGroup.ValuesPrimary.Heading")
        Me.hgGroup.ValuesPrimary.Image = Nothing
        '
        'btnAll
        '
        resources.ApplyResources(Me.btnAll, "btnAll")
        Me.btnAll.UniqueName = "03fa13f8e073413480c5e92117319c48"
        '
        'SelectionForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgGroup)
        Me.Controls.Add(Me.pnlButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelectionForm"
        Me.ShowInTaskbar = False
        CType(Me.pnlButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButton.ResumeLayout(False)
        CType(Me.hgGroup.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGroup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlButton As KryptonPanel
    Friend WithEvents btnClose As KryptonButton
    Friend WithEvents btnOk As KryptonButton
    Friend WithEvents hgGroup As KryptonHeaderGroup
    Friend WithEvents btnAll As ButtonSpecHeaderGroup
End Class
