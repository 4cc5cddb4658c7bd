<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeskUserReportForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (Me.components Is Nothing) Then
            Me.components.Dispose()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DeskUserReportForm3))
        Me.lblUser = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker
        Me.dtpTo = New System.Windows.Forms.DateTimePicker
        Me.lblToDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblFromDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboDeskUser = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnShowReport = New ComponentFactory.Krypton.Toolkit.KryptonButton
        CType(Me.cboDeskUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblUser
        '
        resources.ApplyResources(Me.lblUser, "lblUser")
        Me.lblUser.Name = "lblUser"
        Me.lblUser.TabStop = False
        Me.lblUser.Values.Text = resources.GetString("lblUser.Values.Text")
        '
        'dtpFrom
        '
        resources.ApplyResources(Me.dtpFrom, "dtpFrom")
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFrom.Name = "dtpFrom"
        '
        'dtpTo
        '
        resources.ApplyResources(Me.dtpTo, "dtpTo")
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTo.Name = "dtpTo"
        '
        'lblToDate
        '
        resources.ApplyResources(Me.lblToDate, "lblToDate")
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.TabStop = False
        Me.lblToDate.Values.Text = resources.GetString("lblToDate.Values.Text")
        '
        'lblFromDate
        '
        resources.ApplyResources(Me.lblFromDate, "lblFromDate")
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.TabStop = False
        Me.lblFromDate.Values.Text = resources.GetString("lblFromDate.Values.Text")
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
        'btnShowReport
        '
        resources.ApplyResources(Me.btnShowReport, "btnShowReport")
        Me.btnShowReport.Name = "btnShowReport"
        Me.btnShowReport.Values.Text = resources.GetString("btnShowReport.Values.Text")
        '
        'DeskUserReportForm3
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.lblFromDate)
        Me.Controls.Add(Me.btnShowReport)
        Me.Controls.Add(Me.dtpFrom)
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.cboDeskUser)
        Me.Controls.Add(Me.lblToDate)
        Me.Controls.Add(Me.dtpTo)
        Me.Name = "DeskUserReportForm3"
        Me.ShowInTaskbar = False
        CType(Me.cboDeskUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblUser As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblToDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFromDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboDeskUser As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents btnShowReport As ComponentFactory.Krypton.Toolkit.KryptonButton
End Class
