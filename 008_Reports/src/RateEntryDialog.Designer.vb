<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RateEntryDialog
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RateEntryDialog))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.cboPlanType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.dgRate = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.cboPlanType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        resources.ApplyResources(Me.gbButtons, Resources2.StringTable.GetString2(188136))
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = Resources2.StringTable.GetString2(188140)
        Me.gbButtons.Panel.Controls.Add(Me.btnOK)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.btnOK, Resources2.StringTable.GetString2(188144))
        Me.btnOK.Name = Resources2.StringTable.GetString2(188148)
        Me.btnOK.Values.Text = resources.GetString(Resources2.StringTable.GetString2(188152))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, Resources2.StringTable.GetString2(188156))
        Me.btnCancel.Name = Resources2.StringTable.GetString2(188160)
        Me.btnCancel.Values.Text = resources.GetString(Resources2.StringTable.GetString2(188164))
        resources.ApplyResources(Me.gbMain, Resources2.StringTable.GetString2(188168))
        Me.gbMain.Name = Resources2.StringTable.GetString2(188172)
        Me.gbMain.Panel.Controls.Add(Me.cboPlanType)
        Me.gbMain.Panel.Controls.Add(Me.dgRate)
        Me.gbMain.StateNormal.HeaderPrimary.Content.LongText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.gbMain.ValuesPrimary.Description = resources.GetString(Resources2.StringTable.GetString2(188176))
        Me.gbMain.ValuesPrimary.Heading = resources.GetString(Resources2.StringTable.GetString2(188180))
        Me.gbMain.ValuesPrimary.Image = Nothing
        Me.gbMain.ValuesSecondary.Heading = resources.GetString(Resources2.StringTable.GetString2(188184))
        Me.cboPlanType.AlwaysActive = False
        Me.cboPlanType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboPlanType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboPlanType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlanType.DropDownWidth = 250
        Me.cboPlanType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboPlanType, Resources2.StringTable.GetString2(188188))
        Me.cboPlanType.Name = Resources2.StringTable.GetString2(188192)
        Me.dgRate.AllowUserToAddRows = False
        Me.dgRate.AllowUserToDeleteRows = False
        Me.dgRate.AllowUserToResizeColumns = False
        Me.dgRate.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgRate, Resources2.StringTable.GetString2(188196))
        Me.dgRate.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgRate.GridStyles.StyleBackground = CType(44, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.dgRate.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgRate.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgRate.HideOuterBorders = True
        Me.dgRate.Name = Resources2.StringTable.GetString2(188200)
        Me.dgRate.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgRate.StandardTab = True
        Me.dgRate.StateNormal.Background.Color1 = System.Drawing.Color.White
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, Resources2.StringTable.GetString2(188204))
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = Resources2.StringTable.GetString2(188208)
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.cboPlanType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgRate As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents cboPlanType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
End Class
