<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShiftStartForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ShiftStartForm))
        Me.pnlBottom = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnStart = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.pnlTop = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.txtToday = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtYesterday = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtWeek = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtMonth = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblToday = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblYesterday = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCurrentWeek = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCurrentMonth = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hdrShiftSummary = New ComponentFactory.Krypton.Toolkit.KryptonHeader
        Me.pnlFill = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.hdrShift = New ComponentFactory.Krypton.Toolkit.KryptonHeader
        Me.txtOpeningBalance = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnCurrency = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.txtCurrentTime = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtStartTime = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtCurrentDateTime = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblStartDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtStartDateTime = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblCurrentDateTime = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblOpeningBalance = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.pnlFill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFill.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnClose)
        Me.pnlBottom.Controls.Add(Me.btnStart)
        resources.ApplyResources(Me.pnlBottom, "pnlBottom")
        Me.pnlBottom.Name = "pnlBottom"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'btnStart
        '
        resources.ApplyResources(Me.btnStart, "btnStart")
        Me.btnStart.Name = "btnStart"
        Me.btnStart.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnStart.Values.Text = resources.GetString("btnStart.Values.Text")
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.txtToday)
        Me.pnlTop.Controls.Add(Me.txtYesterday)
        Me.pnlTop.Controls.Add(Me.txtWeek)
        Me.pnlTop.Controls.Add(Me.txtMonth)
        Me.pnlTop.Controls.Add(Me.lblToday)
        Me.pnlTop.Controls.Add(Me.lblYesterday)
        Me.pnlTop.Controls.Add(Me.lblCurrentWeek)
        Me.pnlTop.Controls.Add(Me.lblCurrentMonth)
        Me.pnlTop.Controls.Add(Me.hdrShiftSummary)
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.StateCommon.Color1 = System.Drawing.Color.White
        '
        'txtToday
        '
        Me.txtToday.AlwaysActive = False
        Me.txtToday.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtToday, "txtToday")
        Me.txtToday.Name = "txtToday"
        Me.txtToday.ReadOnly = True
        Me.txtToday.TabStop = False
        '
        'txtYesterday
        '
        Me.txtYesterday.AlwaysActive = False
        Me.txtYesterday.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtYesterday, "txtYesterday")
        Me.txtYesterday.Name = "txtYesterday"
        Me.txtYesterday.ReadOnly = True
        Me.txtYesterday.TabStop = False
        '
        'txtWeek
        '
        Me.txtWeek.AlwaysActive = False
        Me.txtWeek.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtWeek, "txtWeek")
        Me.txtWeek.Name = "txtWeek"
        Me.txtWeek.ReadOnly = True
        Me.txtWeek.TabStop = False
        '
        'txtMonth
        '
        Me.txtMonth.AlwaysActive = False
        Me.txtMonth.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtMonth, "txtMonth")
        Me.txtMonth.Name = "txtMonth"
        Me.txtMonth.ReadOnly = True
        Me.txtMonth.TabStop = False
        '
        'lblToday
        '
        resources.ApplyResources(Me.lblToday, "lblToday")
        Me.lblToday.Name = "lblToday"
        Me.lblToday.Values.Text = resources.GetString("lblToday.Values.Text")
        '
        'lblYesterday
        '
        resources.ApplyResources(Me.lblYesterday, "lblYesterday")
        Me.lblYesterday.Name = "lblYesterday"
        Me.lblYesterday.Values.Text = resources.GetString("lblYesterday.Values.Text")
        '
        'lblCurrentWeek
        '
        resources.ApplyResources(Me.lblCurrentWeek, "lblCurrentWeek")
        Me.lblCurrentWeek.Name = "lblCurrentWeek"
        Me.lblCurrentWeek.Values.Text = resources.GetString("lblCurrentWeek.Values.Text")
        '
        'lblCurrentMonth
        '
        resources.ApplyResources(Me.lblCurrentMonth, "lblCurrentMonth")
        Me.lblCurrentMonth.Name = "lblCurrentMonth"
        Me.lblCurrentMonth.Values.Text = resources.GetString("lblCurrentMonth.Values.Text")
        '
        'hdrShiftSummary
        '
        resources.ApplyResources(Me.hdrShiftSummary, "hdrShiftSummary")
        Me.hdrShiftSummary.Name = "hdrShiftSummary"
        Me.hdrShiftSummary.Values.Description = resources.GetString("hdrShiftSummary.Values.Description")
        Me.hdrShiftSummary.Values.Heading = resources.GetString("hdrShiftSummary.Values.Heading")
        Me.hdrShiftSummary.Values.Image = Nothing
        '
        'pnlFill
        '
        Me.pnlFill.Controls.Add(Me.hdrShift)
        Me.pnlFill.Controls.Add(Me.txtOpeningBalance)
        Me.pnlFill.Controls.Add(Me.txtCurrentTime)
        Me.pnlFill.Controls.Add(Me.txtStartTime)
        Me.pnlFill.Controls.Add(Me.txtCurrentDateTime)
        Me.pnlFill.Controls.Add(Me.lblStartDate)
        Me.pnlFill.Controls.Add(Me.txtStartDateTime)
        Me.pnlFill.Controls.Add(Me.lblCurrentDateTime)
        Me.pnlFill.Controls.Add(Me.lblOpeningBalance)
        resources.ApplyResources(Me.pnlFill, "pnlFill")
        Me.pnlFill.Name = "pnlFill"
        Me.pnlFill.StateCommon.Color1 = System.Drawing.Color.White
        '
        'hdrShift
        '
        resources.ApplyResources(Me.hdrShift, "hdrShift")
        Me.hdrShift.Name = "hdrShift"
        Me.hdrShift.Values.Description = resources.GetString("hdrShift.Values.Description")
        Me.hdrShift.Values.Heading = resources.GetString("hdrShift.Values.Heading")
        Me.hdrShift.Values.Image = Nothing
        '
        'txtOpeningBalance
        '
        Me.txtOpeningBalance.AlwaysActive = False
        Me.txtOpeningBalance.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnCurrency})
        Me.txtOpeningBalance.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtOpeningBalance, "txtOpeningBalance")
        Me.txtOpeningBalance.Name = "txtOpeningBalance"
        '
        'btnCurrency
        '
        resources.ApplyResources(Me.btnCurrency, "btnCurrency")
        Me.btnCurrency.UniqueName = "9CDBEE8A86C5496B9B5CD25DD62B1CBF"
        '
        'txtCurrentTime
        '
        Me.txtCurrentTime.AlwaysActive = False
        Me.txtCurrentTime.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCurrentTime, "txtCurrentTime")
        Me.txtCurrentTime.Name = "txtCurrentTime"
        Me.txtCurrentTime.ReadOnly = True
        Me.txtCurrentTime.TabStop = False
        '
        'txtStartTime
        '
        Me.txtStartTime.AlwaysActive = False
        Me.txtStartTime.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtStartTime, "txtStartTime")
        Me.txtStartTime.Name = "txtStartTime"
        Me.txtStartTime.ReadOnly = True
        Me.txtStartTime.TabStop = False
        '
        'txtCurrentDateTime
        '
        Me.txtCurrentDateTime.AlwaysActive = False
        Me.txtCurrentDateTime.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCurrentDateTime, "txtCurrentDateTime")
        Me.txtCurrentDateTime.Name = "txtCurrentDateTime"
        Me.txtCurrentDateTime.ReadOnly = True
        Me.txtCurrentDateTime.TabStop = False
        '
        'lblStartDate
        '
        resources.ApplyResources(Me.lblStartDate, "lblStartDate")
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Values.Text = resources.GetString("lblStartDate.Values.Text")
        '
        'txtStartDateTime
        '
        Me.txtStartDateTime.AlwaysActive = False
        Me.txtStartDateTime.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtStartDateTime, "txtStartDateTime")
        Me.txtStartDateTime.Name = "txtStartDateTime"
        Me.txtStartDateTime.ReadOnly = True
        Me.txtStartDateTime.TabStop = False
        '
        'lblCurrentDateTime
        '
        resources.ApplyResources(Me.lblCurrentDateTime, "lblCurrentDateTime")
        Me.lblCurrentDateTime.Name = "lblCurrentDateTime"
        Me.lblCurrentDateTime.Values.Text = resources.GetString("lblCurrentDateTime.Values.Text")
        '
        'lblOpeningBalance
        '
        resources.ApplyResources(Me.lblOpeningBalance, "lblOpeningBalance")
        Me.lblOpeningBalance.Name = "lblOpeningBalance"
        Me.lblOpeningBalance.Values.Text = resources.GetString("lblOpeningBalance.Values.Text")
        '
        'ShiftStartForm
        '
        Me.AcceptButton = Me.btnStart
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlFill)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ShiftStartForm"
        Me.ShowInTaskbar = False
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.pnlFill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFill.ResumeLayout(False)
        Me.pnlFill.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBottom As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnStart As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents pnlTop As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents pnlFill As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents txtOpeningBalance As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnCurrency As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents txtCurrentTime As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtStartTime As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents hdrShift As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents txtCurrentDateTime As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblStartDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtStartDateTime As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblCurrentDateTime As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblOpeningBalance As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents hdrShiftSummary As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents lblToday As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblYesterday As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCurrentWeek As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCurrentMonth As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtToday As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtYesterday As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtWeek As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtMonth As ComponentFactory.Krypton.Toolkit.KryptonTextBox
End Class
