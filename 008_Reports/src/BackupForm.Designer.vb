<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BackupForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BackupForm))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.hgLocation = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.txtPath = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.btnBrowse = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.pbBackUp = New System.Windows.Forms.ProgressBar()
        Me.btnBackup = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.hgHistory = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        CType(Me.hgLocation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgLocation.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgLocation.Panel.SuspendLayout()
        Me.hgLocation.SuspendLayout()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgHistory.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgHistory.Panel.SuspendLayout()
        Me.hgHistory.SuspendLayout()
        Me.SuspendLayout()
        '
        'hgLocation
        '
        resources.ApplyResources(Me.hgLocation, "hgLocation")
        Me.hgLocation.HeaderVisibleSecondary = False
        Me.hgLocation.Name = "hgLocation"
        '
        'hgLocation.Panel
        '
        Me.hgLocation.Panel.Controls.Add(Me.txtPath)
        Me.hgLocation.ValuesPrimary.Heading = resources.GetString("hgLocation.ValuesPrimary.Heading")
        Me.hgLocation.ValuesPrimary.Image = CType(resources.GetObject("hgLocation.ValuesPrimary.Image"), System.Drawing.Image)
        '
        'txtPath
        '
        Me.txtPath.AlwaysActive = False
        Me.txtPath.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnBrowse})
        resources.ApplyResources(Me.txtPath, "txtPath")
        Me.txtPath.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        Me.txtPath.Name = "txtPath"
        '
        'btnBrowse
        '
        Me.btnBrowse.Image = My.Resources.Resources.Browse
        resources.ApplyResources(Me.btnBrowse, "btnBrowse")
        Me.btnBrowse.UniqueName = "D3C37A60F7BC4D7D9677A9207222FA10"
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.ButtonColumnSheet
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.pbBackUp)
        Me.gbButtons.Panel.Controls.Add(Me.btnBackup)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        '
        'pbBackUp
        '
        resources.ApplyResources(Me.pbBackUp, "pbBackUp")
        Me.pbBackUp.Name = "pbBackUp"
        '
        'btnBackup
        '
        resources.ApplyResources(Me.btnBackup, "btnBackup")
        Me.btnBackup.Name = "btnBackup"
        Me.btnBackup.Values.Text = resources.GetString("btnBackup.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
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
        'hgHistory
        '
        resources.ApplyResources(Me.hgHistory, "hgHistory")
        Me.hgHistory.HeaderVisiblePrimary = False
        Me.hgHistory.Name = "hgHistory"
        '
        'hgHistory.Panel
        '
        Me.hgHistory.Panel.Controls.Add(Me.dgList)
        Me.hgHistory.ValuesPrimary.Heading = resources.GetString("hgHistory.ValuesPrimary.Heading")
        Me.hgHistory.ValuesPrimary.Image = Nothing
        Me.hgHistory.ValuesSecondary.Heading = resources.GetString("hgHistory.ValuesSecondary.Heading")
        '
        'BackupForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgHistory)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.hgLocation)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DataBackAndRecovery"
        Me.ShowInTaskbar = False
        CType(Me.hgLocation.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgLocation.Panel.ResumeLayout(False)
        Me.hgLocation.Panel.PerformLayout()
        CType(Me.hgLocation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgLocation.ResumeLayout(False)
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgHistory.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgHistory.Panel.ResumeLayout(False)
        CType(Me.hgHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgHistory.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents hgLocation As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnBackup As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents txtPath As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnBrowse As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents hgHistory As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents pbBackUp As System.Windows.Forms.ProgressBar
End Class
