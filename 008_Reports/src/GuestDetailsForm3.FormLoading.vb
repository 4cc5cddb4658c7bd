' Prepares the guest details form for display. It settles the guest identifier, adapts captions
' and button states to the Action value, resets the name, phone, address and email fields, and
' seeds the FieldValues dictionary with keys 1 to 91. Placeholder text comes from AppState values:
' the Apply helpers write those values into empty fields, and the Highlight helpers paint a field
' silver while it still shows its placeholder and black otherwise, so each Apply call is followed
' by its Highlight call. Primary phone, address, email and contact choices depend on
' AppState.ViewIndex, and documents and vehicles load before control tagging and the save-button
' update run.
Imports ComponentFactory.Krypton
Partial Public Class GuestDetailsForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Variables"

#End Region

#Region "Subs"
#Region "Load Subs"
    ''' <summary>
    ''' Any exception ends the load at the failing step and goes to AppState.HandleError, so later
    ''' fields keep whatever state they had.
    ''' </summary>
    Private Sub LoadForm()
        Dim currentGuestId As String = ""
        Try
            Dim index As Integer

            ' Only when Action equals this one resource value is the existing GuestId kept; for
            ' any other Action a fresh GUID replaces it.
            If Not Action = Resources2.StringTable.GetString2(158328) Then GuestId = System.Guid.NewGuid.ToString()
            currentGuestId = GuestId

            ' For these two Action values, vehicle edit and delete follow the grid's row count,
            ' and the caption token is replaced with AppState.MessageTokenOne; the third value
            ' swaps in a resource string instead.
            If Action = Resources2.StringTable.GetString2(158332) Or Action = Resources2.StringTable.GetString2(158336) Then

                If dgVehicleDetail.RowCount = 0 Then
                    btnVehicleEdit.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                    btnVehicleDelete.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                Else
                    btnVehicleEdit.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                    btnVehicleDelete.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                End If

                Me.Text = Me.Text.Replace(Resources2.StringTable.GetString2(158340), AppState.MessageTokenOne)
                hgMain.Text = hgMain.Text.Replace(Resources2.StringTable.GetString2(158344), AppState.MessageTokenOne)
            ElseIf Action = Resources2.StringTable.GetString2(158348) Then
                Me.Text = Me.Text.Replace(Resources2.StringTable.GetString2(158352), Resources2.StringTable.GetString2(158356))
                hgMain.Text = hgMain.Text.Replace(Resources2.StringTable.GetString2(158360), Resources2.StringTable.GetString2(158364))
            End If

            If dgDocumentType.RowCount = 0 Then
                btnDocumentEdit.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                btnDocumentDelete.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
            Else
                btnDocumentEdit.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                btnDocumentDelete.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
            End If

            ' Places the select-all checkbox over the grid's header row, e.g. grid Y=100 and
            ' header height 24 gives 100 + 12 - 5 = 107, with a 3-pixel left inset.
            chkAll.Top = dgDocumentType.Location.Y + dgDocumentType.ColumnHeadersHeight / 2 - 5
            chkAll.Left = dgDocumentType.Location.X + 3

            chkVehicleAll.Top = dgVehicleDetail.Location.Y + dgVehicleDetail.ColumnHeadersHeight / 2 - 5
            chkVehicleAll.Left = dgVehicleDetail.Location.X + 3

            LoadContactCategories()

            txtFullName.Text = String.Empty

            ' Apply must run before Highlight, because Highlight only colours the field silver
            ' when its text already equals the placeholder.
            ApplyFullNameDefault()

            HighlightFullNameDefault()

            txtCompanyName.Text = String.Empty

            With cboPrimary
                ' IsLoading is raised while items are added and the index is set, so any code
                ' reading AppState.IsLoading sees these changes as part of loading.
                AppState.IsLoading = True
                .Items.Add(Localizer.Translate(372, Resources2.StringTable.GetString2(158368)))
                .Items.Add(Localizer.Translate(371, Resources2.StringTable.GetString2(158372)))
                .Items.Add(Localizer.Translate(369, Resources2.StringTable.GetString2(158376)))
                .SelectedIndex = 1
                AppState.IsLoading = False
            End With

            chkPrimary.Checked = False
            chkPrimary.Enabled = True
            SavedPrimaryPhone = 0

            BusinessPhone1 = String.Empty
            ' Each menu item is checked only when its stored number is non-empty; since every
            ' number was just cleared, every item ends up unchecked.
            tsmBusinessPhoneNo1.Checked = IIf(Not BusinessPhone1 = "", True, False)

            BusinessPhone2 = String.Empty
            tsmBusinessPhoneNo2.Checked = IIf(Not BusinessPhone2 = "", True, False)

            BusinessFax = String.Empty
            tsmBusinessFaxNo.Checked = IIf(Not BusinessFax = "", True, False)

            HomePhone1 = String.Empty
            tsmHomePhoneNo1.Checked = IIf(Not HomePhone1 = "", True, False)

            HomePhone2 = String.Empty
            tsmHomePhoneNo2.Checked = IIf(Not HomePhone2 = "", True, False)

            HomeFax = String.Empty
            tsmHomeFaxNo.Checked = IIf(Not HomeFax = "", True, False)

            MobilePhone = String.Empty
            tsmMobileNo.Checked = IIf(Not MobilePhone = "", True, False)

            OtherPhone = String.Empty
            tsmOtherPhoneNo.Checked = IIf(Not OtherPhone = "", True, False)

            OtherFax = String.Empty
            tsmOtherFaxNo.Checked = IIf(Not OtherFax = "", True, False)

            PrimaryPhoneChoice = 1
            btnPhone.Text = tsmBusinessPhoneNo1.Text + Resources2.StringTable.GetString2(158380)
            txtPhoneNumber.Text = String.Empty
            chkPrimaryPhoneNo.Enabled = True
            chkPrimaryPhoneNo.Checked = False
            SavedPrimaryAddress = 0

            txtStreet.Text = String.Empty
            txtCity.Text = String.Empty
            txtState.Text = String.Empty
            txtZipCode.Text = String.Empty
            txtCountry.Text = String.Empty

            PrimaryAddressChoice = 1
            btnAddress.Text = tsmBusinessAdd.Text + Resources2.StringTable.GetString2(158384)
            ' This fills the address fields before txtCountry is overwritten from the database,
            ' which is why HighlightAddressDefaults runs a second time further down.
            ApplyAddressDefaults()
            HighlightAddressDefaults()
            chkPrimaryAddress.Enabled = True
            chkPrimaryAddress.Checked = False
            SavedPrimaryEmail = 0

            BusinessEmail = String.Empty
            tsmBusinessEmail.Checked = IIf(Not BusinessEmail = "", True, False)

            HomeEmail = String.Empty
            tsmHomeEmail.Checked = IIf(Not HomeEmail = "", True, False)

            OtherEmail = String.Empty
            tsmOtherEmail.Checked = IIf(Not OtherEmail = "", True, False)

            PrimaryEmailChoice = 1
            btnEmail.Text = Localizer.Translate(497, Resources2.StringTable.GetString2(158388))
            txtEmail.Text = String.Empty
            chkPrimaryEmail.Enabled = True
            chkPrimaryEmail.Checked = False

            ' This disables document edit and delete regardless of the row-count check made
            ' earlier in this method.
            btnDocumentEdit.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
            btnDocumentDelete.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False

            FieldValues = New Dictionary(Of Integer, String)
            FieldValues.Clear()

            ' Every key from 1 to 91 starts as an empty string, so the indexed writes below (13,
            ' 33, 69, 70, 74) replace existing entries instead of throwing for missing keys.
            For index = 1 To 91 Step 1
                FieldValues.Add(index, "")
            Next

            ' A ViewIndex of 2 selects the business phone (choice 1); any other value selects the
            ' first home phone (choice 4).
            If AppState.ViewIndex = 2 Then
                PrimaryPhoneChoice = 1 '1 hanya sebagai acuan pembeda
                btnPhone.Text = tsmBusinessPhoneNo1.Text + Resources2.StringTable.GetString2(158392)
                txtPhoneNumber.Text = BusinessPhone1
            Else
                PrimaryPhoneChoice = 4 '4 hanya sebagai acuan pembeda
                btnPhone.Text = tsmHomePhoneNo1.Text + Resources2.StringTable.GetString2(158396)
                txtPhoneNumber.Text = HomePhone1
            End If
            chkPrimaryPhoneNo.Checked = True
            SavedPrimaryPhone = PrimaryPhoneChoice
            ' The integer choice is stored as text in the string dictionary, e.g. choice 4 becomes
            ' "4".
            FieldValues(70) = SavedPrimaryPhone

            txtCountry.Text = DatabaseModule.QueryString(Resources2.StringTable.GetString2(158400))
            ' Recolours the address fields so the country's colour matches the value just read
            ' from the database, not the placeholder written earlier.
            HighlightAddressDefaults()
            ' The queried country goes to slot 13 for the business address or slot 33 for the home
            ' address, matching the choice made here.
            If AppState.ViewIndex = 2 Then
                PrimaryAddressChoice = 1 '1 hanya sebagai acuan pembeda
                btnAddress.Text = tsmBusinessAdd.Text + Resources2.StringTable.GetString2(158404)
                FieldValues(13) = txtCountry.Text
            Else
                PrimaryAddressChoice = 2 '2 hanya sebagai acuan pembeda
                btnAddress.Text = tsmHomeAdd.Text + Resources2.StringTable.GetString2(158408)
                FieldValues(33) = txtCountry.Text
            End If
            chkPrimaryAddress.Checked = True
            SavedPrimaryAddress = PrimaryAddressChoice
            FieldValues(69) = SavedPrimaryAddress

            If AppState.ViewIndex = 2 Then
                PrimaryEmailChoice = 1 '1 hanya sebagai acuan pembeda
                btnEmail.Text = tsmBusinessEmail.Text + Resources2.StringTable.GetString2(158412)
                txtEmail.Text = BusinessEmail
            Else
                PrimaryEmailChoice = 2 '2 hanya sebagai acuan pembeda
                btnEmail.Text = tsmHomeEmail.Text + Resources2.StringTable.GetString2(158416)
                txtEmail.Text = HomeEmail
            End If
            chkPrimaryEmail.Checked = True
            SavedPrimaryEmail = PrimaryEmailChoice
            FieldValues(74) = CType(SavedPrimaryEmail, String)

            'load vehicle and document type
            LoadDocuments(False)
            ' Both lists load before the tagging and save-button update, so those two calls see
            ' the loaded data.
            LoadVehicleDetails(False)

            TagControlsWithValues()
            UpdateSaveButtons()

            txtFullName.Focus()
            ' The combo index and PrimaryContactIndex stay one apart: index 0 gives contact 1 for
            ' ViewIndex 2, and index 1 gives contact 2 otherwise.
            If AppState.ViewIndex = 2 Then
                cboPrimary.SelectedIndex = 0
                PrimaryContactIndex = 1
            Else
                cboPrimary.SelectedIndex = 1
                PrimaryContactIndex = 2
            End If
            SavedPrimaryContact = PrimaryContactIndex
            chkPrimary.Checked = True

            NoRadioButton.Checked = True

            ' A right of 0 hides the delete button and 1 shows it; any other value leaves the
            ' designer's visibility unchanged. The vehicle check below follows the same rule.
            If AppState.DeleteDocumentRight = 0 Then
                btnDocumentDelete.Visible = False
            ElseIf AppState.DeleteDocumentRight = 1 Then
                btnDocumentDelete.Visible = True
            End If

            If AppState.DeleteVehicleRight = 0 Then
                btnVehicleDelete.Visible = False
            ElseIf AppState.DeleteVehicleRight = 1 Then
                btnVehicleDelete.Visible = True
            End If

            picGuestPicture.ImageLocation = String.Empty
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix + Resources2.StringTable.GetString2(158420), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Form Events"
    ''' <summary>
    ''' Compares each address field with its AppState placeholder without regard to case, e.g. "abc"
    ''' against "ABC" matches and turns silver; any other text, including empty, turns black.
    ''' </summary>
    Private Sub HighlightAddressDefaults()
        Try
            If UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then
                txtStreet.StateCommon.Content.Color1 = Color.Silver
            Else
                txtStreet.StateCommon.Content.Color1 = Color.Black
            End If

            If UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then
                txtCity.StateCommon.Content.Color1 = Color.Silver
            Else
                txtCity.StateCommon.Content.Color1 = Color.Black
            End If

            If UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then
                txtState.StateCommon.Content.Color1 = Color.Silver
            Else
                txtState.StateCommon.Content.Color1 = Color.Black
            End If

            If UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then
                txtZipCode.StateCommon.Content.Color1 = Color.Silver
            Else
                txtZipCode.StateCommon.Content.Color1 = Color.Black
            End If

            If UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then
                txtCountry.StateCommon.Content.Color1 = Color.Silver
            Else
                txtCountry.StateCommon.Content.Color1 = Color.Black
            End If
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix + Resources2.StringTable.GetString2(158424), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Fills a field with its placeholder when it is empty or already matches it in any casing, so
    ''' a lower-case match is rewritten in the placeholder's exact form. Fields holding other text
    ''' are left alone.
    ''' </summary>
    Private Sub ApplyAddressDefaults()
        Try
            If txtStreet.Text = String.Empty Or UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then txtStreet.Text = AppState.DevicePort
            If txtCity.Text = String.Empty Or UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then txtCity.Text = AppState.DeviceModel
            If txtState.Text = String.Empty Or UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then txtState.Text = AppState.DeviceSerial
            If txtZipCode.Text = String.Empty Or UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then txtZipCode.Text = AppState.DeviceFirmware
            If txtCountry.Text = String.Empty Or UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then txtCountry.Text = AppState.DeviceStatus
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix + Resources2.StringTable.GetString2(158428), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same case-insensitive rule as the address fields, with AppState.DeviceLocation as
    ''' the placeholder for the full name.
    ''' </summary>
    Private Sub HighlightFullNameDefault()
        Try
            If UCase(txtFullName.Text) = UCase(AppState.DeviceLocation) Then
                txtFullName.StateCommon.Content.Color1 = Color.Silver
            Else
                txtFullName.StateCommon.Content.Color1 = Color.Black
            End If
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix + Resources2.StringTable.GetString2(158432), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Writes the placeholder into txtFullName when it is empty or matches the placeholder in any
    ''' casing, leaving typed names untouched.
    ''' </summary>
    Private Sub ApplyFullNameDefault()
        Try
            If txtFullName.Text = String.Empty Or UCase(txtFullName.Text) = UCase(AppState.DeviceLocation) Then txtFullName.Text = AppState.DeviceLocation
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix + Resources2.StringTable.GetString2(158436), ex.Message, "")
        End Try
    End Sub
#End Region
#End Region
End Class
