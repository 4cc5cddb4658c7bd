Imports ComponentFactory.Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropertyDetailsForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PropertyDetailsForm))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.hdrTitle = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.lnkRemove = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.txtURL = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtFax = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtCountry = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtEmail = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtPhone = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.ZipBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblEMailUrl = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblPhoneFax = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblZipCountry = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblCityState = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblAddress = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtAddress = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txtPropertyName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.picHeaderImage = New System.Windows.Forms.PictureBox()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHeaderImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'hdrTitle
        '
        resources.ApplyResources(Me.hdrTitle, "hdrTitle")
        Me.hdrTitle.Name = "hdrTitle"
        Me.hdrTitle.Values.Description = ""
        Me.hdrTitle.Values.Heading = resources.GetString("hdrTitle.Values.Heading")
        Me.hdrTitle.Values.Image = Nothing
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.FormMain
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
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.lnkRemove)
        Me.gbMain.Panel.Controls.Add(Me.picLogo)
        Me.gbMain.Panel.Controls.Add(Me.txtURL)
        Me.gbMain.Panel.Controls.Add(Me.txtFax)
        Me.gbMain.Panel.Controls.Add(Me.txtCountry)
        Me.gbMain.Panel.Controls.Add(Me.txtState)
        Me.gbMain.Panel.Controls.Add(Me.txtEmail)
        Me.gbMain.Panel.Controls.Add(Me.txtPhone)
        Me.gbMain.Panel.Controls.Add(Me.ZipBox)
        Me.gbMain.Panel.Controls.Add(Me.txtCity)
        Me.gbMain.Panel.Controls.Add(Me.lblEMailUrl)
        Me.gbMain.Panel.Controls.Add(Me.lblPhoneFax)
        Me.gbMain.Panel.Controls.Add(Me.lblZipCountry)
        Me.gbMain.Panel.Controls.Add(Me.lblCityState)
        Me.gbMain.Panel.Controls.Add(Me.lblAddress)
        Me.gbMain.Panel.Controls.Add(Me.txtAddress)
        Me.gbMain.Panel.Controls.Add(Me.lblName)
        Me.gbMain.Panel.Controls.Add(Me.txtPropertyName)
        Me.gbMain.Panel.Controls.Add(Me.picHeaderImage)
        '
        'lnkRemove
        '
        resources.ApplyResources(Me.lnkRemove, "lnkRemove")
        Me.lnkRemove.Name = "lnkRemove"
        Me.lnkRemove.StateNormal.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.lnkRemove.Values.Text = resources.GetString("lnkRemove.Values.Text")
        '
        'picLogo
        '
        Me.picLogo.BackColor = System.Drawing.Color.Transparent
        Me.picLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picLogo.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picLogo, "picLogo")
        Me.picLogo.Name = "picLogo"
        Me.picLogo.TabStop = False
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
        Me.ZipBox.Name = "ZipBox"
        '
        'txtCity
        '
        Me.txtCity.AlwaysActive = False
        Me.txtCity.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtCity, "txtCity")
        Me.txtCity.Name = "txtCity"
        '
        'lblEMailUrl
        '
        resources.ApplyResources(Me.lblEMailUrl, "lblEMailUrl")
        Me.lblEMailUrl.Name = "lblEMailUrl"
        Me.lblEMailUrl.Values.Text = resources.GetString("lblEMailUrl.Values.Text")
        '
        'lblPhoneFax
        '
        resources.ApplyResources(Me.lblPhoneFax, "lblPhoneFax")
        Me.lblPhoneFax.Name = "lblPhoneFax"
        Me.lblPhoneFax.Values.Text = resources.GetString("lblPhoneFax.Values.Text")
        '
        'lblZipCountry
        '
        resources.ApplyResources(Me.lblZipCountry, "lblZipCountry")
        Me.lblZipCountry.Name = "lblZipCountry"
        Me.lblZipCountry.Values.Text = resources.GetString("lblZipCountry.Values.Text")
        '
        'lblCityState
        '
        resources.ApplyResources(Me.lblCityState, "lblCityState")
        Me.lblCityState.Name = "lblCityState"
        Me.lblCityState.Values.Text = resources.GetString("lblCityState.Values.Text")
        '
        'lblAddress
        '
        resources.ApplyResources(Me.lblAddress, "lblAddress")
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Values.Text = resources.GetString("lblAddress.Values.Text")
        '
        'txtAddress
        '
        Me.txtAddress.AlwaysActive = False
        Me.txtAddress.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAddress, "txtAddress")
        Me.txtAddress.Name = "txtAddress"
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        Me.lblName.Values.Text = resources.GetString("lblName.Values.Text")
        '
        'txtPropertyName
        '
        Me.txtPropertyName.AlwaysActive = False
        Me.txtPropertyName.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPropertyName, "txtPropertyName")
        Me.txtPropertyName.Name = "txtPropertyName"
        '
        'picHeaderImage
        '
        Me.picHeaderImage.BackColor = System.Drawing.Color.Transparent
        Me.picHeaderImage.Cursor = System.Windows.Forms.Cursors.Arrow
        resources.ApplyResources(Me.picHeaderImage, "picHeaderImage")
        Me.picHeaderImage.Name = "picHeaderImage"
        Me.picHeaderImage.TabStop = False
        '
        'PropertyDetailsForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.hdrTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PropertyDetailsForm"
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
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHeaderImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents hdrTitle As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents txtURL As KryptonTextBox
    Friend WithEvents txtFax As KryptonTextBox
    Friend WithEvents txtCountry As KryptonTextBox
    Friend WithEvents txtState As KryptonTextBox
    Friend WithEvents txtEmail As KryptonTextBox
    Friend WithEvents txtPhone As KryptonTextBox
    Friend WithEvents ZipBox As KryptonTextBox
    Friend WithEvents txtCity As KryptonTextBox
    Friend WithEvents lblEMailUrl As KryptonLabel
    Friend WithEvents lblPhoneFax As KryptonLabel
    Friend WithEvents lblZipCountry As KryptonLabel
    Friend WithEvents lblCityState As KryptonLabel
    Friend WithEvents lblAddress As KryptonLabel
    Friend WithEvents txtAddress As KryptonTextBox
    Friend WithEvents lblName As KryptonLabel
    Friend WithEvents txtPropertyName As KryptonTextBox
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lnkRemove As KryptonLinkLabel
    Friend WithEvents picHeaderImage As System.Windows.Forms.PictureBox
End Class
