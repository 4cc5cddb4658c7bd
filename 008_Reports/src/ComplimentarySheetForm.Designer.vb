#Region " Namespace Imports "

Imports FlexCell

Imports ComponentFactory.Krypton.Toolkit

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ComplimentarySheetForm
    Inherits KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal e As Boolean)
        If e AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(e)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ComplimentarySheetForm))
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.lblToDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.dtpToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.lblFromDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.dtpFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblExport = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.btnExportToExcel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnExportToPDF = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnExportToHtml = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.flxComplimentarySheet = New FlexCell.Grid
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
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
        Me.gbButton.Panel.Controls.Add(Me.dtpFromDate)
        Me.gbButton.Panel.Controls.Add(Me.dtpToDate)
        Me.gbButton.Panel.Controls.Add(Me.lblFromDate)
        Me.gbButton.Panel.Controls.Add(Me.lblToDate)
        Me.gbButton.Panel.Controls.Add(Me.btnShow)
        Me.gbButton.Panel.Controls.Add(Me.btnExportToExcel)
        Me.gbButton.Panel.Controls.Add(Me.btnExportToPDF)
        Me.gbButton.Panel.Controls.Add(Me.btnExportToHtml)
        Me.gbButton.Panel.Controls.Add(Me.lblExport)
        '
        'lblToDate
        '
        resources.ApplyResources(Me.lblToDate, "lblToDate")
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Values.Text = resources.GetString("lblToDate.Values.Text")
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
        'lblFromDate
        '
        resources.ApplyResources(Me.lblFromDate, "lblFromDate")
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.Values.Text = resources.GetString("lblFromDate.Values.Text")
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
        'btnExportToPDF
        '
        resources.ApplyResources(Me.btnExportToPDF, "btnExportToPDF")
        Me.btnExportToPDF.Name = "btnExportToPDF"
        Me.btnExportToPDF.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnExportToPDF.Values.Text = resources.GetString("btnExportToPDF.Values.Text")
        '
        'btnExportToHtml
        '
        resources.ApplyResources(Me.btnExportToHtml, "btnExportToHtml")
        Me.btnExportToHtml.Name = "btnExportToHtml"
        Me.btnExportToHtml.Values.Text = resources.GetString("btnExportToHtml.Values.Text")
        '
        'flxComplimentarySheet
        '
        Me.flxComplimentarySheet.CheckedImage = CType(resources.GetObject("flxComplimentarySheet.CheckedImage"), System.Drawing.Bitmap)
        resources.ApplyResources(Me.flxComplimentarySheet, "flxComplimentarySheet")
        Me.flxComplimentarySheet.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.flxComplimentarySheet.Name = "flxComplimentarySheet"
        Me.flxComplimentarySheet.UncheckedImage = CType(resources.GetObject("flxComplimentarySheet.UncheckedImage"), System.Drawing.Bitmap)
        '
        'ComplimentarySheetForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbButton)
        Me.Controls.Add(Me.flxComplimentarySheet)
        Me.Name = "ComplimentarySheetForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        Me.gbButton.Panel.PerformLayout()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButton As KryptonGroup
    Friend WithEvents lblFromDate As KryptonLabel
    Friend WithEvents dtpFromDate As KryptonDateTimePicker
    Friend WithEvents btnShow As KryptonButton
    Friend WithEvents lblExport As KryptonLabel
    Friend WithEvents btnExportToHtml As KryptonButton
    Friend WithEvents btnExportToExcel As KryptonButton
    Friend WithEvents btnExportToPDF As KryptonButton
    Friend WithEvents flxComplimentarySheet As FlexCell.Grid
    Friend WithEvents dtpToDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents lblToDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
