<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MonthlyReportForm11
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MonthlyReportForm11))
        Me.lblMonth = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboMonth = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboYear = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblYear = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.cboPayment = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblPayment = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPayment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMonth
        '
        resources.ApplyResources(Me.lblMonth, "lblMonth")
        Me.lblMonth.Name = "lblMonth"
        Me.lblMonth.Values.Text = resources.GetString("lblMonth.Values.Text")
        '
        'cboMonth
        '
        Me.cboMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonth.DropDownWidth = 96
        Me.cboMonth.FormattingEnabled = True
        resources.ApplyResources(Me.cboMonth, "cboMonth")
        Me.cboMonth.Name = "cboMonth"
        '
        'cboYear
        '
        Me.cboYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboYear.DropDownWidth = 96
        resources.ApplyResources(Me.cboYear, "cboYear")
        Me.cboYear.Name = "cboYear"
        '
        'lblYear
        '
        resources.ApplyResources(Me.lblYear, "lblYear")
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Values.Text = resources.GetString("lblYear.Values.Text")
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
        '
        'cboPayment
        '
        Me.cboPayment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPayment.DropDownWidth = 96
        Me.cboPayment.FormattingEnabled = True
        resources.ApplyResources(Me.cboPayment, "cboPayment")
        Me.cboPayment.Name = "cboPayment"
        '
        'lblPayment
        '
        resources.ApplyResources(Me.lblPayment, "lblPayment")
        Me.lblPayment.Name = "lblPayment"
        Me.lblPayment.Values.Text = resources.GetString("lblPayment.Values.Text")
        '
        'rptPaymentJournal
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.cboPayment)
        Me.Controls.Add(Me.lblPayment)
        Me.Controls.Add(Me.btnShow)
        Me.Controls.Add(Me.cboYear)
        Me.Controls.Add(Me.lblYear)
        Me.Controls.Add(Me.cboMonth)
        Me.Controls.Add(Me.lblMonth)
        Me.Name = "rptPaymentJournal"
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPayment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMonth As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboMonth As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboYear As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblYear As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents cboPayment As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblPayment As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
