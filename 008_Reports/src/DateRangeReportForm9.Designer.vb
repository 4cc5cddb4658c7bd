<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateRangeReportForm9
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DateRangeReportForm9))
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.lblFromDateCaption = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.dtpFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.lblToDateCaption = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.dtpToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.SuspendLayout()
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
        '
        'lblFromDateCaption
        '
        resources.ApplyResources(Me.lblFromDateCaption, "lblFromDateCaption")
        Me.lblFromDateCaption.Name = "lblFromDateCaption"
        Me.lblFromDateCaption.Values.Text = resources.GetString("lblFromDateCaption.Values.Text")
        '
        'dtpFromDate
        '
        Me.dtpFromDate.AlwaysActive = False
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFromDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpFromDate, "dtpFromDate")
        Me.dtpFromDate.Name = "dtpFromDate"
        '
        'lblToDateCaption
        '
        resources.ApplyResources(Me.lblToDateCaption, "lblToDateCaption")
        Me.lblToDateCaption.Name = "lblToDateCaption"
        Me.lblToDateCaption.Values.Text = resources.GetString("lblToDateCaption.Values.Text")
        '
        'dtpToDate
        '
        Me.dtpToDate.AlwaysActive = False
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpToDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpToDate, "dtpToDate")
        Me.dtpToDate.Name = "dtpToDate"
        '
        'DateRangeReportForm9
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.lblFromDateCaption)
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.lblToDateCaption)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.btnShow)
        Me.Name = "DateRangeReportForm9"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblFromDateCaption As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpFromDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents lblToDateCaption As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpToDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
End Class
