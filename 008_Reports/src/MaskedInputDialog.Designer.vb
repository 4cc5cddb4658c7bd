<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MaskedInputDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MaskedInputDialog))
        Me.cboMain = New System.Windows.Forms.ComboBox
        Me.KryptonMaskedTextBox1 = New ComponentFactory.Krypton.Toolkit.KryptonMaskedTextBox
        Me.SuspendLayout()
        '
        'cboMain
        '
        Me.cboMain.AccessibleDescription = Nothing
        Me.cboMain.AccessibleName = Nothing
        resources.ApplyResources(Me.cboMain, "cboMain")
        Me.cboMain.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboMain.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboMain.BackgroundImage = Nothing
        Me.cboMain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.cboMain.Font = Nothing
        Me.cboMain.FormattingEnabled = True
        Me.cboMain.Items.AddRange(New Object() {resources.GetString("cboMain.Items"), resources.GetString("cboMain.Items1"), resources.GetString("cboMain.Items2")})
        Me.cboMain.Name = "cboMain"
        '
        'KryptonMaskedTextBox1
        '
        Me.KryptonMaskedTextBox1.AccessibleDescription = Nothing
        Me.KryptonMaskedTextBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.KryptonMaskedTextBox1, "KryptonMaskedTextBox1")
        Me.KryptonMaskedTextBox1.BackgroundImage = Nothing
        Me.KryptonMaskedTextBox1.Culture = New System.Globalization.CultureInfo("en-US")
        Me.KryptonMaskedTextBox1.Font = Nothing
        Me.KryptonMaskedTextBox1.Name = "KryptonMaskedTextBox1"
        '
        'MaskedInputDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.KryptonMaskedTextBox1)
        Me.Controls.Add(Me.cboMain)
        Me.Font = Nothing
        Me.Icon = Nothing
        Me.Name = "psFunctionParamsCollection"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboMain As System.Windows.Forms.ComboBox
    Friend WithEvents KryptonMaskedTextBox1 As ComponentFactory.Krypton.Toolkit.KryptonMaskedTextBox
End Class
