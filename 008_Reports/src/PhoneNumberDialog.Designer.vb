<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PhoneNumberDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PhoneNumberDialog))
        Me.tsMain = New System.Windows.Forms.ToolStrip
        Me.tsBtnBusinessPhoneNo1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnBusinessPhoneNo2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnBusinessFaxNo = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnHomePhoneNo1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnHomePhoneNo2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnHomeFaxNo = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnMobileNo = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnOtherPhoneNo = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnOtherFaxNo = New System.Windows.Forms.ToolStripButton
        Me.cboCountry = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblCountry = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblLocalNo = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCityCode = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.txtCityCode = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtLocalCode = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.hgMain = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtExtension = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblExtension = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.tsMain.SuspendLayout()
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMain.Panel.SuspendLayout()
        Me.hgMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsMain
        '
        resources.ApplyResources(Me.tsMain, "tsMain")
        Me.tsMain.CanOverflow = False
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnBusinessPhoneNo1, Me.ToolStripSeparator1, Me.tsBtnBusinessPhoneNo2, Me.ToolStripSeparator2, Me.tsBtnBusinessFaxNo, Me.ToolStripSeparator3, Me.tsBtnHomePhoneNo1, Me.ToolStripSeparator4, Me.tsBtnHomePhoneNo2, Me.ToolStripSeparator5, Me.tsBtnHomeFaxNo, Me.ToolStripSeparator7, Me.tsBtnMobileNo, Me.ToolStripSeparator9, Me.tsBtnOtherPhoneNo, Me.ToolStripSeparator10, Me.tsBtnOtherFaxNo})
        Me.tsMain.Name = "tsMain"
        '
        'tsBtnBusinessPhoneNo1
        '
        Me.tsBtnBusinessPhoneNo1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnBusinessPhoneNo1, "tsBtnBusinessPhoneNo1")
        Me.tsBtnBusinessPhoneNo1.Name = "tsBtnBusinessPhoneNo1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tsBtnBusinessPhoneNo2
        '
        Me.tsBtnBusinessPhoneNo2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnBusinessPhoneNo2, "tsBtnBusinessPhoneNo2")
        Me.tsBtnBusinessPhoneNo2.Name = "tsBtnBusinessPhoneNo2"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tsBtnBusinessFaxNo
        '
        Me.tsBtnBusinessFaxNo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnBusinessFaxNo, "tsBtnBusinessFaxNo")
        Me.tsBtnBusinessFaxNo.Name = "tsBtnBusinessFaxNo"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'tsBtnHomePhoneNo1
        '
        Me.tsBtnHomePhoneNo1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnHomePhoneNo1, "tsBtnHomePhoneNo1")
        Me.tsBtnHomePhoneNo1.Name = "tsBtnHomePhoneNo1"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'tsBtnHomePhoneNo2
        '
        Me.tsBtnHomePhoneNo2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnHomePhoneNo2, "tsBtnHomePhoneNo2")
        Me.tsBtnHomePhoneNo2.Name = "tsBtnHomePhoneNo2"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'tsBtnHomeFaxNo
        '
        Me.tsBtnHomeFaxNo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnHomeFaxNo, "tsBtnHomeFaxNo")
        Me.tsBtnHomeFaxNo.Name = "tsBtnHomeFaxNo"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'tsBtnMobileNo
        '
        Me.tsBtnMobileNo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnMobileNo, "tsBtnMobileNo")
        Me.tsBtnMobileNo.Name = "tsBtnMobileNo"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'tsBtnOtherPhoneNo
        '
        Me.tsBtnOtherPhoneNo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnOtherPhoneNo, "tsBtnOtherPhoneNo")
        Me.tsBtnOtherPhoneNo.Name = "tsBtnOtherPhoneNo"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
        '
        'tsBtnOtherFaxNo
        '
        Me.tsBtnOtherFaxNo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnOtherFaxNo, "tsBtnOtherFaxNo")
        Me.tsBtnOtherFaxNo.Name = "tsBtnOtherFaxNo"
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
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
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
        'lblCountry
        '
        resources.ApplyResources(Me.lblCountry, "lblCountry")
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Values.Text = resources.GetString("lblCountry.Values.Text")
        '
        'lblLocalNo
        '
        resources.ApplyResources(Me.lblLocalNo, "lblLocalNo")
        Me.lblLocalNo.Name = "lblLocalNo"
        Me.lblLocalNo.Values.Text = resources.GetString("lblLocalNo.Values.Text")
        '
        'lblCityCode
        '
        resources.ApplyResources(Me.lblCityCode, "lblCityCode")
        Me.lblCityCode.Name = "lblCityCode"
        Me.lblCityCode.Values.Text = resources.GetString("lblCityCode.Values.Text")
        '
        'txtCityCode
        '
        Me.txtCityCode.AlwaysActive = False
        Me.txtCityCode.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCityCode, "txtCityCode")
        Me.txtCityCode.Name = "txtCityCode"
        '
        'txtLocalCode
        '
        Me.txtLocalCode.AlwaysActive = False
        Me.txtLocalCode.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtLocalCode, "txtLocalCode")
        Me.txtLocalCode.Name = "txtLocalCode"
        '
        'hgMain
        '
        resources.ApplyResources(Me.hgMain, "hgMain")
        Me.hgMain.HeaderPositionSecondary = ComponentFactory.Krypton.Toolkit.VisualOrientation.Top
        Me.hgMain.Name = "hgMain"
        '
        'hgMain.Panel
        '
        Me.hgMain.Panel.Controls.Add(Me.txtExtension)
        Me.hgMain.Panel.Controls.Add(Me.cboCountry)
        Me.hgMain.Panel.Controls.Add(Me.txtLocalCode)
        Me.hgMain.Panel.Controls.Add(Me.txtCityCode)
        Me.hgMain.Panel.Controls.Add(Me.lblExtension)
        Me.hgMain.Panel.Controls.Add(Me.lblCountry)
        Me.hgMain.Panel.Controls.Add(Me.lblCityCode)
        Me.hgMain.Panel.Controls.Add(Me.lblLocalNo)
        Me.hgMain.StateCommon.HeaderPrimary.HeaderPadding = New System.Windows.Forms.Padding(-1, -2, -1, -1)
        Me.hgMain.ValuesPrimary.Heading = resources.GetString("hgMain.ValuesPrimary.Heading")
        Me.hgMain.ValuesPrimary.Image = Nothing
        Me.hgMain.ValuesSecondary.Description = resources.GetString("hgMain.ValuesSecondary.Description")
        Me.hgMain.ValuesSecondary.Heading = resources.GetString("hgMain.ValuesSecondary.Heading")
        '
        'txtExtension
        '
        Me.txtExtension.AlwaysActive = False
        Me.txtExtension.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtExtension, "txtExtension")
        Me.txtExtension.Name = "txtExtension"
        '
        'lblExtension
        '
        resources.ApplyResources(Me.lblExtension, "lblExtension")
        Me.lblExtension.Name = "lblExtension"
        Me.lblExtension.Values.Text = resources.GetString("lblExtension.Values.Text")
        '
        'PhoneNumberDialog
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
        Me.Name = "PhoneNumberDialog"
        Me.ShowInTaskbar = False
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.hgMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.Panel.ResumeLayout(False)
        Me.hgMain.Panel.PerformLayout()
        CType(Me.hgMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnBusinessPhoneNo1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnBusinessPhoneNo2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnBusinessFaxNo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnHomePhoneNo1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnHomePhoneNo2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnHomeFaxNo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnMobileNo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnOtherPhoneNo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnOtherFaxNo As System.Windows.Forms.ToolStripButton
    Friend WithEvents cboCountry As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblCountry As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblLocalNo As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCityCode As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtCityCode As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtLocalCode As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents hgMain As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblExtension As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtExtension As ComponentFactory.Krypton.Toolkit.KryptonTextBox
End Class
