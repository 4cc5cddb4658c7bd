<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BabyBirthReportForm : Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'NOTE: The following procedure is required by the Windows Form Designer
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BabyBirthReportForm))
    Me.dtpFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton
    Me.dtpToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Me.cboState = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Me.cboCity = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Me.cboZipcode = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Me.lblState = New ComponentFactory.Krypton.Toolkit.KryptonLabel
    Me.lblCity = New ComponentFactory.Krypton.Toolkit.KryptonLabel
    Me.lblZip = New ComponentFactory.Krypton.Toolkit.KryptonLabel
    Me.cboBaby = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
    CType(Me.cboState, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboCity, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboZipcode, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboBaby, System.ComponentModel.ISupportInitialize).BeginInit()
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
    'cboState
    '
    Me.cboState.AlwaysActive = False
    Me.cboState.DropDownWidth = 82
    Me.cboState.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.cboState, "cboState")
    Me.cboState.Name = "cboState"
    '
    'cboCity
    '
    Me.cboCity.AlwaysActive = False
    Me.cboCity.DropDownWidth = 82
    Me.cboCity.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.cboCity, "cboCity")
    Me.cboCity.Name = "cboCity"
    '
    'cboZipcode
    '
    Me.cboZipcode.AlwaysActive = False
    Me.cboZipcode.DropDownWidth = 82
    Me.cboZipcode.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.cboZipcode, "cboZipcode")
    Me.cboZipcode.Name = "cboZipcode"
    '
    'lblState
    '
    resources.ApplyResources(Me.lblState, "lblState")
    Me.lblState.Name = "lblState"
    Me.lblState.Values.Text = resources.GetString("lblState.Values.Text")
    '
    'lblCity
    '
    resources.ApplyResources(Me.lblCity, "lblCity")
    Me.lblCity.Name = "lblCity"
    Me.lblCity.Values.Text = resources.GetString("lblCity.Values.Text")
    '
    'lblZip
    '
    resources.ApplyResources(Me.lblZip, "lblZip")
    Me.lblZip.Name = "lblZip"
    Me.lblZip.Values.Text = resources.GetString("lblZip.Values.Text")
    '
    'cboBaby
    '
    Me.cboBaby.AlwaysActive = False
    Me.cboBaby.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboBaby.DropDownWidth = 82
    Me.cboBaby.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
    resources.ApplyResources(Me.cboBaby, "cboBaby")
    Me.cboBaby.Name = "cboBaby"
    '
    'ElletixSituationByLocationRpt
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    resources.ApplyResources(Me, "$this")
    Me.Controls.Add(Me.cboBaby)
    Me.Controls.Add(Me.cboZipcode)
    Me.Controls.Add(Me.cboCity)
    Me.Controls.Add(Me.cboState)
    Me.Controls.Add(Me.dtpToDate)
    Me.Controls.Add(Me.dtpFromDate)
    Me.Controls.Add(Me.btnShow)
    Me.Controls.Add(Me.lblState)
    Me.Controls.Add(Me.lblCity)
    Me.Controls.Add(Me.lblZip)
    Me.Name = "ElletixSituationByLocationRpt"
    Me.ShowInTaskbar = False
    CType(Me.cboState, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.cboCity, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.cboZipcode, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.cboBaby, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents dtpFromDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
  Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
  Friend WithEvents dtpToDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
  Friend WithEvents cboState As ComponentFactory.Krypton.Toolkit.KryptonComboBox
  Friend WithEvents cboCity As ComponentFactory.Krypton.Toolkit.KryptonComboBox
  Friend WithEvents cboZipcode As ComponentFactory.Krypton.Toolkit.KryptonComboBox
  Friend WithEvents lblState As ComponentFactory.Krypton.Toolkit.KryptonLabel
  Friend WithEvents lblCity As ComponentFactory.Krypton.Toolkit.KryptonLabel
  Friend WithEvents lblZip As ComponentFactory.Krypton.Toolkit.KryptonLabel
  Friend WithEvents cboBaby As ComponentFactory.Krypton.Toolkit.KryptonComboBox
End Class
