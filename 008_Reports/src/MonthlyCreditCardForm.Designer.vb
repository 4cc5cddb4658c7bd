<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MonthlyCreditCardForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MonthlyCreditCardForm))
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.cboMonth = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.cboYear = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnCardType = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.cboCardProcess = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.gbButtonPanel = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.lblZoom = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.btnPrint = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.cboZoom = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblExport = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.btnExportToPDF = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnExportToExcel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.flxMonthlyCreditCard = New FlexCell.Grid
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCardProcess, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtonPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtonPanel.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtonPanel.Panel.SuspendLayout()
        Me.gbButtonPanel.SuspendLayout()
        CType(Me.cboZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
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
        'cboYear
        '
        Me.cboYear.AlwaysActive = False
        Me.cboYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboYear.DropDownWidth = 104
        Me.cboYear.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboYear, "cboYear")
        Me.cboYear.Name = "cboYear"
        '
        'btnCardType
        '
        resources.ApplyResources(Me.btnCardType, "btnCardType")
        Me.btnCardType.Name = "btnCardType"
        Me.btnCardType.Values.Text = resources.GetString("btnCardType.Values.Text")
        '
        'cboCardProcess
        '
        Me.cboCardProcess.AlwaysActive = False
        Me.cboCardProcess.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCardProcess.DropDownWidth = 121
        Me.cboCardProcess.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCardProcess, "cboCardProcess")
        Me.cboCardProcess.Name = "cboCardProcess"
        '
        'gbButtonPanel
        '
        resources.ApplyResources(Me.gbButtonPanel, "gbButtonPanel")
        Me.gbButtonPanel.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtonPanel.Name = "gbButtonPanel"
        Me.gbButtonPanel.Panel.Controls.Add(Me.lblZoom)
        Me.gbButtonPanel.Panel.Controls.Add(Me.btnPrint)
        Me.gbButtonPanel.Panel.Controls.Add(Me.cboZoom)
        Me.gbButtonPanel.Panel.Controls.Add(Me.cboMonth)
        Me.gbButtonPanel.Panel.Controls.Add(Me.btnShow)
        Me.gbButtonPanel.Panel.Controls.Add(Me.btnCardType)
        Me.gbButtonPanel.Panel.Controls.Add(Me.cboCardProcess)
        Me.gbButtonPanel.Panel.Controls.Add(Me.cboYear)
        Me.gbButtonPanel.Panel.Controls.Add(Me.lblExport)
        Me.gbButtonPanel.Panel.Controls.Add(Me.btnExportToPDF)
        Me.gbButtonPanel.Panel.Controls.Add(Me.btnExportToExcel)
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
        Me.btnPrint.Values.Text = resources.GetString("btnPrint.Values.Text")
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
        'lblExport
        '
        resources.ApplyResources(Me.lblExport, "lblExport")
        Me.lblExport.Name = "lblExport"
        Me.lblExport.Values.Text = resources.GetString("lblExport.Values.Text")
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
        'flxMonthlyCreditCard
        '
        Me.flxMonthlyCreditCard.CheckedImage = CType(resources.GetObject("flxMonthlyCreditCard.CheckedImage"), System.Drawing.Bitmap)
        resources.ApplyResources(Me.flxMonthlyCreditCard, "flxMonthlyCreditCard")
        Me.flxMonthlyCreditCard.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.flxMonthlyCreditCard.Name = "flxMonthlyCreditCard"
        Me.flxMonthlyCreditCard.UncheckedImage = CType(resources.GetObject("flxMonthlyCreditCard.UncheckedImage"), System.Drawing.Bitmap)
        '
        'frmMonthlyCreditCardSummary
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.flxMonthlyCreditCard)
        Me.Controls.Add(Me.gbButtonPanel)
        Me.Name = "frmMonthlyCreditCardSummary"
        Me.ShowInTaskbar = False
        CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCardProcess, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtonPanel.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtonPanel.Panel.ResumeLayout(False)
        Me.gbButtonPanel.Panel.PerformLayout()
        CType(Me.gbButtonPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtonPanel.ResumeLayout(False)
        CType(Me.cboZoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents cboMonth As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboYear As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents btnCardType As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents cboCardProcess As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents gbButtonPanel As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents flxMonthlyCreditCard As FlexCell.Grid
    Friend WithEvents btnExportToPDF As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnExportToExcel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents cboZoom As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents btnPrint As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblExport As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblZoom As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
