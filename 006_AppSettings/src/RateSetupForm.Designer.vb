Imports App.Localization

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RateSetupForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RateSetupForm))
        Me.chkRate = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.txtRate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboRate_Perce = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblSeason = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.pnlActive = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.btnAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.btnDeactive = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.btnActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.cboSeason = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtDay = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnUpdate = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.cboBusinessSource = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblBusinessSource = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboRateType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblPlanType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblUnitType = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.gbMiddle = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.chksetUnitActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckSet(Me.components)
        CType(Me.cboRate_Perce, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.pnlActive, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlActive.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSeason, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.cboBusinessSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboRateType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMiddle.Panel.SuspendLayout()
        Me.gbMiddle.SuspendLayout()
        CType(Me.chksetUnitActive, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkRate
        '
        resources.ApplyResources(Me.chkRate, ProcessMemoryHelper.ResolveName(47572))
        Me.chkRate.Name = ProcessMemoryHelper.ResolveName(47576)
        Me.chkRate.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(47580))
        '
        'txtRate
        '
        Me.txtRate.AlwaysActive = False
        resources.ApplyResources(Me.txtRate, ProcessMemoryHelper.ResolveName(47584))
        Me.txtRate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtRate.Name = ProcessMemoryHelper.ResolveName(47588)
        '
        'cboRate_Perce
        '
        Me.cboRate_Perce.AlwaysActive = False
        Me.cboRate_Perce.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRate_Perce.DropDownWidth = 200
        resources.ApplyResources(Me.cboRate_Perce, ProcessMemoryHelper.ResolveName(47592))
        Me.cboRate_Perce.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.cboRate_Perce.Name = ProcessMemoryHelper.ResolveName(47596)
        '
        'lblSeason
        '
        resources.ApplyResources(Me.lblSeason, ProcessMemoryHelper.ResolveName(47600))
        Me.lblSeason.Name = ProcessMemoryHelper.ResolveName(47604)
        Me.lblSeason.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(47608))
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, ProcessMemoryHelper.ResolveName(47612))
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelAlternate
        Me.gbButtons.Name = ProcessMemoryHelper.ResolveName(47616)
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.pnlActive)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'pnlActive
        '
        Me.pnlActive.Controls.Add(Me.btnAll)
        Me.pnlActive.Controls.Add(Me.btnDeactive)
        Me.pnlActive.Controls.Add(Me.btnActive)
        resources.ApplyResources(Me.pnlActive, ProcessMemoryHelper.ResolveName(47620))
        Me.pnlActive.Name = ProcessMemoryHelper.ResolveName(47624)
        '
        'btnAll
        '
        resources.ApplyResources(Me.btnAll, ProcessMemoryHelper.ResolveName(47628))
        Me.btnAll.Name = ProcessMemoryHelper.ResolveName(47632)
        Me.btnAll.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(47636))
        '
        'btnDeactive
        '
        resources.ApplyResources(Me.btnDeactive, ProcessMemoryHelper.ResolveName(47640))
        Me.btnDeactive.Name = ProcessMemoryHelper.ResolveName(47644)
        Me.btnDeactive.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(47648))
        '
        'btnActive
        '
        Me.btnActive.Checked = True
        resources.ApplyResources(Me.btnActive, ProcessMemoryHelper.ResolveName(47652))
        Me.btnActive.Name = ProcessMemoryHelper.ResolveName(47656)
        Me.btnActive.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(47660))
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, ProcessMemoryHelper.ResolveName(47664))
        Me.btnClose.Name = ProcessMemoryHelper.ResolveName(47668)
        Me.btnClose.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(47672))
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgList, ProcessMemoryHelper.ResolveName(47676))
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.ControlClient
        Me.dgList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.Name = ProcessMemoryHelper.ResolveName(47680)
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StandardTab = True
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'cboSeason
        '
        Me.cboSeason.AlwaysActive = False
        Me.cboSeason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSeason.DropDownWidth = 200
        Me.cboSeason.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboSeason, ProcessMemoryHelper.ResolveName(47684))
        Me.cboSeason.Name = ProcessMemoryHelper.ResolveName(47688)
        '
        'txtDay
        '
        Me.txtDay.AlwaysActive = False
        Me.txtDay.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDay, ProcessMemoryHelper.ResolveName(47692))
        Me.txtDay.Name = ProcessMemoryHelper.ResolveName(47696)
        Me.txtDay.ReadOnly = True
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, ProcessMemoryHelper.ResolveName(47700))
        Me.chkAll.Name = ProcessMemoryHelper.ResolveName(47704)
        Me.chkAll.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(47708))
        '
        'gbTop
        '
        Me.gbTop.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnUpdate})
        resources.ApplyResources(Me.gbTop, ProcessMemoryHelper.ResolveName(47712))
        Me.gbTop.HeaderVisibleSecondary = False
        Me.gbTop.Name = ProcessMemoryHelper.ResolveName(47716)
        '
        'gbTop.Panel
        '
        Me.gbTop.Panel.Controls.Add(Me.cboBusinessSource)
        Me.gbTop.Panel.Controls.Add(Me.lblBusinessSource)
        Me.gbTop.Panel.Controls.Add(Me.chkRate)
        Me.gbTop.Panel.Controls.Add(Me.txtRate)
        Me.gbTop.Panel.Controls.Add(Me.cboRate_Perce)
        Me.gbTop.Panel.Controls.Add(Me.lblSeason)
        Me.gbTop.Panel.Controls.Add(Me.cboSeason)
        Me.gbTop.Panel.Controls.Add(Me.txtDay)
        Me.gbTop.Panel.Controls.Add(Me.cboRateType)
        Me.gbTop.Panel.Controls.Add(Me.lblPlanType)
        Me.gbTop.Panel.Controls.Add(Me.lblUnitType)
        Me.gbTop.Panel.Controls.Add(Me.cboUnit)
        Me.gbTop.ValuesPrimary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(47720))
        Me.gbTop.ValuesPrimary.Image = Nothing
        Me.gbTop.ValuesSecondary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(47724))
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, ProcessMemoryHelper.ResolveName(47728))
        Me.btnUpdate.UniqueName = ProcessMemoryHelper.ResolveName(47732)
        '
        'cboBusinessSource
        '
        Me.cboBusinessSource.AlwaysActive = False
        Me.cboBusinessSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBusinessSource.DropDownWidth = 200
        Me.cboBusinessSource.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboBusinessSource, ProcessMemoryHelper.ResolveName(47736))
        Me.cboBusinessSource.Name = ProcessMemoryHelper.ResolveName(47740)
        '
        'lblBusinessSource
        '
        resources.ApplyResources(Me.lblBusinessSource, ProcessMemoryHelper.ResolveName(47744))
        Me.lblBusinessSource.Name = ProcessMemoryHelper.ResolveName(47748)
        Me.lblBusinessSource.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(47752))
        '
        'cboRateType
        '
        Me.cboRateType.AlwaysActive = False
        Me.cboRateType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRateType.DropDownWidth = 200
        Me.cboRateType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboRateType, ProcessMemoryHelper.ResolveName(47756))
        Me.cboRateType.Name = ProcessMemoryHelper.ResolveName(47760)
        '
        'lblPlanType
        '
        resources.ApplyResources(Me.lblPlanType, ProcessMemoryHelper.ResolveName(47764))
        Me.lblPlanType.Name = ProcessMemoryHelper.ResolveName(47768)
        Me.lblPlanType.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(47772))
        '
        'lblUnitType
        '
        resources.ApplyResources(Me.lblUnitType, ProcessMemoryHelper.ResolveName(47776))
        Me.lblUnitType.Name = ProcessMemoryHelper.ResolveName(47780)
        Me.lblUnitType.Values.Text = resources.GetString(ProcessMemoryHelper.ResolveName(47784))
        '
        'cboUnit
        '
        Me.cboUnit.AlwaysActive = False
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.DropDownWidth = 200
        Me.cboUnit.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnit, ProcessMemoryHelper.ResolveName(47788))
        Me.cboUnit.Name = ProcessMemoryHelper.ResolveName(47792)
        '
        'gbMiddle
        '
        resources.ApplyResources(Me.gbMiddle, ProcessMemoryHelper.ResolveName(47796))
        Me.gbMiddle.HeaderVisiblePrimary = False
        Me.gbMiddle.Name = ProcessMemoryHelper.ResolveName(47800)
        '
        'gbMiddle.Panel
        '
        Me.gbMiddle.Panel.Controls.Add(Me.chkAll)
        Me.gbMiddle.Panel.Controls.Add(Me.dgList)
        Me.gbMiddle.ValuesPrimary.Image = Nothing
        Me.gbMiddle.ValuesSecondary.Description = resources.GetString(ProcessMemoryHelper.ResolveName(47804))
        Me.gbMiddle.ValuesSecondary.Heading = resources.GetString(ProcessMemoryHelper.ResolveName(47808))
        '
        'chksetUnitActive
        '
        Me.chksetUnitActive.CheckButtons.Add(Me.btnAll)
        Me.chksetUnitActive.CheckButtons.Add(Me.btnDeactive)
        Me.chksetUnitActive.CheckButtons.Add(Me.btnActive)
        Me.chksetUnitActive.CheckedButton = Me.btnActive
        '
        'RateSetupForm
        '
        resources.ApplyResources(Me, ProcessMemoryHelper.ResolveName(47812))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.gbMiddle)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = ProcessMemoryHelper.ResolveName(47816)
        Me.ShowInTaskbar = False
        CType(Me.cboRate_Perce, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.pnlActive, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlActive.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSeason, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(False)
        Me.gbTop.Panel.PerformLayout()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.ResumeLayout(False)
        CType(Me.cboBusinessSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboRateType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbMiddle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.Panel.ResumeLayout(False)
        CType(Me.gbMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMiddle.ResumeLayout(False)
        CType(Me.chksetUnitActive, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkRate As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboRate_Perce As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblSeason As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents cboSeason As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtDay As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents cboRateType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblPlanType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblUnitType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboUnit As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents gbMiddle As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblBusinessSource As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboBusinessSource As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents btnUpdate As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents pnlActive As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents btnAll As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents btnDeactive As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents btnActive As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents chksetUnitActive As ComponentFactory.Krypton.Toolkit.KryptonCheckSet
End Class
