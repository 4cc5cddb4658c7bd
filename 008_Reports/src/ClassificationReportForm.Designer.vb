Imports System.ComponentModel
Imports ComponentFactory.Krypton.Toolkit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClassificationReportForm
    Inherits KryptonForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ClassificationReportForm))
        dtpToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        dtpFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton
        lblClassification = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        cboClassification = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        CType(Me.cboClassification, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'lblClassification
        '
        resources.ApplyResources(Me.lblClassification, "lblClassification")
        Me.lblClassification.Name = "lblClassification"
        Me.lblClassification.Values.Text = resources.GetString("lblClassification.Values.Text")
        '
        'cboClassification
        '
        Me.cboClassification.AlwaysActive = False
        Me.cboClassification.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClassification.DropDownWidth = 103
        Me.cboClassification.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboClassification, "cboClassification")
        Me.cboClassification.Name = "cboClassification"
        '
        'ClassificationReportForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.cboClassification)
        Me.Controls.Add(Me.lblClassification)
        Me.Controls.Add(Me.btnShow)
        Me.Name = "ClassificationReportForm"
        Me.ShowInTaskbar = False
        CType(Me.cboClassification, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dtpToDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents dtpFromDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblClassification As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboClassification As ComponentFactory.Krypton.Toolkit.KryptonComboBox
End Class
