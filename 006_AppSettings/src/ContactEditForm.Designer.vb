<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ContactEditForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ContactEditForm))
        Me.chkActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.lblDescription = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtDescription = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnSave = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnSaveClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.txtURL = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtFax = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtCountry = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtEmail = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtPhone = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.ZipBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.KryptonLabel4 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel3 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel2 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lnkCopyFrom = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel()
        Me.SeparatorLine = New ComponentFactory.Krypton.Toolkit.KryptonBorderEdge()
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkActive
        '
        resources.ApplyResources(Me.chkActive, "chkActive")
        Me.chkActive.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Values.Text = resources.GetString("chkActive.Values.Text")
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Values.Text = resources.GetString("lblDescription.Values.Text")
        '
        'txtDescription
        '
        Me.txtDescription.AlwaysActive = False
        Me.txtDescription.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        Me.lblName.Values.Text = resources.GetString("lblName.Values.Text")
        '
        'txtName
        '
        Me.txtName.AlwaysActive = False
        Me.txtName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtName, "txtName")
        Me.txtName.Name = "txtName"
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GroupPanelBreadCrumb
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
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.txtURL)
        Me.gbMain.Panel.Controls.Add(Me.txtFax)
        Me.gbMain.Panel.Controls.Add(Me.txtCountry)
        Me.gbMain.Panel.Controls.Add(Me.txtState)
        Me.gbMain.Panel.Controls.Add(Me.txtEmail)
        Me.gbMain.Panel.Controls.Add(Me.txtPhone)
        Me.gbMain.Panel.Controls.Add(Me.ZipBox)
        Me.gbMain.Panel.Controls.Add(Me.txtCity)
        Me.gbMain.Panel.Controls.Add(Me.txtDescription)
        Me.gbMain.Panel.Controls.Add(Me.txtName)
        Me.gbMain.Panel.Controls.Add(Me.KryptonLabel4)
        Me.gbMain.Panel.Controls.Add(Me.KryptonLabel3)
        Me.gbMain.Panel.Controls.Add(Me.KryptonLabel2)
        Me.gbMain.Panel.Controls.Add(Me.KryptonLabel1)
        Me.gbMain.Panel.Controls.Add(Me.lnkCopyFrom)
        Me.gbMain.Panel.Controls.Add(Me.SeparatorLine)
        Me.gbMain.Panel.Controls.Add(Me.chkActive)
        Me.gbMain.Panel.Controls.Add(Me.lblDescription)
        Me.gbMain.Panel.Controls.Add(Me.lblName)
        '
        'txtURL
        '
        Me.txtURL.AlwaysActive = False
        Me.txtURL.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtURL, "txtURL")
        Me.txtURL.Name = "txtURL"
        '
        'txtFax
        '
        Me.txtFax.AlwaysActive = False
        Me.txtFax.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtFax, "txtFax")
        Me.txtFax.Name = "txtFax"
        '
        'txtCountry
        '
        Me.txtCountry.AlwaysActive = False
        Me.txtCountry.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCountry, "txtCountry")
        Me.txtCountry.Name = "txtCountry"
        '
        'txtState
        '
        Me.txtState.AlwaysActive = False
        Me.txtState.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtState, "txtState")
        Me.txtState.Name = "txtState"
        '
        'txtEmail
        '
        Me.txtEmail.AlwaysActive = False
        Me.txtEmail.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtEmail, "txtEmail")
        Me.txtEmail.Name = "txtEmail"
        '
        'txtPhone
        '
        Me.txtPhone.AlwaysActive = False
        Me.txtPhone.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPhone, "txtPhone")
        Me.txtPhone.Name = "txtPhone"
        '
        'ZipBox
        '
        Me.ZipBox.AlwaysActive = False
        Me.ZipBox.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.ZipBox, "txtZip")
        Me.ZipBox.Name = "txtZip"
        '
        'txtCity
        '
        Me.txtCity.AlwaysActive = False
        Me.txtCity.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCity, "txtCity")
        Me.txtCity.Name = "txtCity"
        '
        'KryptonLabel4
        '
        resources.ApplyResources(Me.KryptonLabel4, "KryptonLabel4")
        Me.KryptonLabel4.Name = "KryptonLabel4"
        Me.KryptonLabel4.Values.Text = resources.GetString("KryptonLabel4.Values.Text")
        '
        'KryptonLabel3
        '
        resources.ApplyResources(Me.KryptonLabel3, "KryptonLabel3")
        Me.KryptonLabel3.Name = "KryptonLabel3"
        Me.KryptonLabel3.Values.Text = resources.GetString("KryptonLabel3.Values.Text")
        '
        'KryptonLabel2
        '
        resources.ApplyResources(Me.KryptonLabel2, "KryptonLabel2")
        Me.KryptonLabel2.Name = "KryptonLabel2"
        Me.KryptonLabel2.Values.Text = resources.GetString("KryptonLabel2.Values.Text")
        '
        'KryptonLabel1
        '
        resources.ApplyResources(Me.KryptonLabel1, "KryptonLabel1")
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.Values.Text = resources.GetString("KryptonLabel1.Values.Text")
        '
        'lnkCopyFrom
        '
        resources.ApplyResources(Me.lnkCopyFrom, "lnkCopyFrom")
        Me.lnkCopyFrom.Name = "lnkCopyFrom"
        Me.lnkCopyFrom.Values.Text = resources.GetString("lnkCopyFrom.Values.Text")
        '
        'SeparatorLine
        '
        resources.ApplyResources(Me.SeparatorLine, "line")
        Me.SeparatorLine.Name = "line"
        '
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, "hdrTitle")
        Me.hdrTitle.Name = "hdrTitle"
        Me.hdrTitle.Values.Description = Nothing
        Me.hdrTitle.Values.Heading = resources.GetString("hdrTitle.Values.Heading")
        Me.hdrTitle.Values.Image = Nothing
        '
        'ContactEditForm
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
        Me.Name = "dk"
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
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkActive As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents lblDescription As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtDescription As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnSave As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSaveClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents lnkCopyFrom As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents SeparatorLine As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents KryptonLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel2 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel3 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel4 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtEmail As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtPhone As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents ZipBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtCity As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtURL As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtFax As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtCountry As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtState As ComponentFactory.Krypton.Toolkit.KryptonTextBox
End Class
