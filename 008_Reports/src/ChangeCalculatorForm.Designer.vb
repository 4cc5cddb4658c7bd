<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChangeCalculatorForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents txtReceivedAmount As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblChange As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtChange As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtBillAmount As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblAmtPaid As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblInvoiceAmount As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents KryptonHeaderGroup1 As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnReset As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnUp As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnDown As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents dgDenomination As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents hgText As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents hgGrid As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChangeCalculatorForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.hgGrid = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.KryptonHeaderGroup1 = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnReset = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnUp = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnDown = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.dgDenomination = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.hgText = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.txtBillAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtChange = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblInvoiceAmount = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblChange = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblAmtPaid = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtReceivedAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.hgGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGrid.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGrid.Panel.SuspendLayout()
        Me.hgGrid.SuspendLayout()
        CType(Me.KryptonHeaderGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonHeaderGroup1.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonHeaderGroup1.Panel.SuspendLayout()
        Me.KryptonHeaderGroup1.SuspendLayout()
        CType(Me.dgDenomination, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgText.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgText.Panel.SuspendLayout()
        Me.hgText.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelAlternate
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnOK)
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Values.Text = resources.GetString("btnOK.Values.Text")
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.hgGrid)
        Me.gbMain.Panel.Controls.Add(Me.hgText)
        '
        'hgGrid
        '
        resources.ApplyResources(Me.hgGrid, "hgGrid")
        Me.hgGrid.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgGrid.HeaderVisibleSecondary = False
        Me.hgGrid.Name = "hgGrid"
        '
        'hgGrid.Panel
        '
        Me.hgGrid.Panel.Controls.Add(Me.KryptonHeaderGroup1)
        Me.hgGrid.ValuesPrimary.Heading = resources.GetString("hgGrid.ValuesPrimary.Heading")
        Me.hgGrid.ValuesPrimary.Image = Nothing
        '
        'KryptonHeaderGroup1
        '
        Me.KryptonHeaderGroup1.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnReset, Me.btnUp, Me.btnDown})
        resources.ApplyResources(Me.KryptonHeaderGroup1, "KryptonHeaderGroup1")
        Me.KryptonHeaderGroup1.HeaderVisiblePrimary = False
        Me.KryptonHeaderGroup1.HeaderVisibleSecondary = False
        Me.KryptonHeaderGroup1.Name = "KryptonHeaderGroup1"
        '
        'KryptonHeaderGroup1.Panel
        '
        Me.KryptonHeaderGroup1.Panel.Controls.Add(Me.dgDenomination)
        Me.KryptonHeaderGroup1.ValuesPrimary.Heading = Nothing
        Me.KryptonHeaderGroup1.ValuesPrimary.Image = Nothing
        Me.KryptonHeaderGroup1.ValuesSecondary.Heading = resources.GetString("KryptonHeaderGroup1.ValuesSecondary.Heading")
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.UniqueName = "a"
        '
        'btnUp
        '
        resources.ApplyResources(Me.btnUp, "btnUp")
        Me.btnUp.UniqueName = "b"
        '
        'btnDown
        '
        resources.ApplyResources(Me.btnDown, "btnDown")
        Me.btnDown.UniqueName = "c"
        '
        'dgDenomination
        '
        Me.dgDenomination.AllowUserToAddRows = False
        Me.dgDenomination.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgDenomination, "dgDenomination")
        Me.dgDenomination.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgDenomination.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgDenomination.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDenomination.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDenomination.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgDenomination.HideOuterBorders = True
        Me.dgDenomination.Name = "dgDenomination"
        Me.dgDenomination.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgDenomination.StandardTab = True
        Me.dgDenomination.StateCommon.BackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgDenomination.StateCommon.DataCell.Border.Color1 = System.Drawing.Color.White
        Me.dgDenomination.StateCommon.DataCell.Border.Color2 = System.Drawing.Color.White
        Me.dgDenomination.StateCommon.DataCell.Border.DrawBorders = CType((((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.dgDenomination.StateNormal.Background.Color1 = System.Drawing.Color.White
        Me.dgDenomination.StateSelected.DataCell.Back.Color1 = System.Drawing.Color.White
        Me.dgDenomination.StateSelected.DataCell.Back.Color2 = System.Drawing.Color.White
        '
        'hgText
        '
        resources.ApplyResources(Me.hgText, "hgText")
        Me.hgText.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgText.HeaderVisiblePrimary = False
        Me.hgText.HeaderVisibleSecondary = False
        Me.hgText.Name = "hgText"
        '
        'hgText.Panel
        '
        Me.hgText.Panel.Controls.Add(Me.PictureBox1)
        Me.hgText.Panel.Controls.Add(Me.txtBillAmount)
        Me.hgText.Panel.Controls.Add(Me.txtChange)
        Me.hgText.Panel.Controls.Add(Me.lblInvoiceAmount)
        Me.hgText.Panel.Controls.Add(Me.lblChange)
        Me.hgText.Panel.Controls.Add(Me.lblAmtPaid)
        Me.hgText.Panel.Controls.Add(Me.txtReceivedAmount)
        Me.hgText.ValuesPrimary.Heading = Nothing
        Me.hgText.ValuesPrimary.Image = Nothing
        Me.hgText.ValuesSecondary.Heading = Nothing
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'txtBillAmount
        '
        Me.txtBillAmount.AlwaysActive = False
        Me.txtBillAmount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtBillAmount, "txtBillAmount")
        Me.txtBillAmount.Name = "txtBillAmount"
        '
        'txtChange
        '
        Me.txtChange.AlwaysActive = False
        Me.txtChange.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtChange, "txtChange")
        Me.txtChange.Name = "txtChange"
        Me.txtChange.StateCommon.Content.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'lblInvoiceAmount
        '
        resources.ApplyResources(Me.lblInvoiceAmount, "lblInvoiceAmount")
        Me.lblInvoiceAmount.Name = "lblInvoiceAmount"
        Me.lblInvoiceAmount.Values.Text = resources.GetString("lblInvoiceAmount.Values.Text")
        '
        'lblChange
        '
        resources.ApplyResources(Me.lblChange, "lblChange")
        Me.lblChange.Name = "lblChange"
        Me.lblChange.Values.Text = resources.GetString("lblChange.Values.Text")
        '
        'lblAmtPaid
        '
        resources.ApplyResources(Me.lblAmtPaid, "lblAmtPaid")
        Me.lblAmtPaid.Name = "lblAmtPaid"
        Me.lblAmtPaid.Values.Text = resources.GetString("lblAmtPaid.Values.Text")
        '
        'txtReceivedAmount
        '
        Me.txtReceivedAmount.AlwaysActive = False
        Me.txtReceivedAmount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtReceivedAmount, "txtReceivedAmount")
        Me.txtReceivedAmount.Name = "txtReceivedAmount"
        '
        'ChangeCalculatorForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChangeCalculatorForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.hgGrid.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGrid.Panel.ResumeLayout(False)
        CType(Me.hgGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGrid.ResumeLayout(False)
        CType(Me.KryptonHeaderGroup1.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonHeaderGroup1.Panel.ResumeLayout(False)
        CType(Me.KryptonHeaderGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonHeaderGroup1.ResumeLayout(False)
        CType(Me.dgDenomination, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgText.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgText.Panel.ResumeLayout(False)
        Me.hgText.Panel.PerformLayout()
        CType(Me.hgText, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgText.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
