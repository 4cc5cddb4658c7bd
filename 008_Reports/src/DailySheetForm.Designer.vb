<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DailySheetForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DailySheetForm))
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.cboYear = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboMonth = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.dtpDaily = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.lblYear = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblMonth = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btnExportToExcel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnExportToHtml = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnExportToPDF = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.lblExport = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.flxDailySheet = New FlexCell.Grid()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.cboZoom = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblZoom = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButton
        '
        resources.ApplyResources(Me.gbButton, "gbButton")
        Me.gbButton.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButton.Name = "gbButton"
        '
        'gbButton.Panel
        '
        Me.gbButton.Panel.Controls.Add(Me.cboZoom)
        Me.gbButton.Panel.Controls.Add(Me.lblZoom)
        Me.gbButton.Panel.Controls.Add(Me.btnPrint)
        Me.gbButton.Panel.Controls.Add(Me.cboYear)
        Me.gbButton.Panel.Controls.Add(Me.cboMonth)
        Me.gbButton.Panel.Controls.Add(Me.dtpDaily)
        Me.gbButton.Panel.Controls.Add(Me.lblYear)
        Me.gbButton.Panel.Controls.Add(Me.lblMonth)
        Me.gbButton.Panel.Controls.Add(Me.lblDate)
        Me.gbButton.Panel.Controls.Add(Me.btnExportToExcel)
        Me.gbButton.Panel.Controls.Add(Me.btnExportToHtml)
        Me.gbButton.Panel.Controls.Add(Me.btnExportToPDF)
        Me.gbButton.Panel.Controls.Add(Me.lblExport)
        Me.gbButton.Panel.Controls.Add(Me.btnShow)
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnPrint.Values.Text = resources.GetString("btnPrint.Values.Text")
        '
        'cboYear
        '
        Me.cboYear.AlwaysActive = False
        Me.cboYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboYear.DropDownWidth = 104
        Me.cboYear.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboYear, "cboYear")
        Me.cboYear.Name = "cboYear"
        '
        'cboMonth
        '
        Me.cboMonth.AlwaysActive = False
        Me.cboMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonth.DropDownWidth = 134
        Me.cboMonth.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboMonth, "cboMonth")
        Me.cboMonth.Name = "cboMonth"
        '
        'dtpDaily
        '
        Me.dtpDaily.AlwaysActive = False
        Me.dtpDaily.CalendarTodayDate = New Date(2009, 5, 27, 0, 0, 0, 0)
        Me.dtpDaily.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpDaily.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpDaily, "dtpDaily")
        Me.dtpDaily.Name = "dtpDaily"
        '
        'lblYear
        '
        resources.ApplyResources(Me.lblYear, "lblYear")
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Values.Text = resources.GetString("lblYear.Values.Text")
        '
        'lblMonth
        '
        resources.ApplyResources(Me.lblMonth, "lblMonth")
        Me.lblMonth.Name = "lblMonth"
        Me.lblMonth.Values.Text = resources.GetString("lblMonth.Values.Text")
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Values.Text = resources.GetString("lblDate.Values.Text")
        '
        'btnExportToExcel
        '
        resources.ApplyResources(Me.btnExportToExcel, "btnExportToExcel")
        Me.btnExportToExcel.Name = "btnExportToExcel"
        Me.btnExportToExcel.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnExportToExcel.Values.Text = resources.GetString("btnExportToExcel.Values.Text")
        '
        'btnExportToHtml
        '
        resources.ApplyResources(Me.btnExportToHtml, "btnExportToHtml")
        Me.btnExportToHtml.Name = "btnExportToHtml"
        Me.btnExportToHtml.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnExportToHtml.Values.Text = resources.GetString("btnExportToHtml.Values.Text")
        '
        'btnExportToPDF
        '
        resources.ApplyResources(Me.btnExportToPDF, "btnExportToPDF")
        Me.btnExportToPDF.Name = "btnExportToPDF"
        Me.btnExportToPDF.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnExportToPDF.Values.Text = resources.GetString("btnExportToPDF.Values.Text")
        '
        'lblExport
        '
        resources.ApplyResources(Me.lblExport, "lblExport")
        Me.lblExport.Name = "lblExport"
        Me.lblExport.Values.Text = resources.GetString("lblExport.Values.Text")
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
        '
        'flxDailySheet
        '
        Me.flxDailySheet.CheckedImage = CType(resources.GetObject("flxDailySheet.CheckedImage"), System.Drawing.Bitmap)
        resources.ApplyResources(Me.flxDailySheet, "flxDailySheet")
        Me.flxDailySheet.GridColor = System.Drawing.Color.FromArgb(192, 192, 192)
        Me.flxDailySheet.Name = "flxDailySheet"
        Me.flxDailySheet.UncheckedImage = CType(resources.GetObject("flxDailySheet.UncheckedImage"), System.Drawing.Bitmap)
        '
        'cboZoom
        '
        Me.cboZoom.AlwaysActive = False
        Me.cboZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboZoom.DropDownWidth = 80
        Me.cboZoom.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboZoom, "cboZoom")
        Me.cboZoom.Name = "cboZoom"
        '
        'lblZoom
        '
        resources.ApplyResources(Me.lblZoom, "lblZoom")
        Me.lblZoom.Name = "lblZoom"
        Me.lblZoom.Values.Text = resources.GetString("lblZoom.Values.Text")
        '
        'DailySheetForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbButton)
        Me.Controls.Add(Me.flxDailySheet)
        Me.Name = "DailySheetForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        Me.gbButton.Panel.PerformLayout()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboZoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents lblDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblExport As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnExportToHtml As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnExportToExcel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnExportToPDF As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents flxDailySheet As FlexCell.Grid
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents dtpDaily As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents cboYear As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboMonth As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblYear As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblMonth As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents cboZoom As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblZoom As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
