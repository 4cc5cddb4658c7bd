<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddressEditForm2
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddressEditForm2))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lbState = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbCity = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblStreet = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.txtStreet = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.gbGrid = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.chkIsPrimaryAddress = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.cboCountry = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblCountry = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.ZipTextBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.KryptonLabel2 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        Me.btnPhone = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        Me.btnAddFax = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        Me.btnAddEmail = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.gbGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbGrid.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGrid.Panel.SuspendLayout()
        Me.gbGrid.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbState
        '
        resources.ApplyResources(Me.lbState, "lbState")
        Me.lbState.Name = "lbState"
        Me.lbState.Values.Text = resources.GetString("lbState.Values.Text")
        '
        'lbCity
        '
        resources.ApplyResources(Me.lbCity, "lbCity")
        Me.lbCity.Name = "lbCity"
        Me.lbCity.Values.Text = resources.GetString("lbCity.Values.Text")
        '
        'txtCity
        '
        Me.txtCity.AlwaysActive = False
        Me.txtCity.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCity, "txtCity")
        Me.txtCity.Name = "txtCity"
        '
        'lblStreet
        '
        resources.ApplyResources(Me.lblStreet, "lblStreet")
        Me.lblStreet.Name = "lblStreet"
        Me.lblStreet.Values.Text = resources.GetString("lblStreet.Values.Text")
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.InputControlStandalone
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnSave)
        Me.gbButtons.Panel.Controls.Add(Me.btnSaveClose)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Values.Text = resources.GetString("btnSave.Values.Text")
        '
        'btnSaveClose
        '
        resources.ApplyResources(Me.btnSaveClose, "btnSaveClose")
        Me.btnSaveClose.Name = "btnSaveClose"
        Me.btnSaveClose.Values.Text = resources.GetString("btnSaveClose.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'txtStreet
        '
        Me.txtStreet.AlwaysActive = False
        Me.txtStreet.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtStreet, "txtStreet")
        Me.txtStreet.Name = "txtStreet"
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.gbGrid)
        Me.gbMain.Panel.Controls.Add(Me.chkIsPrimaryAddress)
        Me.gbMain.Panel.Controls.Add(Me.cboCountry)
        Me.gbMain.Panel.Controls.Add(Me.lblCountry)
        Me.gbMain.Panel.Controls.Add(Me.ZipTextBox)
        Me.gbMain.Panel.Controls.Add(Me.txtState)
        Me.gbMain.Panel.Controls.Add(Me.lbState)
        Me.gbMain.Panel.Controls.Add(Me.lbCity)
        Me.gbMain.Panel.Controls.Add(Me.txtCity)
        Me.gbMain.Panel.Controls.Add(Me.txtStreet)
        Me.gbMain.Panel.Controls.Add(Me.lblStreet)
        Me.gbMain.Panel.Controls.Add(Me.KryptonLabel2)
        '
        'gbGrid
        '
        resources.ApplyResources(Me.gbGrid, "gbGrid")
        Me.gbGrid.Name = "gbGrid"
        '
        'gbGrid.Panel
        '
        Me.gbGrid.Panel.Controls.Add(Me.dgList)
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgList, "dgList")
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.ControlRibbon
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.HideOuterBorders = True
        Me.dgList.Name = "dgList"
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StandardTab = True
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
        Me.dgList.StateNormal.HeaderRow.Back.Image = CType(resources.GetObject("dgList.StateNormal.HeaderRow.Back.Image"), System.Drawing.Image)
        '
        'chkIsPrimaryAddress
        '
        resources.ApplyResources(Me.chkIsPrimaryAddress, "chkIsPrimaryAddress")
        Me.chkIsPrimaryAddress.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkIsPrimaryAddress.Name = "chkIsPrimaryAddress"
        Me.chkIsPrimaryAddress.Values.Text = resources.GetString("chkIsPrimaryAddress.Values.Text")
        '
        'cboCountry
        '
        Me.cboCountry.AlwaysActive = False
        Me.cboCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCountry.DropDownWidth = 195
        Me.cboCountry.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCountry, "cboCountry")
        Me.cboCountry.Name = "cboCountry"
        '
        'lblCountry
        '
        resources.ApplyResources(Me.lblCountry, "lblCountry")
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Values.Text = resources.GetString("lblCountry.Values.Text")
        '
        'ZipTextBox
        '
        Me.ZipTextBox.AlwaysActive = False
        Me.ZipTextBox.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.ZipTextBox, "txtZip")
        Me.ZipTextBox.Name = "txtZip"
        '
        'txtState
        '
        Me.txtState.AlwaysActive = False
        Me.txtState.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtState, "txtState")
        Me.txtState.Name = "txtState"
        '
        'KryptonLabel2
        '
        resources.ApplyResources(Me.KryptonLabel2, "KryptonLabel2")
        Me.KryptonLabel2.Name = "KryptonLabel2"
        Me.KryptonLabel2.Values.Text = resources.GetString("KryptonLabel2.Values.Text")
        '
        'hdrTitle
        '
        Me.hdrTitle.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnPhone, Me.btnAddFax, Me.btnAddEmail})
        resources.ApplyResources(Me.hdrTitle, "hdrTitle")
        Me.hdrTitle.Name = "hdrTitle"
        Me.hdrTitle.Values.Description = resources.GetString("hdrTitle.Values.Description")
        Me.hdrTitle.Values.Heading = resources.GetString("hdrTitle.Values.Heading")
        Me.hdrTitle.Values.Image = Nothing
        '
        'btnPhone
        '
        resources.ApplyResources(Me.btnPhone, "btnPhone")
        Me.btnPhone.UniqueName = "8362E661DF734E437C8B7515EF10371C"
        '
        'btnAddFax
        '
        resources.ApplyResources(Me.btnAddFax, "btnAddFax")
        Me.btnAddFax.UniqueName = "834DD2FCCE92400703F22EFA3176455F"
        '
        'btnAddEmail
        '
        resources.ApplyResources(Me.btnAddEmail, "btnAddEmail")
        Me.btnAddEmail.UniqueName = "810E15ED795AA4DDA2D060B69674A0DA"
        '
        'AddressEditForm2
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.hdrTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AddressEditForm2"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        Me.gbMain.Panel.PerformLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.gbGrid.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGrid.Panel.ResumeLayout(False)
        CType(Me.gbGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGrid.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lbState As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbCity As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtCity As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblStreet As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents txtStreet As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents txtState As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents KryptonLabel2 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCountry As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents ZipTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboCountry As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkIsPrimaryAddress As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents btnPhone As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents btnAddFax As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents btnAddEmail As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents gbGrid As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
End Class
