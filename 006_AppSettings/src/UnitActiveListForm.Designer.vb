Imports ComponentFactory.Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnitActiveListForm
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnitActiveListForm))
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.pnlActive = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.btnAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.btnDeactive = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.btnActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton
        Me.btnEdit = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.chksetUnitActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckSet(Me.components)
        Me.toolTipActive = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.pnlActive, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlActive.SuspendLayout()
        CType(Me.chksetUnitActive, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.HeaderVisiblePrimary = False
        Me.gbMain.Name = "gbMain"
        Me.gbMain.Panel.Controls.Add(Me.dgList)
        Me.gbMain.ValuesPrimary.Image = Nothing
        Me.gbMain.ValuesSecondary.Heading = resources.GetString("gbMain.ValuesSecondary.Heading")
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
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.pnlActive)
        Me.gbButtons.Panel.Controls.Add(Me.btnEdit)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'pnlActive
        '
        Me.pnlActive.Controls.Add(Me.btnAll)
        Me.pnlActive.Controls.Add(Me.btnDeactive)
        Me.pnlActive.Controls.Add(Me.btnActive)
        resources.ApplyResources(Me.pnlActive, "pnlActive")
        Me.pnlActive.Name = "pnlActive"
        '
        'btnAll
        '
        resources.ApplyResources(Me.btnAll, "btnAll")
        Me.btnAll.Name = "btnAll"
        Me.toolTipActive.SetToolTip(Me.btnAll, resources.GetString("btnAll.ToolTip"))
        '
        'btnDeactive
        '
        resources.ApplyResources(Me.btnDeactive, "btnDeactive")
        Me.btnDeactive.Name = "btnDeactive"
        Me.toolTipActive.SetToolTip(Me.btnDeactive, resources.GetString("btnDeactive.ToolTip"))
        '
        'btnActive
        '
        Me.btnActive.Checked = True
        resources.ApplyResources(Me.btnActive, "btnActive")
        Me.btnActive.Name = "btnActive"
        Me.toolTipActive.SetToolTip(Me.btnActive, resources.GetString("btnActive.ToolTip"))
        '
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Values.Text = resources.GetString("btnEdit.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'chksetUnitActive
        '
        Me.chksetUnitActive.CheckButtons.Add(Me.btnAll)
        Me.chksetUnitActive.CheckButtons.Add(Me.btnDeactive)
        Me.chksetUnitActive.CheckButtons.Add(Me.btnActive)
        Me.chksetUnitActive.CheckedButton = Me.btnActive
        '
        'frmToleranceList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmToleranceList"
        Me.ShowInTaskbar = False
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.pnlActive, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlActive.ResumeLayout(False)
        CType(Me.chksetUnitActive, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnEdit As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents pnlActive As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents btnAll As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents btnDeactive As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents btnActive As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents chksetUnitActive As ComponentFactory.Krypton.Toolkit.KryptonCheckSet
    Friend WithEvents toolTipActive As System.Windows.Forms.ToolTip
End Class
