<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeskClerkReportForm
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
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DeskClerkReportForm))
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.cboYear = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblYear = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboMonth = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblMonth = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboDeskClerk = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblDeskClerk = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDeskClerk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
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
        'cboMonth
        '
        Me.cboMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonth.DropDownWidth = 96
        Me.cboMonth.FormattingEnabled = True
        resources.ApplyResources(Me.cboMonth, "cboMonth")
        Me.cboMonth.Name = "cboMonth"
        '
        'lblMonth
        '
        resources.ApplyResources(Me.lblMonth, "lblMonth")
        Me.lblMonth.Name = "lblMonth"
        Me.lblMonth.Values.Text = resources.GetString("lblMonth.Values.Text")
        '
        'cboDeskClerk
        '
        Me.cboDeskClerk.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDeskClerk.DropDownWidth = 96
        resources.ApplyResources(Me.cboDeskClerk, "cboDeskClerk")
        Me.cboDeskClerk.Name = "cboDeskClerk"
        '
        'lblDeskClerk
        '
        resources.ApplyResources(Me.lblDeskClerk, "lblDeskClerk")
        Me.lblDeskClerk.Name = "lblDeskClerk"
        Me.lblDeskClerk.Values.Text = resources.GetString("lblDeskClerk.Values.Text")
        '
        'DeskClerkReportForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.lblDeskClerk)
        Me.Controls.Add(Me.cboDeskClerk)
        Me.Controls.Add(Me.btnShow)
        Me.Controls.Add(Me.cboYear)
        Me.Controls.Add(Me.lblYear)
        Me.Controls.Add(Me.cboMonth)
        Me.Controls.Add(Me.lblMonth)
        Me.Name = "DeskClerkReportForm"
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDeskClerk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboYear As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblYear As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboMonth As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblMonth As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboDeskClerk As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblDeskClerk As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
