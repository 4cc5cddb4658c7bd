Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Workspace
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Docking
Imports System.Data.SqlClient
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BadDebtsReportForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BadDebtsReportForm))
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.lblYear = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblMonth = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboYear = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboMonth = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.btnExportToPDF = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnExportToExcel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.lblExportTo = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblPrintlayout = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboZoom = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.flxBadDebts = New FlexCell.Grid()
        CType(Me.gbButton,System.ComponentModel.ISupportInitialize).BeginInit
        Me.gbButton.SuspendLayout
        CType(Me.cboYear,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.cboMonth,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.cboZoom,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
        '
        'gbButton
        '
        Me.gbButton.Controls.Add(Me.lblYear)
        Me.gbButton.Controls.Add(Me.lblMonth)
        Me.gbButton.Controls.Add(Me.cboYear)
        Me.gbButton.Controls.Add(Me.cboMonth)
        Me.gbButton.Controls.Add(Me.btnExportToPDF)
        Me.gbButton.Controls.Add(Me.btnExportToExcel)
        Me.gbButton.Controls.Add(Me.btnPrint)
        Me.gbButton.Controls.Add(Me.lblExportTo)
        Me.gbButton.Controls.Add(Me.lblPrintlayout)
        Me.gbButton.Controls.Add(Me.cboZoom)
        Me.gbButton.Controls.Add(Me.btnShow)
        resources.ApplyResources(Me.gbButton, "gbButton")
        Me.gbButton.Name = "gbButton"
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
        'cboYear
        '
        Me.cboYear.AlwaysActive = false
        Me.cboYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboYear.DropDownWidth = 104
        Me.cboYear.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboYear, "cboYear")
        Me.cboYear.Name = "cboYear"
        '
        'cboMonth
        '
        Me.cboMonth.AlwaysActive = false
        Me.cboMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonth.DropDownWidth = 104
        Me.cboMonth.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboMonth, "cboMonth")
        Me.cboMonth.Name = "cboMonth"
        '
        'btnExportToPDF
        '
        resources.ApplyResources(Me.btnExportToPDF, "btnExportToPDF")
        Me.btnExportToPDF.Name = "btnExportToPDF"
        Me.btnExportToPDF.Values.Text = resources.GetString("btnExportToPDF.Values.Text")
        '
        'btnExportToExcel
        '
        resources.ApplyResources(Me.btnExportToExcel, "btnExportToExcel")
        Me.btnExportToExcel.Name = "btnExportToExcel"
        Me.btnExportToExcel.Values.Text = resources.GetString("btnExportToExcel.Values.Text")
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Values.Text = resources.GetString("btnPrint.Values.Text")
        '
        'lblExportTo
        '
        resources.ApplyResources(Me.lblExportTo, "lblExportTo")
        Me.lblExportTo.Name = "lblExportTo"
        Me.lblExportTo.Values.Text = resources.GetString("lblExportTo.Values.Text")
        '
        'lblPrintlayout
        '
        resources.ApplyResources(Me.lblPrintlayout, "lblPrintlayout")
        Me.lblPrintlayout.Name = "lblPrintlayout"
        Me.lblPrintlayout.Values.Text = resources.GetString("lblPrintlayout.Values.Text")
        '
        'cboZoom
        '
        Me.cboZoom.AlwaysActive = false
        Me.cboZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboZoom.DropDownWidth = 104
        Me.cboZoom.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboZoom, "cboZoom")
        Me.cboZoom.Name = "cboZoom"
        '
        'flxBadDebts
        '
        Me.flxBadDebts.CheckedImage = CType(resources.GetObject("flxBadDebts.CheckedImage"),System.Drawing.Bitmap)
        resources.ApplyResources(Me.flxBadDebts, "flxBadDebts")
        Me.flxBadDebts.GridColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.flxBadDebts.Name = "flxBadDebts"
        Me.flxBadDebts.UncheckedImage = CType(resources.GetObject("flxBadDebts.UncheckedImage"),System.Drawing.Bitmap)
        '
        'BadDebtsReportForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.flxBadDebts)
        Me.Controls.Add(Me.gbButton)
        Me.Name = "BadDebtsReportForm"
        Me.ShowInTaskbar = false
        CType(Me.gbButton,System.ComponentModel.ISupportInitialize).EndInit
        Me.gbButton.ResumeLayout(false)
        Me.gbButton.PerformLayout
        CType(Me.cboYear,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.cboMonth,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.cboZoom,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblPrintlayout As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboZoom As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblExportTo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnExportToPDF As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnExportToExcel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents flxBadDebts As FlexCell.Grid
    Friend WithEvents cboMonth As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboYear As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblYear As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblMonth As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
