<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddressEditForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddressEditForm))
        Me.tsMain = New System.Windows.Forms.ToolStrip
        Me.tsBtnBusinessAdd = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnHomeAdd = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnOtherAdd = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.hgMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtZip = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.btnGetZipData = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.cboCountry = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtStreet = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblCity = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblStreet = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblstateProvince = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCountry = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblZipCode = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.tsMain.SuspendLayout()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMain.Panel.SuspendLayout()
        Me.hgMain.SuspendLayout()
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsMain
        '
        resources.ApplyResources(Me.tsMain, "tsMain")
        Me.tsMain.CanOverflow = False
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnBusinessAdd, Me.ToolStripSeparator1, Me.tsBtnHomeAdd, Me.ToolStripSeparator2, Me.tsBtnOtherAdd, Me.ToolStripSeparator3})
        Me.tsMain.Name = "tsMain"
        '
        'tsBtnBusinessAdd
        '
        Me.tsBtnBusinessAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnBusinessAdd, "tsBtnBusinessAdd")
        Me.tsBtnBusinessAdd.Name = "tsBtnBusinessAdd"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tsBtnHomeAdd
        '
        Me.tsBtnHomeAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnHomeAdd, "tsBtnHomeAdd")
        Me.tsBtnHomeAdd.Name = "tsBtnHomeAdd"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tsBtnOtherAdd
        '
        Me.tsBtnOtherAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnOtherAdd, "tsBtnOtherAdd")
        Me.tsBtnOtherAdd.Name = "tsBtnOtherAdd"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'hgMain
        '
        resources.ApplyResources(Me.hgMain, "hgMain")
        Me.hgMain.HeaderPositionSecondary = ComponentFactory.Krypton.Toolkit.VisualOrientation.Top
        Me.hgMain.HeaderVisibleSecondary = False
        Me.hgMain.Name = "hgMain"
        '
        'hgMain.Panel
        '
        Me.hgMain.Panel.Controls.Add(Me.txtZip)
        Me.hgMain.Panel.Controls.Add(Me.txtState)
        Me.hgMain.Panel.Controls.Add(Me.cboCountry)
        Me.hgMain.Panel.Controls.Add(Me.txtStreet)
        Me.hgMain.Panel.Controls.Add(Me.txtCity)
        Me.hgMain.Panel.Controls.Add(Me.lblCity)
        Me.hgMain.Panel.Controls.Add(Me.lblStreet)
        Me.hgMain.Panel.Controls.Add(Me.lblstateProvince)
        Me.hgMain.Panel.Controls.Add(Me.lblCountry)
        Me.hgMain.Panel.Controls.Add(Me.lblZipCode)
        Me.hgMain.ValuesPrimary.Heading = resources.GetString("hgMain.ValuesPrimary.Heading")
        Me.hgMain.ValuesPrimary.Image = Nothing
        '
        'txtZip
        '
        Me.txtZip.AlwaysActive = False
        Me.txtZip.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnGetZipData})
        Me.txtZip.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtZip, "txtZip")
        Me.txtZip.Name = "txtZip"
        '
        'btnGetZipData
        '
        resources.ApplyResources(Me.btnGetZipData, "btnGetZipData")
        Me.btnGetZipData.UniqueName = "6D668DFD5D3847D801400997FE714EBF"
        '
        'txtState
        '
        Me.txtState.AlwaysActive = False
        Me.txtState.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtState, "txtState")
        Me.txtState.Name = "txtState"
        '
        'cboCountry
        '
        Me.cboCountry.AlwaysActive = False
        Me.cboCountry.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCountry.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCountry.DropDownWidth = 300
        Me.cboCountry.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboCountry, "cboCountry")
        Me.cboCountry.Name = "cboCountry"
        '
        'txtStreet
        '
        Me.txtStreet.AlwaysActive = False
        Me.txtStreet.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtStreet, "txtStreet")
        Me.txtStreet.Name = "txtStreet"
        '
        'txtCity
        '
        Me.txtCity.AlwaysActive = False
        Me.txtCity.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCity, "txtCity")
        Me.txtCity.Name = "txtCity"
        '
        'lblCity
        '
        resources.ApplyResources(Me.lblCity, "lblCity")
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Values.Text = resources.GetString("lblCity.Values.Text")
        '
        'lblStreet
        '
        resources.ApplyResources(Me.lblStreet, "lblStreet")
        Me.lblStreet.Name = "lblStreet"
        Me.lblStreet.Values.Text = resources.GetString("lblStreet.Values.Text")
        '
        'lblstateProvince
        '
        resources.ApplyResources(Me.lblstateProvince, "lblstateProvince")
        Me.lblstateProvince.Name = "lblstateProvince"
        Me.lblstateProvince.Values.Text = resources.GetString("lblstateProvince.Values.Text")
        '
        'lblCountry
        '
        resources.ApplyResources(Me.lblCountry, "lblCountry")
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Values.Text = resources.GetString("lblCountry.Values.Text")
        '
        'lblZipCode
        '
        resources.ApplyResources(Me.lblZipCode, "lblZipCode")
        Me.lblZipCode.Name = "lblZipCode"
        Me.lblZipCode.Values.Text = resources.GetString("lblZipCode.Values.Text")
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GroupLowProfile
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnOK)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Values.Text = resources.GetString("btnOK.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'AddressEditForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgMain)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.tsMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NewAddress"
        Me.ShowInTaskbar = False
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.Panel.ResumeLayout(False)
        Me.hgMain.Panel.PerformLayout()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.ResumeLayout(False)
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnBusinessAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnHomeAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnOtherAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents hgMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblstateProvince As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtState As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblCountry As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCity As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblStreet As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtStreet As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtCity As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblZipCode As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtZip As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnGetZipData As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents cboCountry As ComponentFactory.Krypton.Toolkit.KryptonComboBox
End Class
