Imports ComponentFactory.Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MonthlyReportForm12
    Inherits KryptonForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MonthlyReportForm12))
        Me.btnShow = New KryptonButton()
        Me.cboYear = New KryptonComboBox()
        Me.cboMonth = New KryptonComboBox()
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'btnShow
        resources.ApplyResources(Me.btnShow, Resources2.StringTable.GetString2(373572))
        Me.btnShow.Name = Resources2.StringTable.GetString2(373576)
        Me.btnShow.Values.Text = resources.GetString(Resources2.StringTable.GetString2(373580))
        'cboYear
        Me.cboYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboYear.DropDownWidth = 172
        resources.ApplyResources(Me.cboYear, Resources2.StringTable.GetString2(373584))
        Me.cboYear.Name = Resources2.StringTable.GetString2(373588)
        'cboMonth
        Me.cboMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonth.DropDownWidth = 114
        resources.ApplyResources(Me.cboMonth, Resources2.StringTable.GetString2(373592))
        Me.cboMonth.Name = Resources2.StringTable.GetString2(373596)
        'MonthlyReportForm12
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, Resources2.StringTable.GetString2(373600))
        Me.Controls.Add(Me.btnShow)
        Me.Controls.Add(Me.cboYear)
        Me.Controls.Add(Me.cboMonth)
        Me.Name = Resources2.StringTable.GetString2(373604)
        Me.ShowInTaskbar = False
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnShow As KryptonButton
    Friend WithEvents cboYear As KryptonComboBox
    Friend WithEvents cboMonth As KryptonComboBox
End Class
