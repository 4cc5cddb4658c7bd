<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LostItemForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LostItemForm))
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup
        Me.btnOk = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.hgResolvedInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.dtpDiscard = New System.Windows.Forms.DateTimePicker
        Me.dtpReturn = New System.Windows.Forms.DateTimePicker
        Me.txtDiscardBy = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtReturnBy = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.rbDiscardBy = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.rbReturnBy = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.lblReturnDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblDiscardDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hgClaimInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.txtPhone = New System.Windows.Forms.MaskedTextBox
        Me.txtCountry = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.ZipTextBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtState = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtCity = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtAddress = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblPhone = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCountry = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblZip = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblState = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCity = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblAddress = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.hgItemInfo = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
        Me.cboFloor = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblFloor = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboBuilding = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.lblBuilding = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cboUnit = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.txtWhoFound = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtCurrentLocation = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtItemValue = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtWhere = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtColor = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.txtItemName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox
        Me.lblWhoFound = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblCurrentLocation = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblUnit = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblItemValue = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblLostFound = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblColor = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.lblItemName = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        CType(Me.hgResolvedInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgResolvedInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgResolvedInfo.Panel.SuspendLayout()
        Me.hgResolvedInfo.SuspendLayout()
        CType(Me.hgClaimInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgClaimInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgClaimInfo.Panel.SuspendLayout()
        Me.hgClaimInfo.SuspendLayout()
        CType(Me.hgItemInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgItemInfo.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgItemInfo.Panel.SuspendLayout()
        Me.hgItemInfo.SuspendLayout()
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbButton
        '
        resources.ApplyResources(Me.gbButton, "gbButton")
        Me.gbButton.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GroupToolStrip
        Me.gbButton.Name = "gbButton"
        '
        'gbButton.Panel
        '
        Me.gbButton.Panel.Controls.Add(Me.btnOk)
        Me.gbButton.Panel.Controls.Add(Me.btnCancel)
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Values.Text = resources.GetString("btnOk.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'hgResolvedInfo
        '
        resources.ApplyResources(Me.hgResolvedInfo, "hgResolvedInfo")
        Me.hgResolvedInfo.HeaderVisibleSecondary = False
        Me.hgResolvedInfo.Name = "hgResolvedInfo"
        '
        'hgResolvedInfo.Panel
        '
        Me.hgResolvedInfo.Panel.Controls.Add(Me.dtpDiscard)
        Me.hgResolvedInfo.Panel.Controls.Add(Me.dtpReturn)
        Me.hgResolvedInfo.Panel.Controls.Add(Me.txtDiscardBy)
        Me.hgResolvedInfo.Panel.Controls.Add(Me.txtReturnBy)
        Me.hgResolvedInfo.Panel.Controls.Add(Me.rbDiscardBy)
        Me.hgResolvedInfo.Panel.Controls.Add(Me.rbReturnBy)
        Me.hgResolvedInfo.Panel.Controls.Add(Me.lblReturnDate)
        Me.hgResolvedInfo.Panel.Controls.Add(Me.lblDiscardDate)
        Me.hgResolvedInfo.ValuesPrimary.Heading = resources.GetString("hgResolvedInfo.ValuesPrimary.Heading")
        CType(Me.hgResolvedInfo.ValuesPrimary, ComponentFactory.Krypton.Toolkit.HeaderValuesBase).Image = Nothing
        '
        'dtpDiscard
        '
        Me.dtpDiscard.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpDiscard, "dtpDiscard")
        Me.dtpDiscard.Name = "dtpDiscard"
        '
        'dtpReturn
        '
        Me.dtpReturn.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpReturn, "dtpReturn")
        Me.dtpReturn.Name = "dtpReturn"
        '
        'txtDiscardBy
        '
        resources.ApplyResources(Me.txtDiscardBy, "txtDiscardBy")
        Me.txtDiscardBy.Name = "txtDiscardBy"
        '
        'txtReturnBy
        '
        resources.ApplyResources(Me.txtReturnBy, "txtReturnBy")
        Me.txtReturnBy.Name = "txtReturnBy"
        '
        'rbDiscardBy
        '
        resources.ApplyResources(Me.rbDiscardBy, "rbDiscardBy")
        Me.rbDiscardBy.Name = "rbDiscardBy"
        Me.rbDiscardBy.Values.Text = resources.GetString("rbDiscardBy.Values.Text")
        '
        'rbReturnBy
        '
        resources.ApplyResources(Me.rbReturnBy, "rbReturnBy")
        Me.rbReturnBy.Name = "rbReturnBy"
        Me.rbReturnBy.Values.Text = resources.GetString("rbReturnBy.Values.Text")
        '
        'lblReturnDate
        '
        resources.ApplyResources(Me.lblReturnDate, "lblReturnDate")
        Me.lblReturnDate.Name = "lblReturnDate"
        Me.lblReturnDate.Values.Text = resources.GetString("lblReturnDate.Values.Text")
        '
        'lblDiscardDate
        '
        resources.ApplyResources(Me.lblDiscardDate, "lblDiscardDate")
        Me.lblDiscardDate.Name = "lblDiscardDate"
        Me.lblDiscardDate.Values.Text = resources.GetString("lblDiscardDate.Values.Text")
        '
        'hgClaimInfo
        '
        resources.ApplyResources(Me.hgClaimInfo, "hgClaimInfo")
        Me.hgClaimInfo.HeaderVisibleSecondary = False
        Me.hgClaimInfo.Name = "hgClaimInfo"
        '
        'hgClaimInfo.Panel
        '
        Me.hgClaimInfo.Panel.Controls.Add(Me.txtPhone)
        Me.hgClaimInfo.Panel.Controls.Add(Me.txtCountry)
        Me.hgClaimInfo.Panel.Controls.Add(Me.ZipTextBox)
        Me.hgClaimInfo.Panel.Controls.Add(Me.txtState)
        Me.hgClaimInfo.Panel.Controls.Add(Me.txtCity)
        Me.hgClaimInfo.Panel.Controls.Add(Me.txtAddress)
        Me.hgClaimInfo.Panel.Controls.Add(Me.txtName)
        Me.hgClaimInfo.Panel.Controls.Add(Me.lblPhone)
        Me.hgClaimInfo.Panel.Controls.Add(Me.lblCountry)
        Me.hgClaimInfo.Panel.Controls.Add(Me.lblZip)
        Me.hgClaimInfo.Panel.Controls.Add(Me.lblState)
        Me.hgClaimInfo.Panel.Controls.Add(Me.lblCity)
        Me.hgClaimInfo.Panel.Controls.Add(Me.lblAddress)
        Me.hgClaimInfo.Panel.Controls.Add(Me.lblName)
        Me.hgClaimInfo.ValuesPrimary.Heading = resources.GetString("hgClaimInfo.ValuesPrimary.Heading")
        CType(Me.hgClaimInfo.ValuesPrimary, ComponentFactory.Krypton.Toolkit.HeaderValuesBase).Image = Nothing
        '
        'txtPhone
        '
        resources.ApplyResources(Me.txtPhone, "txtPhone")
        Me.txtPhone.Name = "txtPhone"
        '
        'txtCountry
        '
        resources.ApplyResources(Me.txtCountry, "txtCountry")
        Me.txtCountry.Name = "txtCountry"
        '
        'txtZip
        '
        resources.ApplyResources(Me.ZipTextBox, "txtZip")
        Me.ZipTextBox.Name = "txtZip"
        '
        'txtState
        '
        resources.ApplyResources(Me.txtState, "txtState")
        Me.txtState.Name = "txtState"
        '
        'txtCity
        '
        resources.ApplyResources(Me.txtCity, "txtCity")
        Me.txtCity.Name = "txtCity"
        '
        'txtAddress
        '
        resources.ApplyResources(Me.txtAddress, "txtAddress")
        Me.txtAddress.Name = "txtAddress"
        '
        'txtName
        '
        resources.ApplyResources(Me.txtName, "txtName")
        Me.txtName.Name = "txtName"
        '
        'lblPhone
        '
        resources.ApplyResources(Me.lblPhone, "lblPhone")
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Values.Text = resources.GetString("lblPhone.Values.Text")
        '
        'lblCountry
        '
        resources.ApplyResources(Me.lblCountry, "lblCountry")
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Values.Text = resources.GetString("lblCountry.Values.Text")
        '
        'lblZip
        '
        resources.ApplyResources(Me.lblZip, "lblZip")
        Me.lblZip.Name = "lblZip"
        Me.lblZip.Values.Text = resources.GetString("lblZip.Values.Text")
        '
        'lblState
        '
        resources.ApplyResources(Me.lblState, "lblState")
        Me.lblState.Name = "lblState"
        Me.lblState.Values.Text = resources.GetString("lblState.Values.Text")
        '
        'lblCity
        '
        resources.ApplyResources(Me.lblCity, "lblCity")
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Values.Text = resources.GetString("lblCity.Values.Text")
        '
        'lblAddress
        '
        resources.ApplyResources(Me.lblAddress, "lblAddress")
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Values.Text = resources.GetString("lblAddress.Values.Text")
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        Me.lblName.Values.Text = resources.GetString("lblName.Values.Text")
        '
        'hgItemInfo
        '
        resources.ApplyResources(Me.hgItemInfo, "hgItemInfo")
        Me.hgItemInfo.HeaderVisibleSecondary = False
        Me.hgItemInfo.Name = "hgItemInfo"
        '
        'hgItemInfo.Panel
        '
        Me.hgItemInfo.Panel.Controls.Add(Me.cboFloor)
        Me.hgItemInfo.Panel.Controls.Add(Me.lblFloor)
        Me.hgItemInfo.Panel.Controls.Add(Me.cboBuilding)
        Me.hgItemInfo.Panel.Controls.Add(Me.lblBuilding)
        Me.hgItemInfo.Panel.Controls.Add(Me.cboUnit)
        Me.hgItemInfo.Panel.Controls.Add(Me.txtWhoFound)
        Me.hgItemInfo.Panel.Controls.Add(Me.txtCurrentLocation)
        Me.hgItemInfo.Panel.Controls.Add(Me.txtItemValue)
        Me.hgItemInfo.Panel.Controls.Add(Me.txtWhere)
        Me.hgItemInfo.Panel.Controls.Add(Me.txtColor)
        Me.hgItemInfo.Panel.Controls.Add(Me.txtItemName)
        Me.hgItemInfo.Panel.Controls.Add(Me.lblWhoFound)
        Me.hgItemInfo.Panel.Controls.Add(Me.lblCurrentLocation)
        Me.hgItemInfo.Panel.Controls.Add(Me.lblUnit)
        Me.hgItemInfo.Panel.Controls.Add(Me.lblItemValue)
        Me.hgItemInfo.Panel.Controls.Add(Me.lblLostFound)
        Me.hgItemInfo.Panel.Controls.Add(Me.lblColor)
        Me.hgItemInfo.Panel.Controls.Add(Me.lblItemName)
        Me.hgItemInfo.ValuesPrimary.Heading = resources.GetString("hgItemInfo.ValuesPrimary.Heading")
        CType(Me.hgItemInfo.ValuesPrimary, ComponentFactory.Krypton.Toolkit.HeaderValuesBase).Image = Nothing
        '
        'cboFloor
        '
        Me.cboFloor.AlwaysActive = False
        Me.cboFloor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloor.DropDownWidth = 163
        resources.ApplyResources(Me.cboFloor, "cboFloor")
        Me.cboFloor.Name = "cboFloor"
        '
        'lblFloor
        '
        resources.ApplyResources(Me.lblFloor, "lblFloor")
        Me.lblFloor.Name = "lblFloor"
        Me.lblFloor.Values.Text = resources.GetString("lblFloor.Values.Text")
        '
        'cboBuilding
        '
        Me.cboBuilding.AlwaysActive = False
        Me.cboBuilding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBuilding.DropDownWidth = 163
        resources.ApplyResources(Me.cboBuilding, "cboBuilding")
        Me.cboBuilding.Name = "cboBuilding"
        '
        'lblBuilding
        '
        resources.ApplyResources(Me.lblBuilding, "lblBuilding")
        Me.lblBuilding.Name = "lblBuilding"
        Me.lblBuilding.Values.Text = resources.GetString("lblBuilding.Values.Text")
        '
        'cboUnit
        '
        Me.cboUnit.AlwaysActive = False
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.DropDownWidth = 135
        resources.ApplyResources(Me.cboUnit, "cboUnit")
        Me.cboUnit.Name = "cboUnit"
        '
        'txtWhoFound
        '
        resources.ApplyResources(Me.txtWhoFound, "txtWhoFound")
        Me.txtWhoFound.Name = "txtWhoFound"
        '
        'txtCurrentLocation
        '
        resources.ApplyResources(Me.txtCurrentLocation, "txtCurrentLocation")
        Me.txtCurrentLocation.Name = "txtCurrentLocation"
        '
        'txtItemValue
        '
        resources.ApplyResources(Me.txtItemValue, "txtItemValue")
        Me.txtItemValue.Name = "txtItemValue"
        '
        'txtWhere
        '
        resources.ApplyResources(Me.txtWhere, "txtWhere")
        Me.txtWhere.Name = "txtWhere"
        '
        'txtColor
        '
        resources.ApplyResources(Me.txtColor, "txtColor")
        Me.txtColor.Name = "txtColor"
        '
        'txtItemName
        '
        resources.ApplyResources(Me.txtItemName, "txtItemName")
        Me.txtItemName.Name = "txtItemName"
        '
        'lblWhoFound
        '
        resources.ApplyResources(Me.lblWhoFound, "lblWhoFound")
        Me.lblWhoFound.Name = "lblWhoFound"
        Me.lblWhoFound.Values.Text = resources.GetString("lblWhoFound.Values.Text")
        '
        'lblCurrentLocation
        '
        resources.ApplyResources(Me.lblCurrentLocation, "lblCurrentLocation")
        Me.lblCurrentLocation.Name = "lblCurrentLocation"
        Me.lblCurrentLocation.Values.Text = resources.GetString("lblCurrentLocation.Values.Text")
        '
        'lblUnit
        '
        resources.ApplyResources(Me.lblUnit, "lblUnit")
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Values.Text = resources.GetString("lblUnit.Values.Text")
        '
        'lblItemValue
        '
        resources.ApplyResources(Me.lblItemValue, "lblItemValue")
        Me.lblItemValue.Name = "lblItemValue"
        Me.lblItemValue.Values.Text = resources.GetString("lblItemValue.Values.Text")
        '
        'lblLostFound
        '
        resources.ApplyResources(Me.lblLostFound, "lblLostFound")
        Me.lblLostFound.Name = "lblLostFound"
        Me.lblLostFound.Values.Text = resources.GetString("lblLostFound.Values.Text")
        '
        'lblColor
        '
        resources.ApplyResources(Me.lblColor, "lblColor")
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Values.Text = resources.GetString("lblColor.Values.Text")
        '
        'lblItemName
        '
        resources.ApplyResources(Me.lblItemName, "lblItemName")
        Me.lblItemName.Name = "lblItemName"
        Me.lblItemName.Values.Text = resources.GetString("lblItemName.Values.Text")
        '
        'LostItemForm
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgClaimInfo)
        Me.Controls.Add(Me.hgItemInfo)
        Me.Controls.Add(Me.hgResolvedInfo)
        Me.Controls.Add(Me.gbButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LostItemForm"
        Me.ShowInTaskbar = False
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        CType(Me.hgResolvedInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgResolvedInfo.Panel.ResumeLayout(False)
        Me.hgResolvedInfo.Panel.PerformLayout()
        CType(Me.hgResolvedInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgResolvedInfo.ResumeLayout(False)
        CType(Me.hgClaimInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgClaimInfo.Panel.ResumeLayout(False)
        Me.hgClaimInfo.Panel.PerformLayout()
        CType(Me.hgClaimInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgClaimInfo.ResumeLayout(False)
        CType(Me.hgItemInfo.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgItemInfo.Panel.ResumeLayout(False)
        Me.hgItemInfo.Panel.PerformLayout()
        CType(Me.hgItemInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgItemInfo.ResumeLayout(False)
        CType(Me.cboFloor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBuilding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUnit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnOk As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgItemInfo As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents hgResolvedInfo As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents hgClaimInfo As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblPhone As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCountry As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblZip As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblState As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCity As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAddress As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblWhoFound As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblCurrentLocation As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblUnit As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblItemValue As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblLostFound As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblColor As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblItemName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblReturnDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblDiscardDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtWhoFound As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtCurrentLocation As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtItemValue As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtWhere As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtColor As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtItemName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtCountry As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents ZipTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtState As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtCity As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtAddress As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents dtpDiscard As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpReturn As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtDiscardBy As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtReturnBy As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents rbDiscardBy As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents rbReturnBy As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents txtPhone As System.Windows.Forms.MaskedTextBox
    Friend WithEvents cboUnit As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboFloor As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblFloor As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboBuilding As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblBuilding As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
