<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StaySelectionForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StaySelectionForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.lblSharedStay = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.btnSelect = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbHistory = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.btn3Stay = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btn5Stay = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btn10Stay = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.btnAllStay = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.dgStayHistory = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.btnNoStay = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbHistory.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbHistory.Panel.SuspendLayout()
        Me.gbHistory.SuspendLayout()
        CType(Me.dgStayHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTop.Panel.SuspendLayout()
        Me.gbTop.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelAlternate
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.KryptonLabel1)
        Me.gbButtons.Panel.Controls.Add(Me.lblSharedStay)
        Me.gbButtons.Panel.Controls.Add(Me.btnSelect)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'lblSharedStay
        '
        resources.ApplyResources(Me.lblSharedStay, "lblSharedStay")
        Me.lblSharedStay.Name = "lblSharedStay"
        Me.lblSharedStay.Values.Text = resources.GetString("lblSharedStay.Values.Text")
        '
        'btnSelect
        '
        resources.ApplyResources(Me.btnSelect, "btnSelect")
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Values.Text = resources.GetString("btnSelect.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'gbHistory
        '
        Me.gbHistory.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnNoStay, Me.btn3Stay, Me.btn5Stay, Me.btn10Stay, Me.btnAllStay})
        resources.ApplyResources(Me.gbHistory, "gbHistory")
        Me.gbHistory.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.gbHistory.HeaderVisibleSecondary = False
        Me.gbHistory.Name = "gbHistory"
        '
        'gbHistory.Panel
        '
        Me.gbHistory.Panel.Controls.Add(Me.dgStayHistory)
        Me.gbHistory.ValuesPrimary.Heading = resources.GetString("gbHistory.ValuesPrimary.Heading")
        Me.gbHistory.ValuesPrimary.Image = Nothing
        Me.gbHistory.ValuesSecondary.Heading = resources.GetString("gbHistory.ValuesSecondary.Heading")
        '
        'btn3Stay
        '
        resources.ApplyResources(Me.btn3Stay, "btn3Stay")
        Me.btn3Stay.UniqueName = "c4c28b104c6043f8bd830793747f2048"
        '
        'btn5Stay
        '
        resources.ApplyResources(Me.btn5Stay, "btn5Stay")
        Me.btn5Stay.UniqueName = "5fd83454105a4beda11b6a8c09cdbd88"
        '
        'btn10Stay
        '
        resources.ApplyResources(Me.btn10Stay, "btn10Stay")
        Me.btn10Stay.UniqueName = "31e3385bf6e8457c8c9c55a3fb31475a"
        '
        'btnAllStay
        '
        resources.ApplyResources(Me.btnAllStay, "btnAllStay")
        Me.btnAllStay.UniqueName = "0eb980f5687c427da28575615253a9e6"
        '
        'dgStayHistory
        '
        Me.dgStayHistory.AllowUserToAddRows = False
        Me.dgStayHistory.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgStayHistory, "dgStayHistory")
        Me.dgStayHistory.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgStayHistory.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgStayHistory.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgStayHistory.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgStayHistory.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgStayHistory.HideOuterBorders = True
        Me.dgStayHistory.Name = "dgStayHistory"
        Me.dgStayHistory.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgStayHistory.StandardTab = True
        Me.dgStayHistory.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'gbTop
        '
        resources.ApplyResources(Me.gbTop, "gbTop")
        Me.gbTop.Name = "gbTop"
        '
        'gbTop.Panel
        '
        Me.gbTop.Panel.Controls.Add(Me.dgList)
        Me.gbTop.ValuesPrimary.Heading = resources.GetString("gbTop.ValuesPrimary.Heading")
        Me.gbTop.ValuesPrimary.Image = Nothing
        Me.gbTop.ValuesSecondary.Heading = resources.GetString("gbTop.ValuesSecondary.Heading")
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
        'btnNoStay
        '
        resources.ApplyResources(Me.btnNoStay, "btnNoStay")
        Me.btnNoStay.UniqueName = "b36e3bcbdcf24a23805cc61be6cf1c70"
        '
        'KryptonLabel1
        '
        resources.ApplyResources(Me.KryptonLabel1, "KryptonLabel1")
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.Values.Text = resources.GetString("KryptonLabel1.Values.Text")
        '
        'RegistrationDetailsForm
        '
        Me.AcceptButton = Me.btnSelect
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbTop)
        Me.Controls.Add(Me.gbHistory)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegistrationDetailsForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbHistory.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbHistory.Panel.ResumeLayout(False)
        CType(Me.gbHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbHistory.ResumeLayout(False)
        CType(Me.dgStayHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.Panel.ResumeLayout(False)
        CType(Me.gbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTop.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSelect As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbHistory As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents gbTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btn3Stay As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btn5Stay As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btn10Stay As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnAllStay As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents dgStayHistory As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents lblSharedStay As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnNoStay As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents KryptonLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
