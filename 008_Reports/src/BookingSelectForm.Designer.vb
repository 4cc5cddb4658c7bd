<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BookingSelectForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BookingSelectForm))
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.lblNotification = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.hgMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboUnitName = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMain.Panel.SuspendLayout()
        Me.hgMain.SuspendLayout()
        CType(Me.cboUnitName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButton
        '
        resources.ApplyResources(Me.gbButton, "gbButton")
        Me.gbButton.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButton.Name = "gbButton"
        '
        'gbButton.Panel
        '
        Me.gbButton.Panel.Controls.Add(Me.lblNotification)
        Me.gbButton.Panel.Controls.Add(Me.btnOK)
        Me.gbButton.Panel.Controls.Add(Me.btnClose)
        '
        'lblNotification
        '
        resources.ApplyResources(Me.lblNotification, "lblNotification")
        Me.lblNotification.Name = "lblNotification"
        Me.lblNotification.StateCommon.ShortText.Color1 = System.Drawing.Color.Red
        Me.lblNotification.Values.Text = resources.GetString("lblNotification.Values.Text")
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Values.Text = resources.GetString("btnOK.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'hgMain
        '
        resources.ApplyResources(Me.hgMain, "hgMain")
        Me.hgMain.Name = "hgMain"
        '
        'hgMain.Panel
        '
        Me.hgMain.Panel.Controls.Add(Me.cboUnitName)
        Me.hgMain.Panel.Controls.Add(Me.dgList)
        Me.hgMain.ValuesPrimary.Image = Nothing
        Me.hgMain.ValuesSecondary.Heading = resources.GetString("hgMain.ValuesSecondary.Heading")
        '
        'cboUnitName
        '
        Me.cboUnitName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitName.DropDownWidth = 200
        Me.cboUnitName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboUnitName, "cboUnitName")
        Me.cboUnitName.Name = "cboUnitName"
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        Me.dgList.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgList, "dgList")
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.HideOuterBorders = True
        Me.dgList.MultiSelect = False
        Me.dgList.Name = "dgList"
        Me.dgList.RowHeadersVisible = False
        Me.dgList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgList.StateCommon.BackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        '
        'BookingSelectForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgMain)
        Me.Controls.Add(Me.gbButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BookingSelectForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        Me.gbButton.Panel.PerformLayout()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.Panel.ResumeLayout(False)
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.ResumeLayout(False)
        CType(Me.cboUnitName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents hgMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents cboUnitName As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblNotification As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
