Imports System.ComponentModel
Imports ComponentFactory.Krypton.Toolkit
Partial Class DeskUserReportForm2
    Inherits Global.ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DeskUserReportForm2))
        Me.btnShowReport = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.lblUser = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboDeskUser = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblToDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker()
        CType(Me.cboDeskUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnShowReport
        '
        resources.ApplyResources(Me.btnShowReport, "btnShowReport")
        Me.btnShowReport.Name = "btnShowReport"
        Me.btnShowReport.Values.Text = resources.GetString("btnShowReport.Values.Text")
        '
        'lblUser
        '
        resources.ApplyResources(Me.lblUser, "lblUser")
        Me.lblUser.Name = "lblUser"
        Me.lblUser.TabStop = False
        Me.lblUser.Values.Text = resources.GetString("lblUser.Values.Text")
        '
        'cboDeskUser
        '
        Me.cboDeskUser.AlwaysActive = False
        Me.cboDeskUser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDeskUser.DropDownWidth = 121
        Me.cboDeskUser.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboDeskUser, "cboDeskUser")
        Me.cboDeskUser.Name = "cboDeskUser"
        '
        'lblToDate
        '
        resources.ApplyResources(Me.lblToDate, "lblToDate")
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.TabStop = False
        Me.lblToDate.Values.Text = resources.GetString("lblToDate.Values.Text")
        '
        'dtpDate
        '
        resources.ApplyResources(Me.dtpDate, "dtpDate")
        Me.dtpDate.Name = "dtpDate"
        '
        'DeskUserReportForm2
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.btnShowReport)
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.cboDeskUser)
        Me.Controls.Add(Me.lblToDate)
        Me.Controls.Add(Me.dtpDate)
        Me.Name = "DeskUserReportForm2"
        Me.ShowInTaskbar = False
        CType(Me.cboDeskUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnShowReport As KryptonButton
    Friend WithEvents lblUser As KryptonLabel
    Friend WithEvents cboDeskUser As KryptonComboBox
    Friend WithEvents lblToDate As KryptonLabel
    Friend WithEvents dtpDate As DateTimePicker
End Class
