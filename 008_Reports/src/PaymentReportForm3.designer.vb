Imports ZALDETIA.Controls
Imports PRITALOR
Imports System.Resources
Imports ZALDETIA.Libraries
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaymentReportForm3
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

        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PaymentReportForm3))
        Me.dtpFrom = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.dtpTo = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.cboUser = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblFrom = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lbltodate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonButton
        CType(Me.cboUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtpFrom
        '
        Me.dtpFrom.AlwaysActive = False
        Me.dtpFrom.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpFrom.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpFrom, "dtpFrom")
        Me.dtpFrom.Name = "dtpFrom"
        '
        'dtpTo
        '
        Me.dtpTo.AlwaysActive = False
        Me.dtpTo.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpTo.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpTo, "dtpTo")
        Me.dtpTo.Name = "dtpTo"
        '
        'cboUser
        '
        Me.cboUser.AlwaysActive = False
        Me.cboUser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUser.DropDownWidth = 134
        Me.cboUser.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUser, "cboUser")
        Me.cboUser.Name = "cboUser"
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
        '
        'lblFrom
        '
        resources.ApplyResources(Me.lblFrom, "lblFrom")
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Values.Text = resources.GetString("lblFrom.Values.Text")
        '
        'lbltodate
        '
        resources.ApplyResources(Me.lbltodate, "lbltodate")
        Me.lbltodate.Name = "lbltodate"
        Me.lbltodate.Values.Text = resources.GetString("lbltodate.Values.Text")
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Values.Text = resources.GetString("btnPrint.Values.Text")
        '
        'PaymentReportForm3
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.lbltodate)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.btnShow)
        Me.Controls.Add(Me.cboUser)
        Me.Controls.Add(Me.dtpTo)
        Me.Controls.Add(Me.dtpFrom)
        Me.Name = "FrmDashBoard"
        Me.ShowInTaskbar = False
        CType(Me.cboUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dtpFrom As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents dtpTo As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents cboUser As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblFrom As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbltodate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonButton
End Class
