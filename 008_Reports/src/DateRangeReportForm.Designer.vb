Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateRangeReportForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <DebuggerNonUserCode()> _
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
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DateRangeReportForm))
        Me.dtpFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.dtpToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.lblFromDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblToDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.SuspendLayout()
        '
        'dtpFromDate
        '
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpFromDate, Resources2.StringTable.GetString2(296672))
        Me.dtpFromDate.Name = Resources2.StringTable.GetString2(296676)
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, Resources2.StringTable.GetString2(296680))
        Me.btnShow.Name = Resources2.StringTable.GetString2(296684)
        Me.btnShow.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnShow.Values.Text = resources.GetString(Resources2.StringTable.GetString2(296688))
        '
        'dtpToDate
        '
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpToDate, Resources2.StringTable.GetString2(296692))
        Me.dtpToDate.Name = Resources2.StringTable.GetString2(296696)
        '
        'lblFromDate
        '
        resources.ApplyResources(Me.lblFromDate, Resources2.StringTable.GetString2(296700))
        Me.lblFromDate.Name = Resources2.StringTable.GetString2(296704)
        Me.lblFromDate.Values.Text = resources.GetString(Resources2.StringTable.GetString2(296708))
        '
        'lblToDate
        '
        resources.ApplyResources(Me.lblToDate, Resources2.StringTable.GetString2(296712))
        Me.lblToDate.Name = Resources2.StringTable.GetString2(296716)
        Me.lblToDate.Values.Text = resources.GetString(Resources2.StringTable.GetString2(296720))
        '
        'DateRangeReportForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, Resources2.StringTable.GetString2(296724))
        Me.Controls.Add(Me.lblToDate)
        Me.Controls.Add(Me.lblFromDate)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.btnShow)
        Me.Name = Resources2.StringTable.GetString2(296728)
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dtpFromDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dtpToDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents lblFromDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblToDate As ComponentFactory.Krypton.Toolkit.KryptonLabel

End Class
