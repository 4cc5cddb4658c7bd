<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChartReportForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChartReportForm))
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lblYear = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboYear = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.chkDisplayText = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.lblMonth = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboMonth = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.lblExport = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btnExportToHtml = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnExportToExcel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnExportToPDF = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.flxADRChartGrid = New FlexCell.Grid()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.gbGrid = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lblChartTooltip = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbGrid.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGrid.Panel.SuspendLayout()
        Me.gbGrid.SuspendLayout()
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
        Me.gbButton.Panel.Controls.Add(Me.lblYear)
        Me.gbButton.Panel.Controls.Add(Me.cboYear)
        Me.gbButton.Panel.Controls.Add(Me.chkDisplayText)
        Me.gbButton.Panel.Controls.Add(Me.lblMonth)
        Me.gbButton.Panel.Controls.Add(Me.cboMonth)
        Me.gbButton.Panel.Controls.Add(Me.btnShow)
        Me.gbButton.Panel.Controls.Add(Me.lblExport)
        Me.gbButton.Panel.Controls.Add(Me.btnExportToHtml)
        Me.gbButton.Panel.Controls.Add(Me.btnExportToExcel)
        Me.gbButton.Panel.Controls.Add(Me.btnExportToPDF)
        '
        'lblYear
        '
        resources.ApplyResources(Me.lblYear, "lblYear")
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Values.Text = resources.GetString("lblYear.Values.Text")
        '
        'cboYear
        '
        Me.cboYear.AlwaysActive = False
        Me.cboYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboYear.DropDownWidth = 121
        Me.cboYear.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboYear, "cboYear")
        Me.cboYear.Name = "cboYear"
        '
        'chkDisplayText
        '
        resources.ApplyResources(Me.chkDisplayText, "chkDisplayText")
        Me.chkDisplayText.Name = "chkDisplayText"
        Me.chkDisplayText.Values.Text = resources.GetString("chkDisplayText.Values.Text")
        '
        'lblMonth
        '
        resources.ApplyResources(Me.lblMonth, "lblMonth")
        Me.lblMonth.Name = "lblMonth"
        Me.lblMonth.Values.Text = resources.GetString("lblMonth.Values.Text")
        '
        'cboMonth
        '
        Me.cboMonth.AlwaysActive = False
        Me.cboMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonth.DropDownWidth = 121
        Me.cboMonth.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboMonth, "cboMonth")
        Me.cboMonth.Name = "cboMonth"
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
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
        Me.btnExportToHtml.Values.Text = resources.GetString("btnExportToHtml.Values.Text")
        '
        'btnExportToExcel
        '
        resources.ApplyResources(Me.btnExportToExcel, "btnExportToExcel")
        Me.btnExportToExcel.Name = "btnExportToExcel"
        Me.btnExportToExcel.Values.Text = resources.GetString("btnExportToExcel.Values.Text")
        '
        'btnExportToPDF
        '
        resources.ApplyResources(Me.btnExportToPDF, "btnExportToPDF")
        Me.btnExportToPDF.Name = "btnExportToPDF"
        Me.btnExportToPDF.Values.Text = resources.GetString("btnExportToPDF.Values.Text")
        '
        'flxADRChartGrid
        '
        Me.flxADRChartGrid.CheckedImage = CType(resources.GetObject("flxADRChartGrid.CheckedImage"), System.Drawing.Bitmap)
        resources.ApplyResources(Me.flxADRChartGrid, "flxADRChartGrid")
        Me.flxADRChartGrid.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.flxADRChartGrid.Name = "flxADRChartGrid"
        Me.flxADRChartGrid.UncheckedImage = CType(resources.GetObject("flxADRChartGrid.UncheckedImage"), System.Drawing.Bitmap)
        '
        'gbGrid
        '
        resources.ApplyResources(Me.gbGrid, "gbGrid")
        Me.gbGrid.Name = "gbGrid"
        '
        'gbGrid.Panel
        '
        resources.ApplyResources(Me.gbGrid.Panel, "gbGrid.Panel")
        Me.gbGrid.Panel.Controls.Add(Me.lblChartTooltip)
        Me.gbGrid.Panel.Controls.Add(Me.flxADRChartGrid)
        '
        'lblChartTooltip
        '
        resources.ApplyResources(Me.lblChartTooltip, "lblChartTooltip")
        Me.lblChartTooltip.Name = "lblChartTooltip"
        '
        'ChartReportForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gbGrid)
        Me.Controls.Add(Me.gbButton)
        Me.Name = "ChartReportForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        Me.gbButton.Panel.PerformLayout()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbGrid.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGrid.Panel.ResumeLayout(False)
        Me.gbGrid.Panel.PerformLayout()
        CType(Me.gbGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGrid.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblExport As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnExportToHtml As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnExportToExcel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnExportToPDF As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents flxADRChartGrid As FlexCell.Grid
    Friend WithEvents cboMonth As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblMonth As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents gbGrid As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents chkDisplayText As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblChartTooltip As System.Windows.Forms.Label
    Friend WithEvents lblYear As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboYear As ComponentFactory.Krypton.Toolkit.KryptonComboBox
End Class
