<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RateEditForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RateEditForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboPlanType = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.dgRate = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.hgCriteria = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btnLoad = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.cboMemberStatus = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblMemberStatus = New ComponentFactory.Krypton.Toolkit.KryptonLabel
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
        CType(Me.hgCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCriteria.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgCriteria.Panel.SuspendLayout()
        Me.hgCriteria.SuspendLayout()
        CType(Me.cboMemberStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GroupClient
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
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.cboPlanType)
        Me.gbMain.Panel.Controls.Add(Me.dgRate)
        Me.gbMain.StateNormal.HeaderPrimary.Content.LongText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.gbMain.ValuesPrimary.Heading = resources.GetString("gbMain.ValuesPrimary.Heading")
        Me.gbMain.ValuesPrimary.Image = Nothing
        Me.gbMain.ValuesSecondary.Heading = resources.GetString("gbMain.ValuesSecondary.Heading")
        '
        'cboPlanType
        '
        Me.cboPlanType.AlwaysActive = False
        Me.cboPlanType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlanType.DropDownWidth = 112
        Me.cboPlanType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Standalone
        resources.ApplyResources(Me.cboPlanType, "cboPlanType")
        Me.cboPlanType.Name = "cboPlanType"
        '
        'dgRate
        '
        Me.dgRate.AllowUserToAddRows = False
        Me.dgRate.AllowUserToDeleteRows = False
        Me.dgRate.AllowUserToResizeColumns = False
        Me.dgRate.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgRate, "dgRate")
        Me.dgRate.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgRate.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgRate.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgRate.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgRate.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgRate.HideOuterBorders = True
        Me.dgRate.Name = "dgRate"
        Me.dgRate.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgRate.StandardTab = True
        Me.dgRate.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'hgCriteria
        '
        resources.ApplyResources(Me.hgCriteria, "hgCriteria")
        Me.hgCriteria.HeaderVisibleSecondary = False
        Me.hgCriteria.Name = "hgCriteria"
        '
        'hgCriteria.Panel
        '
        Me.hgCriteria.Panel.Controls.Add(Me.btnLoad)
        Me.hgCriteria.Panel.Controls.Add(Me.cboMemberStatus)
        Me.hgCriteria.Panel.Controls.Add(Me.lblMemberStatus)
        Me.hgCriteria.StateNormal.HeaderPrimary.Content.LongText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.hgCriteria.ValuesPrimary.Description = resources.GetString("hgCriteria.ValuesPrimary.Description")
        Me.hgCriteria.ValuesPrimary.Heading = resources.GetString("hgCriteria.ValuesPrimary.Heading")
        Me.hgCriteria.ValuesPrimary.Image = Nothing
        '
        'btnLoad
        '
        resources.ApplyResources(Me.btnLoad, "btnLoad")
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Values.Text = resources.GetString("btnLoad.Values.Text")
        '
        'cboMemberStatus
        '
        Me.cboMemberStatus.AlwaysActive = False
        Me.cboMemberStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMemberStatus.DropDownWidth = 112
        Me.cboMemberStatus.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Standalone
        resources.ApplyResources(Me.cboMemberStatus, "cboMemberStatus")
        Me.cboMemberStatus.Name = "cboMemberStatus"
        '
        'lblMemberStatus
        '
        resources.ApplyResources(Me.lblMemberStatus, "lblMemberStatus")
        Me.lblMemberStatus.Name = "lblMemberStatus"
        Me.lblMemberStatus.Values.Text = resources.GetString("lblMemberStatus.Values.Text")
        '
        'frmPlanRate_Member
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.hgCriteria)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPlanRate_Member"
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
        CType(Me.hgCriteria.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCriteria.Panel.ResumeLayout(False)
        Me.hgCriteria.Panel.PerformLayout()
        CType(Me.hgCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCriteria.ResumeLayout(False)
        CType(Me.cboMemberStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgRate As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents cboPlanType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents hgCriteria As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents cboMemberStatus As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblMemberStatus As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnLoad As ComponentFactory.Krypton.Toolkit.KryptonButton
#End Region
End Class
