<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextInputForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TextInputForm))
        Me.hgInputBox = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.lblTextValue = New ComponentFactory.Krypton.Toolkit.KryptonWrapLabel
        Me.txtTextBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblUnitStatusAfterUndo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboUnitStatusAfterUndo = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnOk = New ComponentFactory.Krypton.Toolkit.KryptonButton
        CType(Me.hgInputBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgInputBox.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgInputBox.Panel.SuspendLayout()
        Me.hgInputBox.SuspendLayout()
        CType(Me.cboUnitStatusAfterUndo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'hgInputBox
        '
        resources.ApplyResources(Me.hgInputBox, "hgInputBox")
        Me.hgInputBox.HeaderVisiblePrimary = False
        Me.hgInputBox.HeaderVisibleSecondary = False
        Me.hgInputBox.Name = "hgInputBox"
        '
        'hgInputBox.Panel
        '
        Me.hgInputBox.Panel.Controls.Add(Me.lblTextValue)
        Me.hgInputBox.Panel.Controls.Add(Me.txtTextBox)
        Me.hgInputBox.ValuesPrimary.Heading = resources.GetString("hgInputBox.ValuesPrimary.Heading")
        Me.hgInputBox.ValuesPrimary.Image = Nothing
        '
        'lblTextValue
        '
        resources.ApplyResources(Me.lblTextValue, "lblTextValue")
        Me.lblTextValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.lblTextValue.Name = "lblTextValue"
        '
        'txtTextBox
        '
        Me.txtTextBox.AlwaysActive = False
        Me.txtTextBox.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtTextBox, "txtTextBox")
        Me.txtTextBox.Name = "txtTextBox"
        '
        'lblUnitStatusAfterUndo
        '
        resources.ApplyResources(Me.lblUnitStatusAfterUndo, "lblUnitStatusAfterUndo")
        Me.lblUnitStatusAfterUndo.Name = "lblUnitStatusAfterUndo"
        Me.lblUnitStatusAfterUndo.Values.Text = resources.GetString("lblUnitStatusAfterUndo.Values.Text")
        '
        'cboUnitStatusAfterUndo
        '
        Me.cboUnitStatusAfterUndo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitStatusAfterUndo.DropDownWidth = 121
        resources.ApplyResources(Me.cboUnitStatusAfterUndo, "cboUnitStatusAfterUndo")
        Me.cboUnitStatusAfterUndo.Name = "cboUnitStatusAfterUndo"
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.FormMainLowProfile
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.cboUnitStatusAfterUndo)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        Me.gbButtons.Panel.Controls.Add(Me.btnOk)
        Me.gbButtons.Panel.Controls.Add(Me.lblUnitStatusAfterUndo)
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Values.Text = resources.GetString("btnOk.Values.Text")
        '
        'TextInputForm
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.hgInputBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TextInputForm"
        Me.ShowInTaskbar = False
        CType(Me.hgInputBox.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgInputBox.Panel.ResumeLayout(False)
        Me.hgInputBox.Panel.PerformLayout()
        CType(Me.hgInputBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgInputBox.ResumeLayout(False)
        CType(Me.cboUnitStatusAfterUndo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents hgInputBox As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents txtTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblTextValue As ComponentFactory.Krypton.Toolkit.KryptonWrapLabel
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnOk As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblUnitStatusAfterUndo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboUnitStatusAfterUndo As ComponentFactory.Krypton.Toolkit.KryptonComboBox

End Class
