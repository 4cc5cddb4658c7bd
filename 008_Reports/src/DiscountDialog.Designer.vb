Imports ComponentFactory.Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DiscountDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DiscountDialog))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.rdbtnAmount = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.rdbtnPercentage = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.chkSalesTax = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkOtherCharges = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkOccupancyTax = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkRent = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.txtDiscountAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtDiscountPercentage = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblDiscountPercentage = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        Me.txtOtherCharges = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtSalesTax = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtTotalAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtTotalOtherChargesAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblTotal = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblTotalOtherCharges = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblTotlRental = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtTotalRentAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtTotalOccupancyChargeAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtTotalOccupancyTaxAmt = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtRemarkDiscount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.hgRemark = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMain.Panel.SuspendLayout()
        Me.hgMain.SuspendLayout()
        CType(Me.hgRemark, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgRemark.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgRemark.Panel.SuspendLayout()
        Me.hgRemark.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.FormCustom1
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnOK)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Values.Text = resources.GetString("btnOK.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'hgMain
        '
        resources.ApplyResources(Me.hgMain, "hgMain")
        Me.hgMain.HeaderPositionSecondary = ComponentFactory.Krypton.Toolkit.VisualOrientation.Top
        Me.hgMain.HeaderVisibleSecondary = False
        Me.hgMain.Name = "hgMain"
        '
        'hgMain.Panel
        '
        Me.hgMain.Panel.Controls.Add(Me.txtDiscountAmount)
        Me.hgMain.Panel.Controls.Add(Me.txtDiscountPercentage)
        Me.hgMain.Panel.Controls.Add(Me.txtOtherCharges)
        Me.hgMain.Panel.Controls.Add(Me.txtSalesTax)
        Me.hgMain.Panel.Controls.Add(Me.txtTotalAmt)
        Me.hgMain.Panel.Controls.Add(Me.txtTotalOtherChargesAmt)
        Me.hgMain.Panel.Controls.Add(Me.txtTotalRentAmt)
        Me.hgMain.Panel.Controls.Add(Me.txtTotalOccupancyChargeAmt)
        Me.hgMain.Panel.Controls.Add(Me.txtTotalOccupancyTaxAmt)
        Me.hgMain.Panel.Controls.Add(Me.rdbtnAmount)
        Me.hgMain.Panel.Controls.Add(Me.rdbtnPercentage)
        Me.hgMain.Panel.Controls.Add(Me.chkSalesTax)
        Me.hgMain.Panel.Controls.Add(Me.chkOtherCharges)
        Me.hgMain.Panel.Controls.Add(Me.chkOccupancyTax)
        Me.hgMain.Panel.Controls.Add(Me.chkRent)
        Me.hgMain.Panel.Controls.Add(Me.lblTotal)
        Me.hgMain.Panel.Controls.Add(Me.lblTotalOtherCharges)
        Me.hgMain.Panel.Controls.Add(Me.lblTotlRental)
        Me.hgMain.ValuesPrimary.Heading = resources.GetString("hgMain.ValuesPrimary.Heading")
        Me.hgMain.ValuesPrimary.Image = CType(resources.GetObject("hgMain.ValuesPrimary.Image"), System.Drawing.Image)
        '
        'rdbtnAmount
        '
        resources.ApplyResources(Me.rdbtnAmount, "rdbtnAmount")
        Me.rdbtnAmount.Name = "rdbtnAmount"
        Me.rdbtnAmount.Values.Text = resources.GetString("rdbtnAmount.Values.Text")
        '
        'rdbtnPercentage
        '
        resources.ApplyResources(Me.rdbtnPercentage, "rdbtnPercentage")
        Me.rdbtnPercentage.Name = "rdbtnPercentage"
        Me.rdbtnPercentage.Values.Text = resources.GetString("rdbtnPercentage.Values.Text")
        '
        'chkSalesTax
        '
        Me.chkSalesTax.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkSalesTax, "chkSalesTax")
        Me.chkSalesTax.Name = "chkSalesTax"
        Me.chkSalesTax.Values.Text = resources.GetString("chkSalesTax.Values.Text")
        '
        'chkOtherCharges
        '
        Me.chkOtherCharges.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkOtherCharges, "chkOtherCharges")
        Me.chkOtherCharges.Name = "chkOtherCharges"
        Me.chkOtherCharges.Values.Text = resources.GetString("chkOtherCharges.Values.Text")
        '
        'chkOccupancyTax
        '
        Me.chkOccupancyTax.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkOccupancyTax, "chkOccupancyTax")
        Me.chkOccupancyTax.Name = "chkOccupancyTax"
        Me.chkOccupancyTax.Values.Text = resources.GetString("chkOccupancyTax.Values.Text")
        '
        'chkRent
        '
        Me.chkRent.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        resources.ApplyResources(Me.chkRent, "chkRent")
        Me.chkRent.Name = "chkRent"
        Me.chkRent.Values.Text = resources.GetString("chkRent.Values.Text")
        '
        'txtDiscountAmount
        '
        Me.txtDiscountAmount.AlwaysActive = False
        Me.txtDiscountAmount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDiscountAmount, "txtDiscountAmount")
        Me.txtDiscountAmount.Name = "txtDiscountAmount"
        '
        'txtDiscountPercentage
        '
        Me.txtDiscountPercentage.AlwaysActive = False
        Me.txtDiscountPercentage.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.lblDiscountPercentage})
        Me.txtDiscountPercentage.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDiscountPercentage, "txtDiscountPercentage")
        Me.txtDiscountPercentage.Name = "txtDiscountPercentage"
        '
        'lblDiscountPercentage
        '
        resources.ApplyResources(Me.lblDiscountPercentage, "lblDiscountPercentage")
        Me.lblDiscountPercentage.UniqueName = "8927B2284DA846DD44041E10D7C61E6D"
        '
        'txtOtherCharges
        '
        Me.txtOtherCharges.AlwaysActive = False
        Me.txtOtherCharges.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtOtherCharges, "txtOtherCharges")
        Me.txtOtherCharges.Name = "txtOtherCharges"
        Me.txtOtherCharges.ReadOnly = True
        '
        'txtSalesTax
        '
        Me.txtSalesTax.AlwaysActive = False
        Me.txtSalesTax.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtSalesTax, "txtSalesTax")
        Me.txtSalesTax.Name = "txtSalesTax"
        Me.txtSalesTax.ReadOnly = True
        '
        'txtTotalAmt
        '
        Me.txtTotalAmt.AlwaysActive = False
        Me.txtTotalAmt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalAmt, "txtTotalAmt")
        Me.txtTotalAmt.Name = "txtTotalAmt"
        Me.txtTotalAmt.ReadOnly = True
        '
        'txtTotalOtherChargesAmt
        '
        Me.txtTotalOtherChargesAmt.AlwaysActive = False
        Me.txtTotalOtherChargesAmt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalOtherChargesAmt, "txtTotalOtherChargesAmt")
        Me.txtTotalOtherChargesAmt.Name = "txtTotalOtherChargesAmt"
        Me.txtTotalOtherChargesAmt.ReadOnly = True
        '
        'lblTotal
        '
        resources.ApplyResources(Me.lblTotal, "lblTotal")
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.StateNormal.ShortText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Values.Text = resources.GetString("lblTotal.Values.Text")
        '
        'lblTotalOtherCharges
        '
        resources.ApplyResources(Me.lblTotalOtherCharges, "lblTotalOtherCharges")
        Me.lblTotalOtherCharges.Name = "lblTotalOtherCharges"
        Me.lblTotalOtherCharges.StateNormal.ShortText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalOtherCharges.Values.Text = resources.GetString("lblTotalOtherCharges.Values.Text")
        '
        'lblTotlRental
        '
        resources.ApplyResources(Me.lblTotlRental, "lblTotlRental")
        Me.lblTotlRental.Name = "lblTotlRental"
        Me.lblTotlRental.StateNormal.ShortText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotlRental.Values.Text = resources.GetString("lblTotlRental.Values.Text")
        '
        'txtTotalRentAmt
        '
        Me.txtTotalRentAmt.AlwaysActive = False
        Me.txtTotalRentAmt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalRentAmt, "txtTotalRentAmt")
        Me.txtTotalRentAmt.Name = "txtTotalRentAmt"
        Me.txtTotalRentAmt.ReadOnly = True
        '
        'txtTotalOccupancyChargeAmt
        '
        Me.txtTotalOccupancyChargeAmt.AlwaysActive = False
        Me.txtTotalOccupancyChargeAmt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalOccupancyChargeAmt, "txtTotalOccupancyChargeAmt")
        Me.txtTotalOccupancyChargeAmt.Name = "txtTotalOccupancyChargeAmt"
        Me.txtTotalOccupancyChargeAmt.ReadOnly = True
        '
        'txtTotalOccupancyTaxAmt
        '
        Me.txtTotalOccupancyTaxAmt.AlwaysActive = False
        Me.txtTotalOccupancyTaxAmt.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTotalOccupancyTaxAmt, "txtTotalOccupancyTaxAmt")
        Me.txtTotalOccupancyTaxAmt.Name = "txtTotalOccupancyTaxAmt"
        Me.txtTotalOccupancyTaxAmt.ReadOnly = True
        '
        'txtRemarkDiscount
        '
        resources.ApplyResources(Me.txtRemarkDiscount, "txtRemarkDiscount")
        Me.txtRemarkDiscount.Name = "txtRemarkDiscount"
        '
        'hgRemark
        '
        resources.ApplyResources(Me.hgRemark, "hgRemark")
        Me.hgRemark.HeaderVisibleSecondary = False
        Me.hgRemark.Name = "hgRemark"
        '
        'hgRemark.Panel
        '
        Me.hgRemark.Panel.Controls.Add(Me.txtRemarkDiscount)
        Me.hgRemark.ValuesPrimary.Heading = resources.GetString("hgRemark.ValuesPrimary.Heading")
        Me.hgRemark.ValuesPrimary.Image = CType(resources.GetObject("hgRemark.ValuesPrimary.Image"), System.Drawing.Image)
        '
        'DiscountDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgRemark)
        Me.Controls.Add(Me.hgMain)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DiscountDialog"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.Panel.ResumeLayout(False)
        Me.hgMain.Panel.PerformLayout()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.ResumeLayout(False)
        CType(Me.hgRemark.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgRemark.Panel.ResumeLayout(False)
        Me.hgRemark.Panel.PerformLayout()
        CType(Me.hgRemark, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgRemark.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents txtTotalRentAmt As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtTotalOccupancyChargeAmt As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtTotalOccupancyTaxAmt As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblTotlRental As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblTotalOtherCharges As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblTotal As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtTotalAmt As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtTotalOtherChargesAmt As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtOtherCharges As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtSalesTax As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtDiscountAmount As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtDiscountPercentage As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblDiscountPercentage As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents chkRent As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkOccupancyTax As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkSalesTax As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkOtherCharges As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents rdbtnPercentage As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents rdbtnAmount As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents txtRemarkDiscount As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents hgRemark As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
End Class
