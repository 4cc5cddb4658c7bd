<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FontPickerDialog
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso (Not IsNothing(components)) Then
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FontPickerDialog))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.lblFontStyle = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblFontSize = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblFontFamily = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboFontStyle = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboFontSize = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboFontFamily = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.gbSampleText = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.lblSampleFont = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.cboFontStyle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFontFamily, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbSampleText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbSampleText.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSampleText.Panel.SuspendLayout()
        Me.gbSampleText.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GroupToolStrip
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
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.HeaderVisibleSecondary = False
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.lblFontStyle)
        Me.gbMain.Panel.Controls.Add(Me.lblFontSize)
        Me.gbMain.Panel.Controls.Add(Me.lblFontFamily)
        Me.gbMain.Panel.Controls.Add(Me.cboFontStyle)
        Me.gbMain.Panel.Controls.Add(Me.cboFontSize)
        Me.gbMain.Panel.Controls.Add(Me.cboFontFamily)
        Me.gbMain.ValuesPrimary.Heading = resources.GetString("gbMain.ValuesPrimary.Heading")
        Me.gbMain.ValuesPrimary.Image = Nothing
        '
        'lblFontStyle
        '
        resources.ApplyResources(Me.lblFontStyle, "lblFontStyle")
        Me.lblFontStyle.Name = "lblFontStyle"
        Me.lblFontStyle.Values.Text = resources.GetString("lblFontStyle.Values.Text")
        '
        'lblFontSize
        '
        resources.ApplyResources(Me.lblFontSize, "lblFontSize")
        Me.lblFontSize.Name = "lblFontSize"
        Me.lblFontSize.Values.Text = resources.GetString("lblFontSize.Values.Text")
        '
        'lblFontFamily
        '
        resources.ApplyResources(Me.lblFontFamily, "lblFontFamily")
        Me.lblFontFamily.Name = "lblFontFamily"
        Me.lblFontFamily.Values.Text = resources.GetString("lblFontFamily.Values.Text")
        '
        'cboFontStyle
        '
        Me.cboFontStyle.AlwaysActive = False
        Me.cboFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFontStyle.DropDownWidth = 115
        Me.cboFontStyle.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFontStyle, "cboFontStyle")
        Me.cboFontStyle.Name = "cboFontStyle"
        '
        'cboFontSize
        '
        Me.cboFontSize.AlwaysActive = False
        Me.cboFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFontSize.DropDownWidth = 115
        Me.cboFontSize.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFontSize, "cboFontSize")
        Me.cboFontSize.Name = "cboFontSize"
        '
        'cboFontFamily
        '
        Me.cboFontFamily.AlwaysActive = False
        Me.cboFontFamily.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFontFamily.DropDownWidth = 115
        Me.cboFontFamily.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboFontFamily, "cboFontFamily")
        Me.cboFontFamily.Name = "cboFontFamily"
        '
        'gbSampleText
        '
        resources.ApplyResources(Me.gbSampleText, "gbSampleText")
        Me.gbSampleText.HeaderVisibleSecondary = False
        Me.gbSampleText.Name = "gbSampleText"
        '
        'gbSampleText.Panel
        '
        Me.gbSampleText.Panel.Controls.Add(Me.lblSampleFont)
        Me.gbSampleText.ValuesPrimary.Heading = resources.GetString("gbSampleText.ValuesPrimary.Heading")
        Me.gbSampleText.ValuesPrimary.Image = Nothing
        '
        'lblSampleFont
        '
        resources.ApplyResources(Me.lblSampleFont, "lblSampleFont")
        Me.lblSampleFont.Name = "lblSampleFont"
        Me.lblSampleFont.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.lblSampleFont.StateCommon.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.lblSampleFont.Values.Text = resources.GetString("lblSampleFont.Values.Text")
        '
        'FontPickerDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.gbSampleText)
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FontPickerDialog"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        Me.gbMain.Panel.PerformLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.cboFontStyle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFontFamily, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbSampleText.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSampleText.Panel.ResumeLayout(False)
        Me.gbSampleText.Panel.PerformLayout()
        CType(Me.gbSampleText, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSampleText.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents cboFontFamily As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboFontStyle As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboFontSize As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents gbSampleText As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblFontFamily As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblSampleFont As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFontSize As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFontStyle As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
