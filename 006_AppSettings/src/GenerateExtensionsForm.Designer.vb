<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GenerateExtensionsForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GenerateExtensionsForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblFrom = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.ToLabel = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblStep = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtFrom = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtSpecific = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtTo = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtStep = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.hgGenerateExt = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnRange = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnSpecific = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.hgGenerateExt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGenerateExt.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGenerateExt.Panel.SuspendLayout()
        Me.hgGenerateExt.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelAlternate
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
        '
        'lblFrom
        '
        resources.ApplyResources(Me.lblFrom, "lblFrom")
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Values.Text = resources.GetString("lblFrom.Values.Text")
        '
        'ToLabel
        '
        resources.ApplyResources(Me.ToLabel, "lblTo")
        Me.ToLabel.Name = "lblTo"
        Me.ToLabel.Values.Text = resources.GetString("lblTo.Values.Text")
        '
        'lblStep
        '
        resources.ApplyResources(Me.lblStep, "lblStep")
        Me.lblStep.Name = "lblStep"
        Me.lblStep.Values.Text = resources.GetString("lblStep.Values.Text")
        '
        'txtFrom
        '
        resources.ApplyResources(Me.txtFrom, "txtFrom")
        Me.txtFrom.Name = "txtFrom"
        '
        'txtSpecific
        '
        resources.ApplyResources(Me.txtSpecific, "txtSpecific")
        Me.txtSpecific.Name = "txtSpecific"
        '
        'txtTo
        '
        resources.ApplyResources(Me.txtTo, "txtTo")
        Me.txtTo.Name = "txtTo"
        '
        'txtStep
        '
        resources.ApplyResources(Me.txtStep, "txtStep")
        Me.txtStep.Name = "txtStep"
        '
        'hgGenerateExt
        '
        Me.hgGenerateExt.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnRange, Me.btnSpecific})
        resources.ApplyResources(Me.hgGenerateExt, "hgGenerateExt")
        Me.hgGenerateExt.Name = "hgGenerateExt"
        '
        'hgGenerateExt.Panel
        '
        Me.hgGenerateExt.Panel.Controls.Add(Me.txtStep)
        Me.hgGenerateExt.Panel.Controls.Add(Me.txtTo)
        Me.hgGenerateExt.Panel.Controls.Add(Me.txtFrom)
        Me.hgGenerateExt.Panel.Controls.Add(Me.lblFrom)
        Me.hgGenerateExt.Panel.Controls.Add(Me.ToLabel)
        Me.hgGenerateExt.Panel.Controls.Add(Me.lblStep)
        Me.hgGenerateExt.Panel.Controls.Add(Me.txtSpecific)
        Me.hgGenerateExt.ValuesPrimary.Heading = resources.GetString("hgGenerateExt.ValuesPrimary.Heading")
        Me.hgGenerateExt.ValuesPrimary.Image = Nothing
        '
        'btnRange
        '
        resources.ApplyResources(Me.btnRange, "btnRange")
        Me.btnRange.UniqueName = "0DAF6A375A4040DDE4CA62A1D1E5B5CF"
        '
        'btnSpecific
        '
        resources.ApplyResources(Me.btnSpecific, "btnSpecific")
        Me.btnSpecific.UniqueName = "6C07A1CF4677454EF8A4E778DD27364B"
        '
        'GenerateExtensionsForm
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgGenerateExt)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "er"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.hgGenerateExt.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGenerateExt.Panel.ResumeLayout(False)
        Me.hgGenerateExt.Panel.PerformLayout()
        CType(Me.hgGenerateExt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGenerateExt.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblStep As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents ToLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFrom As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtStep As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtTo As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtSpecific As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtFrom As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents hgGenerateExt As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnRange As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnSpecific As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
End Class
