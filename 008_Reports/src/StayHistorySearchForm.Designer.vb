<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StayHistorySearchForm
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

    Friend WithEvents dgStayHistory As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents pnlBottom As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents btnSelect As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents pnlTop As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents hgSearchResults As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StayHistorySearchForm))
        Me.dgStayHistory = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.pnlBottom = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.btnSelect = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.pnlTop = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.hgSearchResults = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        
        CType(Me.dgStayHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.hgSearchResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgSearchResults.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgSearchResults.Panel.SuspendLayout()
        Me.hgSearchResults.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgStayHistory
        '
        Me.dgStayHistory.AllowUserToAddRows = False
        Me.dgStayHistory.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgStayHistory, Resources2.StringTable.GetString2(199192))
        Me.dgStayHistory.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgStayHistory.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgStayHistory.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgStayHistory.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgStayHistory.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgStayHistory.HideOuterBorders = True
        Me.dgStayHistory.Name = Resources2.StringTable.GetString2(199196)
        Me.dgStayHistory.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgStayHistory.StandardTab = True
        Me.dgStayHistory.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnSelect)
        Me.pnlBottom.Controls.Add(Me.btnClose)
        resources.ApplyResources(Me.pnlBottom, Resources2.StringTable.GetString2(199200))
        Me.pnlBottom.Name = Resources2.StringTable.GetString2(199204)
        '
        'btnSelect
        '
        resources.ApplyResources(Me.btnSelect, Resources2.StringTable.GetString2(199208))
        Me.btnSelect.Name = Resources2.StringTable.GetString2(199212)
        Me.btnSelect.Values.Text = resources.GetString(Resources2.StringTable.GetString2(199216))
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, Resources2.StringTable.GetString2(199220))
        Me.btnClose.Name = Resources2.StringTable.GetString2(199224)
        Me.btnClose.Values.Text = resources.GetString(Resources2.StringTable.GetString2(199228))
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.hgSearchResults)
        resources.ApplyResources(Me.pnlTop, Resources2.StringTable.GetString2(199232))
        Me.pnlTop.Name = Resources2.StringTable.GetString2(199236)
        '
        'hgSearchResults
        '
        resources.ApplyResources(Me.hgSearchResults, Resources2.StringTable.GetString2(199240))
        Me.hgSearchResults.Name = Resources2.StringTable.GetString2(199244)
        '
        'hgSearchResults.Panel
        '
        Me.hgSearchResults.Panel.Controls.Add(Me.dgList)
        Me.hgSearchResults.ValuesPrimary.Heading = resources.GetString(Resources2.StringTable.GetString2(199248))
        Me.hgSearchResults.ValuesPrimary.Image = Nothing
        Me.hgSearchResults.ValuesSecondary.Heading = resources.GetString(Resources2.StringTable.GetString2(199252))
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgList, Resources2.StringTable.GetString2(199256))
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.MultiSelect = False
        Me.dgList.Name = Resources2.StringTable.GetString2(199260)
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StandardTab = True
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'StayHistorySearchForm
        '
        Me.AcceptButton = Me.btnSelect
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, Resources2.StringTable.GetString2(199264))
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = Resources2.StringTable.GetString2(199268)
        Me.ShowInTaskbar = False
        
        CType(Me.dgStayHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        CType(Me.hgSearchResults.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSearchResults.Panel.ResumeLayout(False)
        CType(Me.hgSearchResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgSearchResults.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
