<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GuestDetailsDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GuestDetailsDialog))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.cboGuestCategory = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.btnAddGuestCatagory = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        Me.lblGuestCategory = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.dtpBirthDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.lblGreetingLetter = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblNationality = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblGender = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblBirthDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblSuffix = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblLast = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblFirstName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblTitle = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.cboGreetingAddress = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboGreetingLetter = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.txtNationality = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.cboGender = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.cboSuffix = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.txtLast = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtMiddle = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtFirstName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.cboTitle = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblGreetingAddress = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblMiddle = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.cboGuestCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboGreetingAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboGreetingLetter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboGender, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSuffix, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelClient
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
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, "hdrTitle")
        Me.hdrTitle.Name = "hdrTitle"
        Me.hdrTitle.Values.Description = resources.GetString("hdrTitle.Values.Description")
        Me.hdrTitle.Values.Heading = resources.GetString("hdrTitle.Values.Heading")
        Me.hdrTitle.Values.Image = Nothing
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        Me.gbMain.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.ProfessionalOffice2003
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.cboGreetingAddress)
        Me.gbMain.Panel.Controls.Add(Me.cboGreetingLetter)
        Me.gbMain.Panel.Controls.Add(Me.cboGuestCategory)
        Me.gbMain.Panel.Controls.Add(Me.txtNationality)
        Me.gbMain.Panel.Controls.Add(Me.cboGender)
        Me.gbMain.Panel.Controls.Add(Me.txtLast)
        Me.gbMain.Panel.Controls.Add(Me.txtMiddle)
        Me.gbMain.Panel.Controls.Add(Me.txtFirstName)
        Me.gbMain.Panel.Controls.Add(Me.cboTitle)
        Me.gbMain.Panel.Controls.Add(Me.lblGuestCategory)
        Me.gbMain.Panel.Controls.Add(Me.dtpBirthDate)
        Me.gbMain.Panel.Controls.Add(Me.lblGreetingLetter)
        Me.gbMain.Panel.Controls.Add(Me.lblNationality)
        Me.gbMain.Panel.Controls.Add(Me.lblGender)
        Me.gbMain.Panel.Controls.Add(Me.lblBirthDate)
        Me.gbMain.Panel.Controls.Add(Me.lblSuffix)
        Me.gbMain.Panel.Controls.Add(Me.lblLast)
        Me.gbMain.Panel.Controls.Add(Me.lblFirstName)
        Me.gbMain.Panel.Controls.Add(Me.lblTitle)
        Me.gbMain.Panel.Controls.Add(Me.cboSuffix)
        Me.gbMain.Panel.Controls.Add(Me.lblGreetingAddress)
        Me.gbMain.Panel.Controls.Add(Me.lblMiddle)
        '
        'cboGuestCategory
        '
        Me.cboGuestCategory.AlwaysActive = False
        Me.cboGuestCategory.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.btnAddGuestCatagory})
        Me.cboGuestCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGuestCategory.DropDownWidth = 121
        Me.cboGuestCategory.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboGuestCategory, "cboGuestCategory")
        Me.cboGuestCategory.Name = "cboGuestCategory"
        '
        'btnAddGuestCatagory
        '
        resources.ApplyResources(Me.btnAddGuestCatagory, "btnAddGuestCatagory")
        Me.btnAddGuestCatagory.UniqueName = "c3d1a8ccb7044d12a62108279b99b25c"
        '
        'lblGuestCategory
        '
        resources.ApplyResources(Me.lblGuestCategory, "lblGuestCategory")
        Me.lblGuestCategory.Name = "lblGuestCategory"
        Me.lblGuestCategory.Values.Text = resources.GetString("lblGuestCategory.Values.Text")
        '
        'dtpBirthDate
        '
        Me.dtpBirthDate.Checked = False
        Me.dtpBirthDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpBirthDate, "dtpBirthDate")
        Me.dtpBirthDate.Name = "dtpBirthDate"
        Me.dtpBirthDate.ShowCheckBox = True
        '
        'lblGreetingLetter
        '
        resources.ApplyResources(Me.lblGreetingLetter, "lblGreetingLetter")
        Me.lblGreetingLetter.Name = "lblGreetingLetter"
        Me.lblGreetingLetter.Values.Text = resources.GetString("lblGreetingLetter.Values.Text")
        '
        'lblNationality
        '
        resources.ApplyResources(Me.lblNationality, "lblNationality")
        Me.lblNationality.Name = "lblNationality"
        Me.lblNationality.Values.Text = resources.GetString("lblNationality.Values.Text")
        '
        'lblGender
        '
        resources.ApplyResources(Me.lblGender, "lblGender")
        Me.lblGender.Name = "lblGender"
        Me.lblGender.Values.Text = resources.GetString("lblGender.Values.Text")
        '
        'lblBirthDate
        '
        resources.ApplyResources(Me.lblBirthDate, "lblBirthDate")
        Me.lblBirthDate.Name = "lblBirthDate"
        Me.lblBirthDate.Values.Text = resources.GetString("lblBirthDate.Values.Text")
        '
        'lblSuffix
        '
        resources.ApplyResources(Me.lblSuffix, "lblSuffix")
        Me.lblSuffix.Name = "lblSuffix"
        Me.lblSuffix.Values.Text = resources.GetString("lblSuffix.Values.Text")
        '
        'lblLast
        '
        resources.ApplyResources(Me.lblLast, "lblLast")
        Me.lblLast.Name = "lblLast"
        Me.lblLast.Values.Text = resources.GetString("lblLast.Values.Text")
        '
        'lblFirstName
        '
        resources.ApplyResources(Me.lblFirstName, "lblFirstName")
        Me.lblFirstName.Name = "lblFirstName"
        Me.lblFirstName.Values.Text = resources.GetString("lblFirstName.Values.Text")
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Values.Text = resources.GetString("lblTitle.Values.Text")
        '
        'cboGreetingAddress
        '
        Me.cboGreetingAddress.AlwaysActive = False
        Me.cboGreetingAddress.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboGreetingAddress.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboGreetingAddress.DropDownWidth = 121
        Me.cboGreetingAddress.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboGreetingAddress, "cboGreetingAddress")
        Me.cboGreetingAddress.Name = "cboGreetingAddress"
        '
        'cboGreetingLetter
        '
        Me.cboGreetingLetter.AlwaysActive = False
        Me.cboGreetingLetter.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboGreetingLetter.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboGreetingLetter.DropDownWidth = 121
        Me.cboGreetingLetter.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboGreetingLetter, "cboGreetingLetter")
        Me.cboGreetingLetter.Name = "cboGreetingLetter"
        '
        'txtNationality
        '
        Me.txtNationality.AlwaysActive = False
        Me.txtNationality.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtNationality, "txtNationality")
        Me.txtNationality.Name = "txtNationality"
        '
        'cboGender
        '
        Me.cboGender.AlwaysActive = False
        Me.cboGender.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGender.DropDownWidth = 121
        Me.cboGender.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboGender, "cboGender")
        Me.cboGender.Name = "cboGender"
        '
        'cboSuffix
        '
        Me.cboSuffix.AlwaysActive = False
        Me.cboSuffix.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboSuffix.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboSuffix.DropDownWidth = 121
        Me.cboSuffix.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboSuffix, "cboSuffix")
        Me.cboSuffix.Name = "cboSuffix"
        '
        'txtLast
        '
        Me.txtLast.AlwaysActive = False
        Me.txtLast.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtLast, "txtLast")
        Me.txtLast.Name = "txtLast"
        '
        'txtMiddle
        '
        Me.txtMiddle.AlwaysActive = False
        Me.txtMiddle.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtMiddle, "txtMiddle")
        Me.txtMiddle.Name = "txtMiddle"
        '
        'txtFirstName
        '
        Me.txtFirstName.AlwaysActive = False
        Me.txtFirstName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFirstName, "txtFirstName")
        Me.txtFirstName.Name = "txtFirstName"
        '
        'cboTitle
        '
        Me.cboTitle.AlwaysActive = False
        Me.cboTitle.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboTitle.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboTitle.DropDownWidth = 121
        Me.cboTitle.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.cboTitle, "cboTitle")
        Me.cboTitle.Name = "cboTitle"
        '
        'lblGreetingAddress
        '
        resources.ApplyResources(Me.lblGreetingAddress, "lblGreetingAddress")
        Me.lblGreetingAddress.Name = "lblGreetingAddress"
        Me.lblGreetingAddress.Values.Text = resources.GetString("lblGreetingAddress.Values.Text")
        '
        'lblMiddle
        '
        resources.ApplyResources(Me.lblMiddle, "lblMiddle")
        Me.lblMiddle.Name = "lblMiddle"
        Me.lblMiddle.Values.Text = resources.GetString("lblMiddle.Values.Text")
        '
        'GuestDetailsDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.hdrTitle)
        Me.Controls.Add(Me.gbButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GuestDetailsDialog"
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
        CType(Me.cboGuestCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboGreetingAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboGreetingLetter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboGender, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSuffix, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents cboTitle As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtFirstName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtMiddle As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtLast As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboSuffix As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboGender As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtNationality As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboGreetingAddress As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboGreetingLetter As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblTitle As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblGreetingAddress As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblGreetingLetter As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblNationality As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblGender As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblBirthDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblSuffix As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblLast As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblMiddle As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblFirstName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblGuestCategory As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboGuestCategory As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents dtpBirthDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents btnAddGuestCatagory As ComponentFactory.Krypton.Toolkit.ButtonSpecAny

End Class
