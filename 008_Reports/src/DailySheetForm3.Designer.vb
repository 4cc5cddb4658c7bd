Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DailySheetForm3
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
    Private components As IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(DailySheetForm3))
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnExportToPDF = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.cboZoom = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblZoom = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.chkAverageRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkDailyOccupancy = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.chkMonthTotal = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.dtpDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.lblExport = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.btnExportToExcel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnExportToHtml = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.flxDailySheet = New FlexCell.Grid
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        CType(Me.cboZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButton
        '
        resources.ApplyResources(Me.gbButton, "gbButton")
        Me.gbButton.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.ButtonCommon
        Me.gbButton.Name = "gbButton"
        '
        'gbButton.Panel
        '
        Me.gbButton.Panel.Controls.Add(Me.dtpDate)
        Me.gbButton.Panel.Controls.Add(Me.lblDate)
        Me.gbButton.Panel.Controls.Add(Me.chkMonthTotal)
        Me.gbButton.Panel.Controls.Add(Me.chkDailyOccupancy)
        Me.gbButton.Panel.Controls.Add(Me.chkAverageRate)
        Me.gbButton.Panel.Controls.Add(Me.btnExportToExcel)
        Me.gbButton.Panel.Controls.Add(Me.btnExportToPDF)
        Me.gbButton.Panel.Controls.Add(Me.btnExportToHtml)
        Me.gbButton.Panel.Controls.Add(Me.lblExport)
        Me.gbButton.Panel.Controls.Add(Me.cboZoom)
        Me.gbButton.Panel.Controls.Add(Me.lblZoom)
        Me.gbButton.Panel.Controls.Add(Me.btnShow)
        Me.gbButton.Panel.Controls.Add(Me.btnPrint)
        '
        'btnExportToPDF
        '
        resources.ApplyResources(Me.btnExportToPDF, "btnExportToPDF")
        Me.btnExportToPDF.Name = "btnExportToPDF"
        Me.btnExportToPDF.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnExportToPDF.Values.Text = resources.GetString("btnExportToPDF.Values.Text")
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
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnPrint.Values.Text = resources.GetString("btnPrint.Values.Text")
        '
        'chkAverageRate
        '
        Me.chkAverageRate.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkAverageRate, "chkAverageRate")
        Me.chkAverageRate.Name = "chkAverageRate"
        Me.chkAverageRate.Values.Text = resources.GetString("chkAverageRate.Values.Text")
        '
        'chkDailyOccupancy
        '
        Me.chkDailyOccupancy.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkDailyOccupancy, "chkDailyOccupancy")
        Me.chkDailyOccupancy.Name = "chkDailyOccupancy"
        Me.chkDailyOccupancy.Values.Text = resources.GetString("chkDailyOccupancy.Values.Text")
        '
        'chkMonthTotal
        '
        Me.chkMonthTotal.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkMonthTotal, "chkMonthTotal")
        Me.chkMonthTotal.Name = "chkMonthTotal"
        Me.chkMonthTotal.Values.Text = resources.GetString("chkMonthTotal.Values.Text")
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Values.Text = resources.GetString("lblDate.Values.Text")
        '
        'dtpDate
        '
        Me.dtpDate.AlwaysActive = False
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpDate, "dtpDate")
        Me.dtpDate.Name = "dtpDate"
        '
        'lblExport
        '
        resources.ApplyResources(Me.lblExport, "lblExport")
        Me.lblExport.Name = "lblExport"
        Me.lblExport.Values.Text = resources.GetString("lblExport.Values.Text")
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
        'flxDailySheet
        '
        Me.flxDailySheet.CheckedImage = CType(resources.GetObject("flxDailySheet.CheckedImage"), System.Drawing.Bitmap)
        resources.ApplyResources(Me.flxDailySheet, "flxDailySheet")
        Me.flxDailySheet.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.flxDailySheet.Name = "flxDailySheet"
        Me.flxDailySheet.UncheckedImage = CType(resources.GetObject("flxDailySheet.UncheckedImage"), System.Drawing.Bitmap)
        '
        'frmRevenueReport
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.flxDailySheet)
        Me.Controls.Add(Me.gbButton)
        Me.Name = "frmRevenueReport"
        Me.ShowInTaskbar = False
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        Me.gbButton.Panel.PerformLayout()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        CType(Me.cboZoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents lblExport As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnExportToHtml As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnExportToExcel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnExportToPDF As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents flxDailySheet As FlexCell.Grid
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents chkAverageRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkDailyOccupancy As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkMonthTotal As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents cboZoom As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblZoom As ComponentFactory.Krypton.Toolkit.KryptonLabel

End Class
