<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LinkEditDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LinkEditDialog))
        Me.LinkHeaderGroup = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.label1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.linkEdit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.kryptonComboBox1 = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        CType(Me.LinkHeaderGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LinkHeaderGroup.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LinkHeaderGroup.Panel.SuspendLayout()
        Me.LinkHeaderGroup.SuspendLayout()
        CType(Me.linkEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.kryptonComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LinkHeaderGroup
        '
        Me.LinkHeaderGroup.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnOK, Me.btnCancel})
        resources.ApplyResources(Me.LinkHeaderGroup, "hgurl")
        Me.LinkHeaderGroup.HeaderVisibleSecondary = False
        Me.LinkHeaderGroup.Name = "hgurl"
        Me.LinkHeaderGroup.Panel.Controls.Add(Me.label1)
        Me.LinkHeaderGroup.Panel.Controls.Add(Me.linkEdit)
        Me.LinkHeaderGroup.Panel.Controls.Add(Me.kryptonComboBox1)
        Me.LinkHeaderGroup.ValuesPrimary.Heading = resources.GetString("hgurl.ValuesPrimary.Heading")
        Me.LinkHeaderGroup.ValuesPrimary.Image = Nothing
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.UniqueName = "26C7CA29EBA84D4BF1D8F43B4ACDA7FD"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.UniqueName = "D3296E268D87481CFBAD81CC4DD5CC3R"
        '
        'label1
        '
        resources.ApplyResources(Me.label1, "label1")
        Me.label1.Name = "label1"
        Me.label1.Values.Text = resources.GetString("label1.Values.Text")
        '
        'linkEdit
        '
        Me.linkEdit.DropDownWidth = 245
        resources.ApplyResources(Me.linkEdit, "linkEdit")
        Me.linkEdit.Name = "linkEdit"
        '
        'kryptonComboBox1
        '
        Me.kryptonComboBox1.DropDownWidth = 72
        resources.ApplyResources(Me.kryptonComboBox1, "kryptonComboBox1")
        Me.kryptonComboBox1.Name = "kryptonComboBox1"
        '
        'LinkEditDialog
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.LinkHeaderGroup)
        Me.Name = "mi"
        CType(Me.LinkHeaderGroup.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LinkHeaderGroup.Panel.ResumeLayout(False)
        Me.LinkHeaderGroup.Panel.PerformLayout()
        CType(Me.LinkHeaderGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LinkHeaderGroup.ResumeLayout(False)
        CType(Me.linkEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.kryptonComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LinkHeaderGroup As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents linkEdit As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents kryptonComboBox1 As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents label1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
