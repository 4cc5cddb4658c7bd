<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DiscountDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DiscountDialog))
        Me.hgDiscount = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnApplyDiscount = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.txtDiscountAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblDiscount = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.cboDiscountLimitType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        CType(Me.hgDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDiscount.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgDiscount.Panel.SuspendLayout()
        Me.hgDiscount.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.cboDiscountLimitType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'hgDiscount
        '
        Me.hgDiscount.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnApplyDiscount})
        resources.ApplyResources(Me.hgDiscount, "hgDiscount")
        Me.hgDiscount.Name = "hgDiscount"
        '
        'hgDiscount.Panel
        '
        Me.hgDiscount.Panel.Controls.Add(Me.cboDiscountLimitType)
        Me.hgDiscount.Panel.Controls.Add(Me.txtDiscountAmount)
        Me.hgDiscount.Panel.Controls.Add(Me.lblDiscount)
        Me.hgDiscount.StateNormal.HeaderPrimary.Content.LongText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.hgDiscount.ValuesPrimary.Heading = resources.GetString("hgDiscount.ValuesPrimary.Heading")
        Me.hgDiscount.ValuesPrimary.Image = Nothing
        '
        'btnApplyDiscount
        '
        resources.ApplyResources(Me.btnApplyDiscount, "btnApplyDiscount")
        Me.btnApplyDiscount.UniqueName = "ApplySpecifiedDiscount"
        '
        'txtDiscountAmount
        '
        resources.ApplyResources(Me.txtDiscountAmount, "txtDiscountAmount")
        Me.txtDiscountAmount.Name = "txtDiscountAmount"
        '
        'lblDiscount
        '
        resources.ApplyResources(Me.lblDiscount, "lblDiscount")
        Me.lblDiscount.Name = "lblDiscount"
        Me.lblDiscount.Values.Text = resources.GetString("lblDiscount.Values.Text")
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.ButtonLowProfile
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'cboDiscountLimitType
        '
        Me.cboDiscountLimitType.AlwaysActive = False
        Me.cboDiscountLimitType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDiscountLimitType.DropDownWidth = 57
        Me.cboDiscountLimitType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboDiscountLimitType, "cboDiscountLimitType")
        Me.cboDiscountLimitType.Name = "cboDiscountLimitType"
        '
        'DiscountDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.hgDiscount)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "hf"
        Me.ShowInTaskbar = False
        CType(Me.hgDiscount.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDiscount.Panel.ResumeLayout(False)
        Me.hgDiscount.Panel.PerformLayout()
        CType(Me.hgDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDiscount.ResumeLayout(False)
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.cboDiscountLimitType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents hgDiscount As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblDiscount As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtDiscountAmount As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnApplyDiscount As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents cboDiscountLimitType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
End Class
