<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BalanceReportForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BalanceReportForm))
        Me.ToDateLabel = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.chkShowBalance = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.dtpFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.dtpToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.SuspendLayout()
        '
        'ToDateLabel
        '
        resources.ApplyResources(Me.ToDateLabel, Resources2.StringTable.GetString2(297508))
        Me.ToDateLabel.Name = Resources2.StringTable.GetString2(297512)
        Me.ToDateLabel.Values.Text = resources.GetString(Resources2.StringTable.GetString2(297516))
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, Resources2.StringTable.GetString2(297520))
        Me.btnShow.Name = Resources2.StringTable.GetString2(297524)
        Me.btnShow.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnShow.Values.Text = resources.GetString(Resources2.StringTable.GetString2(297528))
        '
        'chkShowBalance
        '
        Me.chkShowBalance.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkShowBalance, Resources2.StringTable.GetString2(297532))
        Me.chkShowBalance.Name = Resources2.StringTable.GetString2(297536)
        Me.chkShowBalance.Values.Text = resources.GetString(Resources2.StringTable.GetString2(297540))
        '
        'dtpFromDate
        '
        resources.ApplyResources(Me.dtpFromDate, Resources2.StringTable.GetString2(297544))
        Me.dtpFromDate.Name = Resources2.StringTable.GetString2(297548)
        '
        'dtpToDate
        '
        resources.ApplyResources(Me.dtpToDate, Resources2.StringTable.GetString2(297552))
        Me.dtpToDate.Name = Resources2.StringTable.GetString2(297556)
        '
        'BalanceReportForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, Resources2.StringTable.GetString2(297560))
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.ToDateLabel)
        Me.Controls.Add(Me.chkShowBalance)
        Me.Controls.Add(Me.btnShow)
        Me.Name = Resources2.StringTable.GetString2(297564)
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToDateLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents chkShowBalance As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dtpFromDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents dtpToDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
End Class
