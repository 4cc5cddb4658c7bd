Imports ComponentFactory.Krypton.Toolkit
Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AllocationDialog
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub


#Region "ControlBuilderGenerated"
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AllocationDialog))
        Me.pnlBottom = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.pnlTop = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.hgGroupDetails = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.txtAllocatedAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtUnallocatedAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtDate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtPayType = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblPayType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblUnallocatedAmount = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblAllocatedAmount = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblTotalAmountPaid = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.pnlMiddle = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.hgDistribution = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnBalance = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnProportionate = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnManual = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.pnlGrid = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.hgGroupDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGroupDetails.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGroupDetails.Panel.SuspendLayout()
        Me.hgGroupDetails.SuspendLayout()
        CType(Me.pnlMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMiddle.SuspendLayout()
        CType(Me.hgDistribution, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDistribution.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgDistribution.Panel.SuspendLayout()
        Me.hgDistribution.SuspendLayout()
        CType(Me.pnlGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGrid.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.pnlBottom, "pnlBottom")
        Me.pnlBottom.Name = "pnlBottom"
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
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.hgGroupDetails)
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.Name = "pnlTop"
        '
        'hgGroupDetails
        '
        resources.ApplyResources(Me.hgGroupDetails, "hgGroupDetails")
        Me.hgGroupDetails.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgGroupDetails.HeaderVisibleSecondary = False
        Me.hgGroupDetails.Name = "hgGroupDetails"
        '
        'hgGroupDetails.Panel
        '
        Me.hgGroupDetails.Panel.Controls.Add(Me.txtAllocatedAmount)
        Me.hgGroupDetails.Panel.Controls.Add(Me.txtUnallocatedAmount)
        Me.hgGroupDetails.Panel.Controls.Add(Me.txtDate)
        Me.hgGroupDetails.Panel.Controls.Add(Me.txtPayType)
        Me.hgGroupDetails.Panel.Controls.Add(Me.lblPayType)
        Me.hgGroupDetails.Panel.Controls.Add(Me.lblDate)
        Me.hgGroupDetails.Panel.Controls.Add(Me.lblUnallocatedAmount)
        Me.hgGroupDetails.Panel.Controls.Add(Me.lblAllocatedAmount)
        Me.hgGroupDetails.Panel.Controls.Add(Me.lblTotalAmountPaid)
        Me.hgGroupDetails.Panel.Controls.Add(Me.txtAmount)
        Me.hgGroupDetails.ValuesPrimary.Heading = resources.GetString("hgGroupDetails.ValuesPrimary.Heading")
        Me.hgGroupDetails.ValuesPrimary.Image = Nothing
        '
        'txtAllocatedAmount
        '
        Me.txtAllocatedAmount.AlwaysActive = False
        Me.txtAllocatedAmount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAllocatedAmount, "txtAllocatedAmount")
        Me.txtAllocatedAmount.Name = "txtAllocatedAmount"
        Me.txtAllocatedAmount.ReadOnly = True
        Me.txtAllocatedAmount.TabStop = False
        '
        'txtUnallocatedAmount
        '
        Me.txtUnallocatedAmount.AlwaysActive = False
        Me.txtUnallocatedAmount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtUnallocatedAmount, "txtUnallocatedAmount")
        Me.txtUnallocatedAmount.Name = "txtUnallocatedAmount"
        Me.txtUnallocatedAmount.ReadOnly = True
        Me.txtUnallocatedAmount.TabStop = False
        '
        'txtDate
        '
        Me.txtDate.AlwaysActive = False
        Me.txtDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDate, "txtDate")
        Me.txtDate.Name = "txtDate"
        Me.txtDate.TabStop = False
        '
        'txtPayType
        '
        Me.txtPayType.AlwaysActive = False
        Me.txtPayType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPayType, "txtPayType")
        Me.txtPayType.Name = "txtPayType"
        Me.txtPayType.TabStop = False
        '
        'lblPayType
        '
        resources.ApplyResources(Me.lblPayType, "lblPayType")
        Me.lblPayType.Name = "lblPayType"
        Me.lblPayType.TabStop = False
        Me.lblPayType.Values.Text = resources.GetString("lblPayType.Values.Text")
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        Me.lblDate.TabStop = False
        Me.lblDate.Values.Text = resources.GetString("lblDate.Values.Text")
        '
        'lblUnallocatedAmount
        '
        resources.ApplyResources(Me.lblUnallocatedAmount, "lblUnallocatedAmount")
        Me.lblUnallocatedAmount.Name = "lblUnallocatedAmount"
        Me.lblUnallocatedAmount.TabStop = False
        Me.lblUnallocatedAmount.Values.Text = resources.GetString("lblUnallocatedAmount.Values.Text")
        '
        'lblAllocatedAmount
        '
        resources.ApplyResources(Me.lblAllocatedAmount, "lblAllocatedAmount")
        Me.lblAllocatedAmount.Name = "lblAllocatedAmount"
        Me.lblAllocatedAmount.TabStop = False
        Me.lblAllocatedAmount.Values.Text = resources.GetString("lblAllocatedAmount.Values.Text")
        '
        'lblTotalAmountPaid
        '
        resources.ApplyResources(Me.lblTotalAmountPaid, "lblTotalAmountPaid")
        Me.lblTotalAmountPaid.Name = "lblTotalAmountPaid"
        Me.lblTotalAmountPaid.TabStop = False
        Me.lblTotalAmountPaid.Values.Text = resources.GetString("lblTotalAmountPaid.Values.Text")
        '
        'txtAmount
        '
        Me.txtAmount.AlwaysActive = False
        Me.txtAmount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAmount, "txtAmount")
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.ReadOnly = True
        Me.txtAmount.TabStop = False
        '
        'pnlMiddle
        '
        Me.pnlMiddle.Controls.Add(Me.hgDistribution)
        resources.ApplyResources(Me.pnlMiddle, "pnlMiddle")
        Me.pnlMiddle.Name = "pnlMiddle"
        Me.pnlMiddle.StateCommon.Color1 = System.Drawing.Color.White
        '
        'hgDistribution
        '
        Me.hgDistribution.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnBalance, Me.btnProportionate, Me.btnManual})
        resources.ApplyResources(Me.hgDistribution, "hgDistribution")
        Me.hgDistribution.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgDistribution.HeaderVisibleSecondary = False
        Me.hgDistribution.Name = "hgDistribution"
        '
        'hgDistribution.Panel
        '
        Me.hgDistribution.Panel.Controls.Add(Me.pnlGrid)
        Me.hgDistribution.ValuesPrimary.Heading = resources.GetString("hgDistribution.ValuesPrimary.Heading")
        Me.hgDistribution.ValuesPrimary.Image = Nothing
        '
        'btnBalance
        '
        resources.ApplyResources(Me.btnBalance, "btnBalance")
        Me.btnBalance.UniqueName = "b02d0e4d934d47c99bf885f0fe4d8983"
        '
        'btnProportionate
        '
        resources.ApplyResources(Me.btnProportionate, "btnProportionate")
        Me.btnProportionate.UniqueName = "0aec688cf0b545f2bcc6cca296cc7394"
        '
        'btnManual
        '
        resources.ApplyResources(Me.btnManual, "btnManual")
        Me.btnManual.UniqueName = "4bee46b82e9f46d88c59b9dd26f64a8a"
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.dgList)
        resources.ApplyResources(Me.pnlGrid, "pnlGrid")
        Me.pnlGrid.Name = "pnlGrid"
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgList, "dgList")
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.HideOuterBorders = True
        Me.dgList.Name = "dgList"
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StandardTab = True
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'AllocationDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.pnlMiddle)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlBottom)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "kh"
        Me.ShowInTaskbar = False
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        CType(Me.hgGroupDetails.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGroupDetails.Panel.ResumeLayout(False)
        Me.hgGroupDetails.Panel.PerformLayout()
        CType(Me.hgGroupDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGroupDetails.ResumeLayout(False)
        CType(Me.pnlMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMiddle.ResumeLayout(False)
        CType(Me.hgDistribution.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDistribution.Panel.ResumeLayout(False)
        CType(Me.hgDistribution, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDistribution.ResumeLayout(False)
        CType(Me.pnlGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGrid.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents pnlBottom As KryptonPanel
    Friend WithEvents btnOK As KryptonButton
    Friend WithEvents btnCancel As KryptonButton
    Friend WithEvents pnlTop As KryptonPanel
    Friend WithEvents hgGroupDetails As KryptonHeaderGroup
    Friend WithEvents pnlMiddle As KryptonPanel
    Friend WithEvents hgDistribution As KryptonHeaderGroup
    Friend WithEvents btnBalance As ButtonSpecHeaderGroup
    Friend WithEvents btnProportionate As ButtonSpecHeaderGroup
    Friend WithEvents btnManual As ButtonSpecHeaderGroup
    Friend WithEvents pnlGrid As KryptonPanel
    Friend WithEvents txtDate As KryptonTextBox
    Friend WithEvents txtPayType As KryptonTextBox
    Friend WithEvents lblPayType As KryptonLabel
    Friend WithEvents lblDate As KryptonLabel
    Friend WithEvents lblUnallocatedAmount As KryptonLabel
    Friend WithEvents txtUnallocatedAmount As KryptonTextBox
    Friend WithEvents lblAllocatedAmount As KryptonLabel
    Friend WithEvents txtAllocatedAmount As KryptonTextBox
    Friend WithEvents lblTotalAmountPaid As KryptonLabel
    Friend WithEvents txtAmount As KryptonTextBox
    Friend WithEvents dgList As KryptonDataGridView
End Class
