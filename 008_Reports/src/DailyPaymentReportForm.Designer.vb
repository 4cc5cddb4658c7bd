<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DailyPaymentReportForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DailyPaymentReportForm))
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.dtpDaily = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.cboAuth = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        CType(Me.cboAuth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
        '
        'dtpDaily
        '
        Me.dtpDaily.AlwaysActive = False
        Me.dtpDaily.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpDaily, "dtpDaily")
        Me.dtpDaily.Name = "dtpDaily"
        '
        'cboAuth
        '
        Me.cboAuth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAuth.DropDownWidth = 107
        Me.cboAuth.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboAuth, "cboAuth")
        Me.cboAuth.Name = "cboAuth"
        '
        'DailyPaymentReportForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.dtpDaily)
        Me.Controls.Add(Me.cboAuth)
        Me.Controls.Add(Me.btnShow)
        Me.Name = "DailyPaymentReportForm"
        Me.ShowInTaskbar = False
        CType(Me.cboAuth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dtpDaily As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents cboAuth As ComponentFactory.Krypton.Toolkit.KryptonComboBox
End Class
