Imports ComponentFactory.Krypton.Toolkit
Imports System.Resources

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExtensionManagerForm
    Inherits KryptonForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExtensionManagerForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.lblExtension = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtExtension = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnUpdate = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnDelete = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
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
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.lblExtension)
        Me.gbButtons.Panel.Controls.Add(Me.txtExtension)
        Me.gbButtons.Panel.Controls.Add(Me.btnAdd)
        Me.gbButtons.Panel.Controls.Add(Me.btnUpdate)
        Me.gbButtons.Panel.Controls.Add(Me.btnClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnDelete)
        '
        'lblExtension
        '
        resources.ApplyResources(Me.lblExtension, "lblExtension")
        Me.lblExtension.Name = "lblExtension"
        Me.lblExtension.Values.Text = resources.GetString("lblExtension.Values.Text")
        '
        'txtExtension
        '
        resources.ApplyResources(Me.txtExtension, "txtExtension")
        Me.txtExtension.Name = "txtExtension"
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Values.Text = resources.GetString("btnAdd.Values.Text")
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Values.Text = resources.GetString("btnUpdate.Values.Text")
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Values.Text = resources.GetString("btnDelete.Values.Text")
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.HeaderVisiblePrimary = False
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.chkAll)
        Me.gbMain.Panel.Controls.Add(Me.dgList)
        Me.gbMain.ValuesPrimary.Heading = resources.GetString("gbMain.ValuesPrimary.Heading")
        Me.gbMain.ValuesPrimary.Image = Nothing
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Values.Text = resources.GetString("chkAll.Values.Text")
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgList, "dgList")
        Me.dgList.HideOuterBorders = True
        Me.dgList.Name = "dgList"
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StandardTab = True
        Me.dgList.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgList.StateCommon.BackStyle = CType(40, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        '
        'ExtensionManagerForm
        '
        Me.AcceptButton = Me.btnAdd
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExtensionManagerForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        Me.gbButtons.Panel.PerformLayout()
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
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnDelete As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnUpdate As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnAdd As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents txtExtension As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblExtension As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
