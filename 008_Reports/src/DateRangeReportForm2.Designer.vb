<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateRangeReportForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents dtpFromDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dtpToDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DateRangeReportForm2))
        Me.dtpFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.dtpToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.cboStatus = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboActiveCancel = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.chkWithPayments = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        CType(Me.cboStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboActiveCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtpFromDate
        '
        Me.dtpFromDate.AlwaysActive = False
        Me.dtpFromDate.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFromDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpFromDate, "dtpFromDate")
        Me.dtpFromDate.Name = "dtpFromDate"
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
        '
        'dtpToDate
        '
        Me.dtpToDate.AlwaysActive = False
        Me.dtpToDate.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpToDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpToDate, "dtpToDate")
        Me.dtpToDate.Name = "dtpToDate"
        '
        'cboStatus
        '
        Me.cboStatus.AlwaysActive = False
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatus.DropDownWidth = 93
        Me.cboStatus.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboStatus, "cboStatus")
        Me.cboStatus.Name = "cboStatus"
        '
        'cboActiveCancel
        '
        Me.cboActiveCancel.AlwaysActive = False
        Me.cboActiveCancel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActiveCancel.DropDownWidth = 93
        Me.cboActiveCancel.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboActiveCancel, "cboActiveCancel")
        Me.cboActiveCancel.Name = "cboActiveCancel"
        '
        'chkWithPayments
        '
        resources.ApplyResources(Me.chkWithPayments, "chkWithPayments")
        Me.chkWithPayments.Name = "chkWithPayments"
        Me.chkWithPayments.Values.Text = resources.GetString("chkWithPayments.Values.Text")
        '
        'DateRangeReportForm2
        '
        Me.AcceptButton = Me.btnShow
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.chkWithPayments)
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.cboActiveCancel)
        Me.Controls.Add(Me.cboStatus)
        Me.Controls.Add(Me.btnShow)
        Me.Name = "avm"
        Me.ShowInTaskbar = False
        CType(Me.cboStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboActiveCancel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboStatus As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboActiveCancel As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkWithPayments As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
End Class
