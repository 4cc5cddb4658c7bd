#Region "Namespaces"
Imports ComponentFactory.Krypton.Toolkit
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StayHistoryDialog
    Inherits KryptonForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StayHistoryDialog))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnSelect = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbHistory = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btn3Stay = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btn5Stay = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btn10Stay = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnAllStay = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.dgStayHistory = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.gbTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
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
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSelect)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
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
        Me.gbHistory.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btn3Stay, Me.btn5Stay, Me.btn10Stay, Me.btnAllStay})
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
        Me.btn3Stay.UniqueName = "5b65de23a27d4618895dfe5d51edd4e4"
        '
        'btn5Stay
        '
        resources.ApplyResources(Me.btn5Stay, "btn5Stay")
        Me.btn5Stay.UniqueName = "dc87759b8b144018b439c037b11c6105"
        '
        'btn10Stay
        '
        resources.ApplyResources(Me.btn10Stay, "btn10Stay")
        Me.btn10Stay.UniqueName = "f484457f8bfb43b38f9fdf548dcde321"
        '
        'btnAllStay
        '
        resources.ApplyResources(Me.btnAllStay, "btnAllStay")
        Me.btnAllStay.UniqueName = "0c5673a2bfb24262b553c354df72c9b3"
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
        'StayHistoryDialog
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
        Me.Name = "KryptonSearchedStayForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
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

    Friend WithEvents gbButtons As KryptonGroup
    Friend WithEvents btnSelect As KryptonButton
    Friend WithEvents btnClose As KryptonButton
    Friend WithEvents gbHistory As KryptonHeaderGroup
    Friend WithEvents gbTop As KryptonHeaderGroup
    Friend WithEvents btn3Stay As ButtonSpecHeaderGroup
    Friend WithEvents btn5Stay As ButtonSpecHeaderGroup
    Friend WithEvents btn10Stay As ButtonSpecHeaderGroup
    Friend WithEvents btnAllStay As ButtonSpecHeaderGroup
    Friend WithEvents dgStayHistory As KryptonDataGridView
    Friend WithEvents dgList As KryptonDataGridView
End Class
