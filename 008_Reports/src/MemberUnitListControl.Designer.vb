<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MemberUnitListControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MemberUnitListControl))
        Me.txtMemberName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.dgMemberWiseUnitList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.unitID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.nrUnitID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.unitName = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.dgMemberWiseUnitList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtMemberName
        '
        resources.ApplyResources(Me.txtMemberName, Global.Reports.ResourceStrings.StringTable.GetString2(390480))
        Me.txtMemberName.Name = Global.Reports.ResourceStrings.StringTable.GetString2(390484)
        '
        'dgMemberWiseUnitList
        '
        Me.dgMemberWiseUnitList.AllowDrop = True
        Me.dgMemberWiseUnitList.AllowUserToAddRows = False
        Me.dgMemberWiseUnitList.AllowUserToDeleteRows = False
        Me.dgMemberWiseUnitList.AllowUserToResizeColumns = False
        Me.dgMemberWiseUnitList.AllowUserToResizeRows = False
        Me.dgMemberWiseUnitList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.unitID, Me.nrUnitID, Me.unitName})
        resources.ApplyResources(Me.dgMemberWiseUnitList, Global.Reports.ResourceStrings.StringTable.GetString2(390488))
        Me.dgMemberWiseUnitList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgMemberWiseUnitList.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgMemberWiseUnitList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgMemberWiseUnitList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgMemberWiseUnitList.Name = Global.Reports.ResourceStrings.StringTable.GetString2(390492)
        Me.dgMemberWiseUnitList.RowHeadersVisible = False
        Me.dgMemberWiseUnitList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgMemberWiseUnitList.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgMemberWiseUnitList.StateCommon.BackStyle = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgMemberWiseUnitList.StateCommon.DataCell.Border.DrawBorders = CType((((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.dgMemberWiseUnitList.StateCommon.HeaderRow.Border.DrawBorders = CType((((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        '
        'unitID
        '
        resources.ApplyResources(Me.unitID, Global.Reports.ResourceStrings.StringTable.GetString2(390496))
        Me.unitID.Name = Global.Reports.ResourceStrings.StringTable.GetString2(390500)
        '
        'nrUnitID
        '
        resources.ApplyResources(Me.nrUnitID, Global.Reports.ResourceStrings.StringTable.GetString2(390504))
        Me.nrUnitID.Name = Global.Reports.ResourceStrings.StringTable.GetString2(390508)
        '
        'unitName
        '
        resources.ApplyResources(Me.unitName, Global.Reports.ResourceStrings.StringTable.GetString2(390512))
        Me.unitName.Name = Global.Reports.ResourceStrings.StringTable.GetString2(390516)
        '
        'MemberUnitListControl
        '
        resources.ApplyResources(Me, Global.Reports.ResourceStrings.StringTable.GetString2(390520))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.dgMemberWiseUnitList)
        Me.Controls.Add(Me.txtMemberName)
        Me.Name = Global.Reports.ResourceStrings.StringTable.GetString2(390524)
        CType(Me.dgMemberWiseUnitList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtMemberName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents dgMemberWiseUnitList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents unitID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents nrUnitID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents unitName As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
