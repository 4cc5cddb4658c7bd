<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TaxExemptForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TaxExemptForm))
        Me.pnlBottom = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.lblPartialtaxExemptLable = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgTaxExempt = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.dgTax = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.txtRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.pnlFill = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        Me.pnlTop = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        CType(Me.hgTaxExempt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgTaxExempt.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgTaxExempt.Panel.SuspendLayout()
        Me.hgTaxExempt.SuspendLayout()
        CType(Me.dgTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlFill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFill.SuspendLayout()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.lblColor)
        Me.pnlBottom.Controls.Add(Me.lblPartialtaxExemptLable)
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.pnlBottom, "pnlBottom")
        Me.pnlBottom.Name = "pnlBottom"
        '
        'lblColor
        '
        resources.ApplyResources(Me.lblColor, "lblColor")
        Me.lblColor.Name = "lblColor"
        '
        'lblPartialtaxExemptLable
        '
        resources.ApplyResources(Me.lblPartialtaxExemptLable, "lblPartialtaxExemptLable")
        Me.lblPartialtaxExemptLable.Name = "lblPartialtaxExemptLable"
        Me.lblPartialtaxExemptLable.Values.Text = resources.GetString("lblPartialtaxExemptLable.Values.Text")
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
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
        'hgTaxExempt
        '
        resources.ApplyResources(Me.hgTaxExempt, "hgTaxExempt")
        Me.hgTaxExempt.Name = "hgTaxExempt"
        '
        'hgTaxExempt.Panel
        '
        Me.hgTaxExempt.Panel.Controls.Add(Me.dgTax)
        Me.hgTaxExempt.ValuesPrimary.Heading = resources.GetString("hgTaxExempt.ValuesPrimary.Heading")
        Me.hgTaxExempt.ValuesPrimary.Image = Nothing
        Me.hgTaxExempt.ValuesSecondary.Heading = resources.GetString("hgTaxExempt.ValuesSecondary.Heading")
        '
        'dgTax
        '
        Me.dgTax.AllowUserToAddRows = False
        Me.dgTax.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgTax, "dgTax")
        Me.dgTax.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgTax.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgTax.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgTax.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgTax.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgTax.HideOuterBorders = True
        Me.dgTax.Name = "dgTax"
        Me.dgTax.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgTax.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgTax.StandardTab = True
        Me.dgTax.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'txtRemark
        '
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'pnlFill
        '
        Me.pnlFill.Controls.Add(Me.txtRemark)
        Me.pnlFill.Controls.Add(Me.hdrTitle)
        resources.ApplyResources(Me.pnlFill, "pnlFill")
        Me.pnlFill.Name = "pnlFill"
        '
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, "hdrTitle")
        Me.hdrTitle.Name = "hdrTitle"
        Me.hdrTitle.Values.Description = resources.GetString("hdrTitle.Values.Description")
        Me.hdrTitle.Values.Heading = resources.GetString("hdrTitle.Values.Heading")
        Me.hdrTitle.Values.Image = CType(resources.GetObject("hdrTitle.Values.Image"), System.Drawing.Image)
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.hgTaxExempt)
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.Name = "pnlTop"
        '
        'TaxExemptionReason
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlFill)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TaxExemptionReason"
        Me.ShowInTaskbar = False
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlBottom.PerformLayout()
        CType(Me.hgTaxExempt.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgTaxExempt.Panel.ResumeLayout(False)
        CType(Me.hgTaxExempt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgTaxExempt.ResumeLayout(False)
        CType(Me.dgTax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlFill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFill.ResumeLayout(False)
        Me.pnlFill.PerformLayout()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlBottom As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgTaxExempt As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgTax As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents txtRemark As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents pnlFill As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents pnlTop As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents lblPartialtaxExemptLable As ComponentFactory.Krypton.Toolkit.KryptonLabel

End Class
