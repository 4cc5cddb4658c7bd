<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GuestListForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GuestListForm))
        Me.pnlButtons = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.btnOk = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.pnlTop = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.btnSearch = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.txtLastName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblLastName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtFirstName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblFirstName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.pnlFill = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.hgGuestList = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        CType(Me.pnlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.pnlFill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFill.SuspendLayout()
        CType(Me.hgGuestList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgGuestList.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgGuestList.Panel.SuspendLayout()
        Me.hgGuestList.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnOk)
        Me.pnlButtons.Controls.Add(Me.btnClose)
        resources.ApplyResources(Me.pnlButtons, Resources2.StringTable.GetString2(356500))
        Me.pnlButtons.Name = Resources2.StringTable.GetString2(356504)
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        resources.ApplyResources(Me.btnOk, Resources2.StringTable.GetString2(356508))
        Me.btnOk.Name = Resources2.StringTable.GetString2(356512)
        Me.btnOk.Values.Text = resources.GetString(Resources2.StringTable.GetString2(356516))
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, Resources2.StringTable.GetString2(356520))
        Me.btnClose.Name = Resources2.StringTable.GetString2(356524)
        Me.btnClose.Values.Text = resources.GetString(Resources2.StringTable.GetString2(356528))
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.txtFirstName)
        Me.pnlTop.Controls.Add(Me.lblFirstName)
        Me.pnlTop.Controls.Add(Me.txtLastName)
        Me.pnlTop.Controls.Add(Me.lblLastName)
        Me.pnlTop.Controls.Add(Me.btnSearch)
        resources.ApplyResources(Me.pnlTop, Resources2.StringTable.GetString2(356532))
        Me.pnlTop.Name = Resources2.StringTable.GetString2(356536)
        Me.pnlTop.StateCommon.Color1 = System.Drawing.Color.White
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, Resources2.StringTable.GetString2(356540))
        Me.btnSearch.Name = Resources2.StringTable.GetString2(356544)
        Me.btnSearch.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnSearch.Values.Text = resources.GetString(Resources2.StringTable.GetString2(356548))
        '
        'txtLastName
        '
        Me.txtLastName.AlwaysActive = False
        Me.txtLastName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtLastName, Resources2.StringTable.GetString2(356552))
        Me.txtLastName.Name = Resources2.StringTable.GetString2(356556)
        '
        'lblLastName
        '
        resources.ApplyResources(Me.lblLastName, Resources2.StringTable.GetString2(356560))
        Me.lblLastName.Name = Resources2.StringTable.GetString2(356564)
        Me.lblLastName.Values.Text = resources.GetString(Resources2.StringTable.GetString2(356568))
        '
        'txtFirstName
        '
        Me.txtFirstName.AlwaysActive = False
        Me.txtFirstName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFirstName, Resources2.StringTable.GetString2(356572))
        Me.txtFirstName.Name = Resources2.StringTable.GetString2(356576)
        '
        'lblFirstName
        '
        resources.ApplyResources(Me.lblFirstName, Resources2.StringTable.GetString2(356580))
        Me.lblFirstName.Name = Resources2.StringTable.GetString2(356584)
        Me.lblFirstName.Values.Text = resources.GetString(Resources2.StringTable.GetString2(356588))
        '
        'pnlFill
        '
        Me.pnlFill.Controls.Add(Me.hgGuestList)
        resources.ApplyResources(Me.pnlFill, Resources2.StringTable.GetString2(356592))
        Me.pnlFill.Name = Resources2.StringTable.GetString2(356596)
        '
        'hgGuestList
        '
        resources.ApplyResources(Me.hgGuestList, Resources2.StringTable.GetString2(356600))
        Me.hgGuestList.Name = Resources2.StringTable.GetString2(356604)
        Me.hgGuestList.Panel.Controls.Add(Me.dgList)
        Me.hgGuestList.ValuesPrimary.Heading = resources.GetString(Resources2.StringTable.GetString2(356608))
        Me.hgGuestList.ValuesPrimary.Image = Nothing
        Me.hgGuestList.ValuesSecondary.Heading = resources.GetString(Resources2.StringTable.GetString2(356612))
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgList, Resources2.StringTable.GetString2(356616))
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.Name = Resources2.StringTable.GetString2(356620)
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StandardTab = True
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'GuestListForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, Resources2.StringTable.GetString2(356624))
        Me.Controls.Add(Me.pnlFill)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = Resources2.StringTable.GetString2(356628)
        Me.ShowInTaskbar = False
        CType(Me.pnlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.pnlFill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFill.ResumeLayout(False)
        CType(Me.hgGuestList.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestList.Panel.ResumeLayout(False)
        CType(Me.hgGuestList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgGuestList.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlButtons As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents btnOk As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents pnlTop As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents btnSearch As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents txtLastName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblLastName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtFirstName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblFirstName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents pnlFill As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents hgGuestList As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
End Class
