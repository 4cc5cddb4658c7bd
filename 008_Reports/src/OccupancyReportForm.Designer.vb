<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OccupancyReportForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OccupancyReportForm))
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.dtpReportDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpFromReportDate = New System.Windows.Forms.DateTimePicker()
        Me.lblFrom = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.ToLabel = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.SuspendLayout()
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
        '
        'dtpReportDate
        '
        resources.ApplyResources(Me.dtpReportDate, "dtpReportDate")
        Me.dtpReportDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReportDate.Name = "dtpReportDate"
        '
        'dtpFromReportDate
        '
        resources.ApplyResources(Me.dtpFromReportDate, "dtpFromReportDate")
        Me.dtpFromReportDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFromReportDate.Name = "dtpFromReportDate"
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
        'AUDSummarizedSalesReports
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.dtpFromReportDate)
        Me.Controls.Add(Me.dtpReportDate)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.ToLabel)
        Me.Controls.Add(Me.btnShow)
        Me.Name = "AUDSummarizedSalesReports"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dtpReportDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpFromReportDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFrom As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents ToLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
