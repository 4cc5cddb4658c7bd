<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DailyTaxSheetForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DailyTaxSheetForm))
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.dtpDaily = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblExport = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.btnExportToHtml = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnExportToExcel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnExportToPDF = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.flxDailyDetailTaxSheet = New FlexCell.Grid
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
        '
        'dtpDaily
        '
        Me.dtpDaily.AlwaysActive = False
        Me.dtpDaily.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDaily.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpDaily, "dtpDaily")
        Me.dtpDaily.Name = "dtpDaily"
        '
        'gbButton
        '
        resources.ApplyResources(Me.gbButton, "gbButton")
        Me.gbButton.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.FormMain
        Me.gbButton.Name = "gbButton"
        '
        'gbButton.Panel
        '
        Me.gbButton.Panel.Controls.Add(Me.btnExportToExcel)
        Me.gbButton.Panel.Controls.Add(Me.btnExportToPDF)
        Me.gbButton.Panel.Controls.Add(Me.btnExportToHtml)
        Me.gbButton.Panel.Controls.Add(Me.lblExport)
        Me.gbButton.Panel.Controls.Add(Me.dtpDaily)
        Me.gbButton.Panel.Controls.Add(Me.lblDate)
        Me.gbButton.Panel.Controls.Add(Me.btnShow)
        Me.gbButton.Panel.Controls.Add(Me.btnPrint)
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnPrint.Values.Text = resources.GetString("btnPrint.Values.Text")
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Values.Text = resources.GetString("lblDate.Values.Text")
        '
        'lblExport
        '
        resources.ApplyResources(Me.lblExport, "lblExport")
        Me.lblExport.Name = "lblExport"
        Me.lblExport.Values.Text = resources.GetString("lblExport.Values.Text")
        '
        'btnExportToHtml
        '
        resources.ApplyResources(Me.btnExportToHtml, "btnExportToHtml")
        Me.btnExportToHtml.Name = "btnExportToHtml"
        Me.btnExportToHtml.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnExportToHtml.Values.Text = resources.GetString("btnExportToHtml.Values.Text")
        '
        'btnExportToExcel
        '
        resources.ApplyResources(Me.btnExportToExcel, "btnExportToExcel")
        Me.btnExportToExcel.Name = "btnExportToExcel"
        Me.btnExportToExcel.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnExportToExcel.Values.Text = resources.GetString("btnExportToExcel.Values.Text")
        '
        'btnExportToPDF
        '
        resources.ApplyResources(Me.btnExportToPDF, "btnExportToPDF")
        Me.btnExportToPDF.Name = "btnExportToPDF"
        Me.btnExportToPDF.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnExportToPDF.Values.Text = resources.GetString("btnExportToPDF.Values.Text")
        '
        'flxDailyDetailTaxSheet
        '
        Me.flxDailyDetailTaxSheet.CheckedImage = CType(resources.GetObject("flxDailyDetailTaxSheet.CheckedImage"), System.Drawing.Bitmap)
        resources.ApplyResources(Me.flxDailyDetailTaxSheet, "flxDailyDetailTaxSheet")
        Me.flxDailyDetailTaxSheet.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.flxDailyDetailTaxSheet.Name = "flxDailyDetailTaxSheet"
        Me.flxDailyDetailTaxSheet.UncheckedImage = CType(resources.GetObject("flxDailyDetailTaxSheet.UncheckedImage"), System.Drawing.Bitmap)
        '
        'DailyTaxSheetForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.flxDailyDetailTaxSheet)
        Me.Controls.Add(Me.gbButton)
        Me.Name = "DailyTaxSheetForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        Me.gbButton.Panel.PerformLayout()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dtpDaily As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents lblDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblExport As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnExportToHtml As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnExportToExcel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnExportToPDF As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents flxDailyDetailTaxSheet As FlexCell.Grid
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonButton
End Class
