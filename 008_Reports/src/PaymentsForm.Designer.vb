<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaymentsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PaymentsForm))
        Me.pnlBottom = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.pnlLeft = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.hgPayments = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.dgPayment = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        CType(Me.pnlLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLeft.SuspendLayout()
        CType(Me.hgPayments, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgPayments.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgPayments.Panel.SuspendLayout()
        Me.hgPayments.SuspendLayout()
        CType(Me.dgPayment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.pnlBottom, "pnlBottom")
        Me.pnlBottom.Name = "pnlBottom"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.Add(Me.hgPayments)
        resources.ApplyResources(Me.pnlLeft, "pnlLeft")
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.StateCommon.Color1 = System.Drawing.Color.White
        '
        'hgPayments
        '
        resources.ApplyResources(Me.hgPayments, "hgPayments")
        Me.hgPayments.Name = "hgPayments"
        '
        'hgPayments.Panel
        '
        Me.hgPayments.Panel.Controls.Add(Me.dgPayment)
        Me.hgPayments.ValuesPrimary.Heading = resources.GetString("hgPayments.ValuesPrimary.Heading")
        Me.hgPayments.ValuesPrimary.Image = Nothing
        Me.hgPayments.ValuesSecondary.Description = resources.GetString("hgPayments.ValuesSecondary.Description")
        Me.hgPayments.ValuesSecondary.Heading = resources.GetString("hgPayments.ValuesSecondary.Heading")
        '
        'dgPayment
        '
        Me.dgPayment.AllowUserToAddRows = False
        Me.dgPayment.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgPayment, "dgPayment")
        Me.dgPayment.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgPayment.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgPayment.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgPayment.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgPayment.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgPayment.HideOuterBorders = True
        Me.dgPayment.Name = "dgPayment"
        Me.dgPayment.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgPayment.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgPayment.StandardTab = True
        Me.dgPayment.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'PaymentsForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.pnlLeft)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "pg"
        Me.ShowInTaskbar = False
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        CType(Me.pnlLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLeft.ResumeLayout(False)
        CType(Me.hgPayments.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgPayments.Panel.ResumeLayout(False)
        CType(Me.hgPayments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgPayments.ResumeLayout(False)
        CType(Me.dgPayment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBottom As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents pnlLeft As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents hgPayments As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dgPayment As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
End Class
