<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EngineReportForm

    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(EngineReportForm))
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.cboCRSEngineID = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.dtpToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.lblToDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblFromDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.dtpFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.lblCRSEngineID = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboReportOn = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblReportOn = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        CType(Me.cboCRSEngineID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboReportOn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, Resources2.StringTable.GetString2(303656))
        Me.btnShow.Name = Resources2.StringTable.GetString2(303660)
        Me.btnShow.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnShow.Values.Text = resources.GetString(Resources2.StringTable.GetString2(303664))
        '
        'cboCRSEngineID
        '
        Me.cboCRSEngineID.AlwaysActive = False
        Me.cboCRSEngineID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCRSEngineID.DropDownWidth = 122
        Me.cboCRSEngineID.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCRSEngineID, Resources2.StringTable.GetString2(303668))
        Me.cboCRSEngineID.Name = Resources2.StringTable.GetString2(303672)
        '
        'dtpToDate
        '
        Me.dtpToDate.AlwaysActive = False
        Me.dtpToDate.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpToDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpToDate, Resources2.StringTable.GetString2(303676))
        Me.dtpToDate.Name = Resources2.StringTable.GetString2(303680)
        '
        'lblToDate
        '
        resources.ApplyResources(Me.lblToDate, Resources2.StringTable.GetString2(303684))
        Me.lblToDate.Name = Resources2.StringTable.GetString2(303688)
        Me.lblToDate.Values.Text = resources.GetString(Resources2.StringTable.GetString2(303692))
        '
        'lblFromDate
        '
        resources.ApplyResources(Me.lblFromDate, Resources2.StringTable.GetString2(303696))
        Me.lblFromDate.Name = Resources2.StringTable.GetString2(303700)
        Me.lblFromDate.Values.Text = resources.GetString(Resources2.StringTable.GetString2(303704))
        '
        'dtpFromDate
        '
        Me.dtpFromDate.AlwaysActive = False
        Me.dtpFromDate.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFromDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpFromDate, Resources2.StringTable.GetString2(303708))
        Me.dtpFromDate.Name = Resources2.StringTable.GetString2(303712)
        '
        'lblCRSEngineID
        '
        resources.ApplyResources(Me.lblCRSEngineID, Resources2.StringTable.GetString2(303716))
        Me.lblCRSEngineID.Name = Resources2.StringTable.GetString2(303720)
        Me.lblCRSEngineID.Values.Text = resources.GetString(Resources2.StringTable.GetString2(303724))
        '
        'cboReportOn
        '
        Me.cboReportOn.AlwaysActive = False
        Me.cboReportOn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReportOn.DropDownWidth = 122
        Me.cboReportOn.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboReportOn, Resources2.StringTable.GetString2(303728))
        Me.cboReportOn.Name = Resources2.StringTable.GetString2(303732)
        '
        'lblReportOn
        '
        resources.ApplyResources(Me.lblReportOn, Resources2.StringTable.GetString2(303736))
        Me.lblReportOn.Name = Resources2.StringTable.GetString2(303740)
        Me.lblReportOn.Values.Text = resources.GetString(Resources2.StringTable.GetString2(303744))
        '
        'EngineReportForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, Resources2.StringTable.GetString2(303748))
        Me.Controls.Add(Me.cboReportOn)
        Me.Controls.Add(Me.lblReportOn)
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.lblFromDate)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.lblToDate)
        Me.Controls.Add(Me.cboCRSEngineID)
        Me.Controls.Add(Me.lblCRSEngineID)
        Me.Controls.Add(Me.btnShow)
        Me.Name = Resources2.StringTable.GetString2(303752)
        Me.ShowInTaskbar = False
        CType(Me.cboCRSEngineID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboReportOn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents cboCRSEngineID As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents dtpToDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents lblToDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFromDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpFromDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents lblCRSEngineID As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboReportOn As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblReportOn As ComponentFactory.Krypton.Toolkit.KryptonLabel

End Class
