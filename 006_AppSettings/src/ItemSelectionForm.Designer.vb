<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ItemSelectionForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ItemSelectionForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, Global.App.Localization.ProcessMemoryHelper.ResolveName(41996))
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GroupClient
        Me.gbButtons.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(42000)
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, Global.App.Localization.ProcessMemoryHelper.ResolveName(42004))
        Me.btnSave.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(42008)
        Me.btnSave.Values.Text = resources.GetString(Global.App.Localization.ProcessMemoryHelper.ResolveName(42012))
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, Global.App.Localization.ProcessMemoryHelper.ResolveName(42016))
        Me.btnClose.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(42020)
        Me.btnClose.Values.Text = resources.GetString(Global.App.Localization.ProcessMemoryHelper.ResolveName(42024))
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, Global.App.Localization.ProcessMemoryHelper.ResolveName(42028))
        Me.gbMain.HeaderVisiblePrimary = False
        Me.gbMain.HeaderVisibleSecondary = False
        Me.gbMain.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(42032)
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.dgList)
        Me.gbMain.ValuesPrimary.Heading = ""
        Me.gbMain.ValuesPrimary.Image = Nothing
        Me.gbMain.ValuesSecondary.Heading = resources.GetString(Global.App.Localization.ProcessMemoryHelper.ResolveName(42036))
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgList, Global.App.Localization.ProcessMemoryHelper.ResolveName(42040))
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.HideOuterBorders = True
        Me.dgList.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(42044)
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StandardTab = True
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'ItemSelectionForm
        '
        Me.AcceptButton = Me.btnSave
        resources.ApplyResources(Me, Global.App.Localization.ProcessMemoryHelper.ResolveName(42048))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = Global.App.Localization.ProcessMemoryHelper.ResolveName(42052)
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
End Class
