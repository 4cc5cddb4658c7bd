<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GroupAssignForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GroupAssignForm))
        Me.pnlTop = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.txtName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.pnlBottom = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnOk = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.pnlMiddle = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.hgAssigned = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnRemove = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.dgAssigned = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.hgUnAssigned = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnAssign = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.dgUnAssigned = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        CType(Me.pnlMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMiddle.SuspendLayout()
        CType(Me.hgAssigned, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgAssigned.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgAssigned.Panel.SuspendLayout()
        Me.hgAssigned.SuspendLayout()
        CType(Me.dgAssigned, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgUnAssigned, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgUnAssigned.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgUnAssigned.Panel.SuspendLayout()
        Me.hgUnAssigned.SuspendLayout()
        CType(Me.dgUnAssigned, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.txtName)
        Me.pnlTop.Controls.Add(Me.lblName)
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.StateNormal.Color1 = System.Drawing.Color.White
        '
        'txtName
        '
        Me.txtName.AlwaysActive = False
        Me.txtName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtName, "txtName")
        Me.txtName.Name = "txtName"
        Me.txtName.ReadOnly = True
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        Me.lblName.Values.Text = resources.GetString("lblName.Values.Text")
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnAdd)
        Me.pnlBottom.Controls.Add(Me.btnOk)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.pnlBottom, "pnlBottom")
        Me.pnlBottom.Name = "pnlBottom"
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Values.Text = resources.GetString("btnAdd.Values.Text")
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Values.Text = resources.GetString("btnOk.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'pnlMiddle
        '
        Me.pnlMiddle.Controls.Add(Me.hgAssigned)
        Me.pnlMiddle.Controls.Add(Me.hgUnAssigned)
        resources.ApplyResources(Me.pnlMiddle, "pnlMiddle")
        Me.pnlMiddle.Name = "pnlMiddle"
        '
        'hgAssigned
        '
        Me.hgAssigned.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnRemove})
        resources.ApplyResources(Me.hgAssigned, "hgAssigned")
        Me.hgAssigned.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgAssigned.Name = "hgAssigned"
        '
        'hgAssigned.Panel
        '
        Me.hgAssigned.Panel.Controls.Add(Me.dgAssigned)
        Me.hgAssigned.ValuesPrimary.Heading = resources.GetString("hgAssigned.ValuesPrimary.Heading")
        Me.hgAssigned.ValuesPrimary.Image = Nothing
        Me.hgAssigned.ValuesSecondary.Heading = resources.GetString("hgAssigned.ValuesSecondary.Heading")
        '
        'btnRemove
        '
        resources.ApplyResources(Me.btnRemove, "btnRemove")
        Me.btnRemove.UniqueName = "93DBF0291076472D8AC2BA65D4B39174"
        '
        'dgAssigned
        '
        Me.dgAssigned.AllowUserToAddRows = False
        Me.dgAssigned.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgAssigned, "dgAssigned")
        Me.dgAssigned.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgAssigned.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgAssigned.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgAssigned.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgAssigned.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgAssigned.HideOuterBorders = True
        Me.dgAssigned.Name = "dgAssigned"
        Me.dgAssigned.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgAssigned.StandardTab = True
        Me.dgAssigned.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'hgUnAssigned
        '
        Me.hgUnAssigned.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnAssign})
        resources.ApplyResources(Me.hgUnAssigned, "hgUnAssigned")
        Me.hgUnAssigned.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgUnAssigned.Name = "hgUnAssigned"
        '
        'hgUnAssigned.Panel
        '
        Me.hgUnAssigned.Panel.Controls.Add(Me.dgUnAssigned)
        Me.hgUnAssigned.ValuesPrimary.Heading = resources.GetString("hgUnAssigned.ValuesPrimary.Heading")
        Me.hgUnAssigned.ValuesPrimary.Image = Nothing
        Me.hgUnAssigned.ValuesSecondary.Heading = resources.GetString("hgUnAssigned.ValuesSecondary.Heading")
        '
        'btnAssign
        '
        resources.ApplyResources(Me.btnAssign, "btnAssign")
        Me.btnAssign.UniqueName = "6C52795901054A34884E9261F5B26102"
        '
        'dgUnAssigned
        '
        Me.dgUnAssigned.AllowUserToAddRows = False
        Me.dgUnAssigned.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgUnAssigned, "dgUnAssigned")
        Me.dgUnAssigned.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgUnAssigned.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgUnAssigned.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnAssigned.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnAssigned.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgUnAssigned.HideOuterBorders = True
        Me.dgUnAssigned.Name = "dgUnAssigned"
        Me.dgUnAssigned.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgUnAssigned.StandardTab = True
        Me.dgUnAssigned.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'GroupAssignForm
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.pnlMiddle)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GroupAssignForm"
        Me.ShowInTaskbar = False
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        CType(Me.pnlMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMiddle.ResumeLayout(False)
        CType(Me.hgAssigned.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgAssigned.Panel.ResumeLayout(False)
        CType(Me.hgAssigned, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgAssigned.ResumeLayout(False)
        CType(Me.dgAssigned, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgUnAssigned.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnAssigned.Panel.ResumeLayout(False)
        CType(Me.hgUnAssigned, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgUnAssigned.ResumeLayout(False)
        CType(Me.dgUnAssigned, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTop As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents pnlBottom As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents pnlMiddle As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents hgUnAssigned As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnAssign As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents lblName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dgUnAssigned As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents txtName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnOk As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgAssigned As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnRemove As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents dgAssigned As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
End Class
