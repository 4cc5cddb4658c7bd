Imports App.Localization

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CurrencyEditForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CurrencyEditForm))
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.txtExchangeRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboCountry = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblExchangeRate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCurrency = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.TxtCurrency = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblCountry = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtCurrencySign = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, ProcessMemoryHelper.ResolveName(28080))
        Me.hdrTitle.Name = ProcessMemoryHelper.ResolveName(28084)
        Me.hdrTitle.Values.Description = ""
        Me.hdrTitle.Values.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(28088))
        Me.hdrTitle.Values.Image = Nothing
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, ProcessMemoryHelper.ResolveName(28092))
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelAlternate
        Me.gbButtons.Name = ProcessMemoryHelper.ResolveName(28096)
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnSaveClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, ProcessMemoryHelper.ResolveName(28100))
        Me.btnSave.Name = ProcessMemoryHelper.ResolveName(28104)
        Me.btnSave.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(28108))
        '
        'btnSaveClose
        '
        resources.ApplyResources(Me.btnSaveClose, ProcessMemoryHelper.ResolveName(28112))
        Me.btnSaveClose.Name = ProcessMemoryHelper.ResolveName(28116)
        Me.btnSaveClose.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(28120))
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, ProcessMemoryHelper.ResolveName(28124))
        Me.btnCancel.Name = ProcessMemoryHelper.ResolveName(28128)
        Me.btnCancel.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(28132))
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, ProcessMemoryHelper.ResolveName(28136))
        Me.gbMain.Name = ProcessMemoryHelper.ResolveName(28140)
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.txtExchangeRate)
        Me.gbMain.Panel.Controls.Add(Me.cboCountry)
        Me.gbMain.Panel.Controls.Add(Me.lblExchangeRate)
        Me.gbMain.Panel.Controls.Add(Me.lblCurrency)
        Me.gbMain.Panel.Controls.Add(Me.TxtCurrency)
        Me.gbMain.Panel.Controls.Add(Me.lblCountry)
        Me.gbMain.Panel.Controls.Add(Me.txtCurrencySign)
        '
        'txtExchangeRate
        '
        Me.txtExchangeRate.AlwaysActive = False
        Me.txtExchangeRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtExchangeRate, ProcessMemoryHelper.ResolveName(28144))
        Me.txtExchangeRate.Name = ProcessMemoryHelper.ResolveName(28148)
        '
        'cboCountry
        '
        Me.cboCountry.AlwaysActive = False
        Me.cboCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCountry.DropDownWidth = 187
        Me.cboCountry.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCountry, ProcessMemoryHelper.ResolveName(28152))
        Me.cboCountry.Name = ProcessMemoryHelper.ResolveName(28156)
        '
        'lblExchangeRate
        '
        resources.ApplyResources(Me.lblExchangeRate, ProcessMemoryHelper.ResolveName(28160))
        Me.lblExchangeRate.Name = ProcessMemoryHelper.ResolveName(28164)
        Me.lblExchangeRate.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(28168))
        '
        'lblCurrency
        '
        resources.ApplyResources(Me.lblCurrency, ProcessMemoryHelper.ResolveName(28172))
        Me.lblCurrency.Name = ProcessMemoryHelper.ResolveName(28176)
        Me.lblCurrency.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(28180))
        '
        'TxtCurrency
        '
        Me.TxtCurrency.AlwaysActive = False
        Me.TxtCurrency.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.TxtCurrency, ProcessMemoryHelper.ResolveName(28184))
        Me.TxtCurrency.Name = ProcessMemoryHelper.ResolveName(28188)
        '
        'lblCountry
        '
        resources.ApplyResources(Me.lblCountry, ProcessMemoryHelper.ResolveName(28192))
        Me.lblCountry.Name = ProcessMemoryHelper.ResolveName(28196)
        Me.lblCountry.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(28200))
        '
        'txtCurrencySign
        '
        Me.txtCurrencySign.AlwaysActive = False
        Me.txtCurrencySign.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCurrencySign, ProcessMemoryHelper.ResolveName(28204))
        Me.txtCurrencySign.Name = ProcessMemoryHelper.ResolveName(28208)
        '
        'CurrencyEditForm
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, ProcessMemoryHelper.ResolveName(28212))
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.hdrTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = ProcessMemoryHelper.ResolveName(28216)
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
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents lblExchangeRate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCurrency As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents TxtCurrency As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblCountry As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtCurrencySign As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboCountry As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtExchangeRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
End Class
