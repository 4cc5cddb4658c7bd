<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OccupancyTaxForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OccupancyTaxForm))
        Me.pnlBottom = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.pnlTop = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.lblTaxApplicableFrom = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.dtpTaxApplicableFrom = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
        Me.hgOccupancyTax = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtOccTaxPerDayExemptDays = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkOccTaxPerDayExemptDays = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.lnkOccupancyFlatTaxPerStay = New System.Windows.Forms.LinkLabel
        Me.lnkOccupancyFlatTaxPerDay = New System.Windows.Forms.LinkLabel
        Me.lnkOccupanyTaxRate = New System.Windows.Forms.LinkLabel
        Me.txtOccTaxExemptDays = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkOccTaxExemptDays = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtOccupancyFlatTaxPerStay = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnTaxPerStay = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.txtOccupancyFlatTaxPerDay = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnTaxPerDay = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.txtOccupancyTax = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.ButtonSpecAny1 = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.pnlFill = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.hgSalesTax = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.lnkSalesTaxRate = New System.Windows.Forms.LinkLabel
        Me.txtSalesTax = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.ButtonSpecAny4 = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.bkWorker = New System.ComponentModel.BackgroundWorker
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.hgOccupancyTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgOccupancyTax.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgOccupancyTax.Panel.SuspendLayout()
        Me.hgOccupancyTax.SuspendLayout()
        CType(Me.pnlFill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFill.SuspendLayout()
        CType(Me.hgSalesTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgSalesTax.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgSalesTax.Panel.SuspendLayout()
        Me.hgSalesTax.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnSave)
        Me.pnlBottom.Controls.Add(Me.btnSaveClose)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.pnlBottom, "pnlBottom")
        Me.pnlBottom.Name = "pnlBottom"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
        '
        'btnSaveClose
        '
        resources.ApplyResources(Me.btnSaveClose, "btnSaveClose")
        Me.btnSaveClose.Name = "btnSaveClose"
        Me.btnSaveClose.Values.Text = resources.GetString("btnSaveClose.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.dtpTaxApplicableFrom)
        Me.pnlTop.Controls.Add(Me.lblTaxApplicableFrom)
        Me.pnlTop.Controls.Add(Me.hgOccupancyTax)
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.StateCommon.Color1 = System.Drawing.Color.White
        '
        'lblTaxApplicableFrom
        '
        resources.ApplyResources(Me.lblTaxApplicableFrom, "lblTaxApplicableFrom")
        Me.lblTaxApplicableFrom.Name = "lblTaxApplicableFrom"
        Me.lblTaxApplicableFrom.Values.Text = resources.GetString("lblTaxApplicableFrom.Values.Text")
        '
        'dtpTaxApplicableFrom
        '
        resources.ApplyResources(Me.dtpTaxApplicableFrom, "dtpTaxApplicableFrom")
        Me.dtpTaxApplicableFrom.Name = "dtpTaxApplicableFrom"
        '
        'hgOccupancyTax
        '
        resources.ApplyResources(Me.hgOccupancyTax, "hgOccupancyTax")
        Me.hgOccupancyTax.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgOccupancyTax.HeaderVisibleSecondary = False
        Me.hgOccupancyTax.Name = "hgOccupancyTax"
        '
        'hgOccupancyTax.Panel
        '
        Me.hgOccupancyTax.Panel.Controls.Add(Me.txtOccTaxPerDayExemptDays)
        Me.hgOccupancyTax.Panel.Controls.Add(Me.txtOccTaxExemptDays)
        Me.hgOccupancyTax.Panel.Controls.Add(Me.txtOccupancyFlatTaxPerStay)
        Me.hgOccupancyTax.Panel.Controls.Add(Me.txtOccupancyFlatTaxPerDay)
        Me.hgOccupancyTax.Panel.Controls.Add(Me.txtOccupancyTax)
        Me.hgOccupancyTax.Panel.Controls.Add(Me.chkOccTaxPerDayExemptDays)
        Me.hgOccupancyTax.Panel.Controls.Add(Me.lnkOccupancyFlatTaxPerStay)
        Me.hgOccupancyTax.Panel.Controls.Add(Me.lnkOccupancyFlatTaxPerDay)
        Me.hgOccupancyTax.Panel.Controls.Add(Me.lnkOccupanyTaxRate)
        Me.hgOccupancyTax.Panel.Controls.Add(Me.chkOccTaxExemptDays)
        Me.hgOccupancyTax.ValuesPrimary.Heading = resources.GetString("hgOccupancyTax.ValuesPrimary.Heading")
        Me.hgOccupancyTax.ValuesPrimary.Image = Nothing
        '
        'txtOccTaxPerDayExemptDays
        '
        Me.txtOccTaxPerDayExemptDays.AlwaysActive = False
        resources.ApplyResources(Me.txtOccTaxPerDayExemptDays, "txtOccTaxPerDayExemptDays")
        Me.txtOccTaxPerDayExemptDays.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtOccTaxPerDayExemptDays.Name = "txtOccTaxPerDayExemptDays"
        '
        'chkOccTaxPerDayExemptDays
        '
        Me.chkOccTaxPerDayExemptDays.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkOccTaxPerDayExemptDays, "chkOccTaxPerDayExemptDays")
        Me.chkOccTaxPerDayExemptDays.Name = "chkOccTaxPerDayExemptDays"
        Me.chkOccTaxPerDayExemptDays.Values.Text = resources.GetString("chkOccTaxPerDayExemptDays.Values.Text")
        '
        'lnkOccupancyFlatTaxPerStay
        '
        resources.ApplyResources(Me.lnkOccupancyFlatTaxPerStay, "lnkOccupancyFlatTaxPerStay")
        Me.lnkOccupancyFlatTaxPerStay.BackColor = System.Drawing.Color.Transparent
        Me.lnkOccupancyFlatTaxPerStay.Name = "lnkOccupancyFlatTaxPerStay"
        Me.lnkOccupancyFlatTaxPerStay.TabStop = True
        '
        'lnkOccupancyFlatTaxPerDay
        '
        resources.ApplyResources(Me.lnkOccupancyFlatTaxPerDay, "lnkOccupancyFlatTaxPerDay")
        Me.lnkOccupancyFlatTaxPerDay.BackColor = System.Drawing.Color.Transparent
        Me.lnkOccupancyFlatTaxPerDay.Name = "lnkOccupancyFlatTaxPerDay"
        Me.lnkOccupancyFlatTaxPerDay.TabStop = True
        '
        'lnkOccupanyTaxRate
        '
        resources.ApplyResources(Me.lnkOccupanyTaxRate, "lnkOccupanyTaxRate")
        Me.lnkOccupanyTaxRate.BackColor = System.Drawing.Color.Transparent
        Me.lnkOccupanyTaxRate.Name = "lnkOccupanyTaxRate"
        Me.lnkOccupanyTaxRate.TabStop = True
        '
        'txtOccTaxExemptDays
        '
        Me.txtOccTaxExemptDays.AlwaysActive = False
        resources.ApplyResources(Me.txtOccTaxExemptDays, "txtOccTaxExemptDays")
        Me.txtOccTaxExemptDays.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtOccTaxExemptDays.Name = "txtOccTaxExemptDays"
        '
        'chkOccTaxExemptDays
        '
        Me.chkOccTaxExemptDays.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkOccTaxExemptDays, "chkOccTaxExemptDays")
        Me.chkOccTaxExemptDays.Name = "chkOccTaxExemptDays"
        Me.chkOccTaxExemptDays.Values.Text = resources.GetString("chkOccTaxExemptDays.Values.Text")
        '
        'txtOccupancyFlatTaxPerStay
        '
        Me.txtOccupancyFlatTaxPerStay.AlwaysActive = False
        Me.txtOccupancyFlatTaxPerStay.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnTaxPerStay})
        Me.txtOccupancyFlatTaxPerStay.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtOccupancyFlatTaxPerStay, "txtOccupancyFlatTaxPerStay")
        Me.txtOccupancyFlatTaxPerStay.Name = "txtOccupancyFlatTaxPerStay"
        '
        'btnTaxPerStay
        '
        resources.ApplyResources(Me.btnTaxPerStay, "btnTaxPerStay")
        Me.btnTaxPerStay.UniqueName = "45F39AAA3E9641D2652A82DEE5534340"
        '
        'txtOccupancyFlatTaxPerDay
        '
        Me.txtOccupancyFlatTaxPerDay.AlwaysActive = False
        Me.txtOccupancyFlatTaxPerDay.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnTaxPerDay})
        Me.txtOccupancyFlatTaxPerDay.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtOccupancyFlatTaxPerDay, "txtOccupancyFlatTaxPerDay")
        Me.txtOccupancyFlatTaxPerDay.Name = "txtOccupancyFlatTaxPerDay"
        '
        'btnTaxPerDay
        '
        resources.ApplyResources(Me.btnTaxPerDay, "btnTaxPerDay")
        Me.btnTaxPerDay.UniqueName = "67A582AE26174BFE32BEF06616AF399B"
        '
        'txtOccupancyTax
        '
        Me.txtOccupancyTax.AlwaysActive = False
        Me.txtOccupancyTax.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.ButtonSpecAny1})
        Me.txtOccupancyTax.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtOccupancyTax, "txtOccupancyTax")
        Me.txtOccupancyTax.Name = "txtOccupancyTax"
        '
        'ButtonSpecAny1
        '
        resources.ApplyResources(Me.ButtonSpecAny1, "ButtonSpecAny1")
        Me.ButtonSpecAny1.UniqueName = "C0F46225CECB4A64BD1254DF143FC501"
        '
        'pnlFill
        '
        Me.pnlFill.Controls.Add(Me.hgSalesTax)
        resources.ApplyResources(Me.pnlFill, "pnlFill")
        Me.pnlFill.Name = "pnlFill"
        '
        'hgSalesTax
        '
        resources.ApplyResources(Me.hgSalesTax, "hgSalesTax")
        Me.hgSalesTax.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgSalesTax.HeaderVisibleSecondary = False
        Me.hgSalesTax.Name = "hgSalesTax"
        '
        'hgSalesTax.Panel
        '
        Me.hgSalesTax.Panel.Controls.Add(Me.txtSalesTax)
        Me.hgSalesTax.Panel.Controls.Add(Me.lnkSalesTaxRate)
        Me.hgSalesTax.ValuesPrimary.Heading = resources.GetString("hgSalesTax.ValuesPrimary.Heading")
        Me.hgSalesTax.ValuesPrimary.Image = Nothing
        '
        'lnkSalesTaxRate
        '
        resources.ApplyResources(Me.lnkSalesTaxRate, "lnkSalesTaxRate")
        Me.lnkSalesTaxRate.BackColor = System.Drawing.Color.Transparent
        Me.lnkSalesTaxRate.Name = "lnkSalesTaxRate"
        Me.lnkSalesTaxRate.TabStop = True
        '
        'txtSalesTax
        '
        Me.txtSalesTax.AlwaysActive = False
        Me.txtSalesTax.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.ButtonSpecAny4})
        Me.txtSalesTax.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtSalesTax, "txtSalesTax")
        Me.txtSalesTax.Name = "txtSalesTax"
        '
        'ButtonSpecAny4
        '
        resources.ApplyResources(Me.ButtonSpecAny4, "ButtonSpecAny4")
        Me.ButtonSpecAny4.UniqueName = "7B07D47443614A09BE19D34D9B5B0387"
        '
        'bkWorker
        '
        Me.bkWorker.WorkerSupportsCancellation = True
        '
        'OccupancyTaxForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.pnlFill)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OccupancyTaxForm"
        Me.ShowInTaskbar = False
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.hgOccupancyTax.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgOccupancyTax.Panel.ResumeLayout(False)
        Me.hgOccupancyTax.Panel.PerformLayout()
        CType(Me.hgOccupancyTax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgOccupancyTax.ResumeLayout(False)
        CType(Me.pnlFill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFill.ResumeLayout(False)
        CType(Me.hgSalesTax.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSalesTax.Panel.ResumeLayout(False)
        Me.hgSalesTax.Panel.PerformLayout()
        CType(Me.hgSalesTax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSalesTax.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBottom As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents pnlTop As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents hgOccupancyTax As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents pnlFill As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents hgSalesTax As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents txtOccupancyFlatTaxPerStay As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtOccupancyFlatTaxPerDay As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtOccupancyTax As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents ButtonSpecAny1 As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents txtSalesTax As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnTaxPerStay As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents btnTaxPerDay As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents ButtonSpecAny4 As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents txtOccTaxExemptDays As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkOccTaxExemptDays As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblTaxApplicableFrom As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpTaxApplicableFrom As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents lnkOccupanyTaxRate As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkOccupancyFlatTaxPerDay As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkOccupancyFlatTaxPerStay As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkSalesTaxRate As System.Windows.Forms.LinkLabel
    Friend WithEvents txtOccTaxPerDayExemptDays As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkOccTaxPerDayExemptDays As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents bkWorker As System.ComponentModel.BackgroundWorker
End Class
