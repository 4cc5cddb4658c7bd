' Loads and saves the setup wizard's localization, feature-flag and property pages. Each page
' pairs a loader, which copies stored values into controls, with a save routine that runs its
' validator first, then writes the controls back and copies several values into GlobalState for
' the rest of the program. Settings pass through _paletteHelper, a ValueTable that
' LoadLocalizationFields and LoadFeatureFlags each recreate, so it must be set before SaveSettings
' or TrySaveFeatureFlags writes through it. Property fields pass through _rateCalculator, and
' their Tag properties keep the loaded text so HasPropertyChanges can compare against it. Most
' routines log exceptions through GlobalState.LogError instead of rethrowing them.
Partial Public Class ConfigWizardForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Fills the lookup combos for the localization page. The business-type entries are added in a
    ''' fixed order because SaveSettings stores the selected index, not the text.
    ''' </summary>
    Private Sub LoadLookupOptions()
        Try

            With cboTypeofBusiness
                .Items.Clear()
                ' Keep this order stable: a saved TypeofBusiness index is matched against
                ' business-type enumeration values in SaveSettings, so moving an entry changes
                ' what stored values mean.
                .Items.Add(ResourceHelper.GetLocalizedString(596, "Hotelery"))
                .Items.Add(ResourceHelper.GetLocalizedString(597, "Hocebarcony"))
                .Items.Add(ResourceHelper.GetLocalizedString(598, "Apartment"))
                .Items.Add(ResourceHelper.GetLocalizedString(599, "Resort"))
                .Items.Add(ResourceHelper.GetLocalizedString(600, "Campground"))
                ' Index 0 is only a default; LoadLocalizationFields later overwrites it with the
                ' stored index.
                .SelectedIndex = 0
            End With

            ' SaveSettings sends cboCountry.SelectedValue as CNCode, so that parameter depends on
            ' what this binding sets.
            DataAccess.BindDataGridView("Country", cboCountry, False, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
        ' Sits outside the Try, so the flag is cleared even when filling the combos throws.
        _isCancelled = False
    End Sub

    ''' <summary>
    ''' Builds a fresh ValueTable and copies the stored localization settings into the page's
    ''' controls; SaveSettings later writes through this same instance.
    ''' </summary>
    Private Sub LoadLocalizationFields()
        Try
            _paletteHelper = Nothing
            _paletteHelper = New ValueTable()
            With _paletteHelper
                cboCountry.Text = .Setting("Country").ToString()
                ' An index outside 0 to Items.Count - 1 makes SelectedIndex throw; for example a
                ' stored 7 against five items is caught and logged, and every field from the
                ' occupancy tax onward stays unfilled.
                cboTypeofBusiness.SelectedIndex = .Setting("TypeofBusiness")
                txtLocalizationOccupancyTax.Text = .Setting("LocalizationOccupancyTax")
                txtLocalizationSalesTax.Text = .Setting("LocalizationSalesTax")
                txtCountryAlias.Text = .Setting("CountryAlias")
                txtStateProvince.Text = .Setting("StateProvince")
                txtZipPostalCode.Text = .Setting("ZipPostalCode")
                txtCurrency.Text = .Setting("Currency")
                txtGuestTitle.Text = .Setting("GuestTitle")
                txtUnitTitle.Text = .Setting("UnitTitle")
                txtPlanTypeTitle.Text = .Setting("PlanTypeTitle")
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies stored feature flags into checkboxes. Each value is assigned to CheckState, so 0
    ''' means unchecked, 1 checked and 2 indeterminate.
    ''' </summary>
    Private Sub LoadFeatureFlags()
        Try
            ' Replaces the ValueTable again, so whichever loader ran last owns _paletteHelper when
            ' a save routine uses it.
            _paletteHelper = Nothing
            _paletteHelper = New ValueTable()
            With _paletteHelper
                chkDetailedTax.CheckState = .Setting("DetailedTax")
                chkGroup.CheckState = .Setting("Group")
                chkBookingAvailable.CheckState = .Setting("BookingAvailable")
                chkTaxInclusive.CheckState = .Setting("TaxInclusive")
                chkMultipleCurrency.CheckState = .Setting("MultipleCurrency")
                chkBusinessSource.CheckState = .Setting("BusinessSource")
                chkReservation.CheckState = .Setting("Reservation")
                chkShift.CheckState = .Setting("Shift")
                chkUnitTransfer.CheckState = .Setting("UnitTransfer")
                chkDispalySmokingImage.CheckState = .Setting("DisplaySmokingImage")
                chkDispalyNoSmokingImage.CheckState = .Setting("DisplayNoSmokingImage")
                chkMicroUnit.CheckState = .Setting("MicroUnit")
                ' Enabled only for a fully Checked state; an indeterminate box leaves the text
                ' disabled, though its text is still loaded below.
                txtMicroUnitText.Enabled = IIf(chkMicroUnit.CheckState = CheckState.Checked, True, False)
                txtMicroUnitText.Text = .Setting("MicroUnitText")
                chkAutomaticRent.CheckState = .Setting("AutomaticRent")
                chkDisplayHandicappedImage.CheckState = .Setting("DisplayHandicappedImage")
                chkDisplayPetImage.CheckState = .Setting("DisplayPetImage")

            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Validates the micro-unit text, writes each checkbox state back as a CheckState, then
    ''' refreshes the matching GlobalState values. An exception is logged and the function returns
    ''' False, the default of its result.
    ''' </summary>
    Private Function TrySaveFeatureFlags() As Boolean
        Try
            If ValidateMicroUnitText() = False Then
                TrySaveFeatureFlags = False
                Exit Function
            End If
            ' If _paletteHelper is still Nothing here, the first write throws and the function
            ' returns False after logging.
            With _paletteHelper
                .Setting("DetailedTax") = chkDetailedTax.CheckState
                .Setting("Group") = chkGroup.CheckState
                .Setting("BookingAvailable") = chkBookingAvailable.CheckState
                .Setting("TaxInclusive") = chkTaxInclusive.CheckState
                .Setting("MultipleCurrency") = chkMultipleCurrency.CheckState
                .Setting("BusinessSource") = chkBusinessSource.CheckState
                .Setting("Reservation") = chkReservation.CheckState
                .Setting("Shift") = chkShift.CheckState
                .Setting("UnitTransfer") = chkUnitTransfer.CheckState
                .Setting("DispalySmokingImage") = chkDispalySmokingImage.CheckState
                .Setting("DispalyNoSmokingImage") = chkDispalyNoSmokingImage.CheckState
                .Setting("MicroUnit") = chkMicroUnit.CheckState
                .Setting("MicroUnitText") = txtMicroUnitText.Text
                .Setting("AutomaticRent") = chkAutomaticRent.CheckState
                .Setting("DisplayHandicappedImage") = chkDisplayHandicappedImage.CheckState
                .Setting("DisplayPetImage") = chkDisplayPetImage.CheckState
            End With
            ' Checked is True for both Checked and Indeterminate, unlike the enabling test in
            ' LoadFeatureFlags, which accepts only Checked.
            GlobalState.IsMicroUnitEnabled = chkMicroUnit.Checked
            ' The label is trimmed here, while the stored MicroUnitText keeps the untrimmed text.
            GlobalState.MicroUnitLabel = Trim(txtMicroUnitText.Text)
            ' CBool of a CheckState gives False for Unchecked (0) and True for Checked (1) or
            ' Indeterminate (2); each of these four flags follows the checkbox on its own line.
            GlobalState.ShowRates = CBool(chkDispalySmokingImage.CheckState)
            GlobalState.ShowTaxes = CBool(chkDispalyNoSmokingImage.CheckState)
            GlobalState.ShowDiscounts = CBool(chkDisplayHandicappedImage.CheckState)
            GlobalState.ShowDeposits = CBool(chkDisplayPetImage.CheckState)
            TrySaveFeatureFlags = True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function
    ''' <summary>
    ''' Blocks saving only when the micro-unit box is fully checked and its text is exactly empty.
    ''' There is no Trim here, so text of only spaces passes.
    ''' </summary>
    Private Function ValidateMicroUnitText() As Boolean
        Try
            If chkMicroUnit.CheckState = CheckState.Checked And txtMicroUnitText.Text = ("") Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(602, "PleaseIndicateTheJobItemDisplayedAsVillaTypeWhereTheReservationIsConsideredMicrounit"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtMicroUnitText.Focus()
                ValidateMicroUnitText = False
                Exit Function
            End If
            ValidateMicroUnitText = True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Validates the required fields, applies caption replacements, writes every localization
    ''' setting and its GlobalState copy, derives LocalizationFormat, then runs the CreateCA
    ''' command. Returns True only after that command completes.
    ''' </summary>
    Private Function SaveSettings() As Boolean
        Dim dictParams As Dictionary(Of String, String)
        Dim sKey As String = ""
        Try
            If ValidateRequiredFields() = False Then
                SaveSettings = False
                Exit Function
            End If
            ' Runs only after validation passes and before any setting is written, so a rejected
            ' save leaves captions unchanged.
            ApplyCaptionReplacements()
            With _paletteHelper
                .Setting("Country") = cboCountry.Text
                .Setting("CountryAlias") = txtCountryAlias.Text
                .Setting("StateProvince") = txtStateProvince.Text
                .Setting("ZipPostalCode") = txtZipPostalCode.Text
                .Setting("Currency") = txtCurrency.Text
                GlobalState.CurrencySymbol = txtCurrency.Text.Trim
                .Setting("LocalizationOccupancyTax") = txtLocalizationOccupancyTax.Text
                .Setting("LocalizationSalesTax") = txtLocalizationSalesTax.Text
                ' The index is stored, not the text, matching how LoadLocalizationFields restores
                ' it.
                .Setting("TypeofBusiness") = cboTypeofBusiness.SelectedIndex
                GlobalState.BusinessType = cboTypeofBusiness.SelectedIndex

                .Setting("GuestTitle") = txtGuestTitle.Text
                .Setting("UnitTitle") = txtUnitTitle.Text
                .Setting("PlanTypeTitle") = txtPlanTypeTitle.Text
                GlobalState.GuestDataText = txtGuestTitle.Text
                GlobalState.PropertyUnitText = txtUnitTitle.Text
                GlobalState.UnitTypeText = txtPlanTypeTitle.Text

                ' LocalizationFormat becomes 1 when the stored index equals either business-type
                ' enum member and 0 for any other index; this works only while the combo order
                ' lines up with the enumeration values.
                If .Setting("TypeofBusiness") = ELTETIX.Libraries.Enumerations.gEnumBusinessType.Timeshare Or .Setting("TypeofBusiness") = ELTETIX.Libraries.Enumerations.gEnumBusinessType.Hotel Then
                    .Setting("LocalizationFormat") = 1
                Else
                    .Setting("LocalizationFormat") = 0
                End If
                ' The 1 or 0 just stored is converted to GlobalState.IsOptionEnabled, so 1 turns
                ' the option on.
                GlobalState.IsOptionEnabled = .Setting("LocalizationFormat")
            End With

            ' Created only after validation passes; the Finally clears the reference on every
            ' path.
            dictParams = New Dictionary(Of String, String)

            sKey = "CreateCA"
            dictParams.Add("CNCode", cboCountry.SelectedValue)
            dictParams.Add("CNDesc", txtCurrency.Text)
            dictParams.Add("CINumDecimalPlaces", txtCurrency.Text)
            ' The settings and GlobalState values above are already updated when this runs, so a
            ' failure here returns False without undoing them.
            DataAccess.ExecuteNonQueryWithParams(sKey, dictParams)
            SaveSettings = True

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            SaveSettings = False
        Finally
            dictParams = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Checks the required text fields in a fixed order after trimming and stops at the first blank
    ''' one, showing only its message and focusing it. With both currency and zip code blank, only
    ''' the currency message appears.
    ''' </summary>
    Private Function ValidateRequiredFields() As Boolean
        Try
            If Trim(txtCurrency.Text) = ("") Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(601, "PleaseEnterCurrency"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtCurrency.Focus()
                ValidateRequiredFields = False
                Exit Function
            End If
            If Trim(txtStateProvince.Text) = ("") Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(603, "PleaseEnterStateprovinceorRegion"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtStateProvince.Focus()
                ValidateRequiredFields = False
                Exit Function
            End If

            If Trim(txtZipPostalCode.Text) = ("") Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(604, "PleaseEnterZipPostalCode"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtZipPostalCode.Focus()
                ValidateRequiredFields = False
                Exit Function
            End If
            If Trim(txtLocalizationOccupancyTax.Text) = ("") Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(605, "PleaseEnterLocalizationOccupancyTax"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtLocalizationOccupancyTax.Focus()
                ValidateRequiredFields = False
                Exit Function
            End If
            If Trim(txtLocalizationSalesTax.Text) = ("") Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(606, "PleaseEnterLocalizationSalesTax"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtLocalizationSalesTax.Focus()
                ValidateRequiredFields = False
                Exit Function
            End If
            If Trim(txtUnitTitle.Text) = ("") Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(607, "PleaseEnterValueForUnitTitle"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtUnitTitle.Focus()
                ValidateRequiredFields = False
                Exit Function
            End If

            If Trim(txtPlanTypeTitle.Text) = ("") Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(608, "PleaseEnterValueForPlanTypeTitle"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtPlanTypeTitle.Focus()
                ValidateRequiredFields = False
                Exit Function
            End If

            If Trim(txtGuestTitle.Text) = ("") Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(609, "PleaseEnterValueForGuestTitle"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtGuestTitle.Focus()
                ValidateRequiredFields = False
                Exit Function
            End If

            ValidateRequiredFields = True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function
    ''' <summary>
    ''' Returns True when the Property scalar count is 0 and False for any other count; if the query
    ''' throws, the error is logged and the result is False.
    ''' </summary>
    Public Function HasCountryData() As Boolean
        Try
            Dim iCount As Integer
            iCount = DataAccess.GetIntScalar("Property", "")
            If iCount = 0 Then
                HasCountryData = True
            Else
                HasCountryData = False
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' While the picture link has focus, Enter no longer presses btnNext; losing focus restores it
    ''' below.
    ''' </summary>
    Private Sub ClearAcceptButton(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lnkRemove.GotFocus
        Me.AcceptButton = Nothing
    End Sub
    Private Sub SetNextAsAcceptButton(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lnkRemove.LostFocus
        Me.AcceptButton = btnNext
    End Sub
    ''' <summary>
    ''' Toggles the property picture: with no image, it opens a file dialog to add one; with an
    ''' image, it clears it. Both paths set _isNew, so HasPropertyChanges reports a change and
    ''' SavePropertyRecord sends True as IsPublished.
    ''' </summary>
    Private Sub OnPictureBrowseClicked(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lnkRemove.LinkClicked
        Try
            If picboxImage.Image Is Nothing Then
                With OpenFileDialog1
                    .InitialDirectory = ""
                    .Filter = ResourceHelper.GetLocalizedString(610, "ImagefilesJpgGif")
                    ' FilterIndex is 1-based, so 2 preselects the second filter pair in the
                    ' localized filter string.
                    .FilterIndex = 2
                    .FileName = ("")
                    .Title = ResourceHelper.GetLocalizedString(591, "OpenImageFile")
                End With
                ' Cancelling the dialog leaves the image, the _isNew flag and the link text
                ' unchanged.
                If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                    With picboxImage
                        .Image = System.Drawing.Image.FromFile(OpenFileDialog1.FileName)
                    End With
                    _isNew = True
                    lnkRemove.Text = ResourceHelper.GetLocalizedString(142, "Remove")
                End If
            Else
                picboxImage.Image = Nothing
                _isNew = True
                ' The link text always names the next action: Remove while a picture is shown, Add
                ' after clearing.
                lnkRemove.Text = ResourceHelper.GetLocalizedString(80, "Add")
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Asks _rateCalculator to load the property record, copies it into the text boxes and picture,
    ''' then snapshots the values as the change baseline. The Finally closes
    ''' GlobalState.DatabaseReader on every path, including the early Exit Function.
    ''' </summary>
    Private Function LoadPropertyRecord() As Boolean
        Try
            With _rateCalculator
                If .LoadRecordDetails() = False Then
                    LoadPropertyRecord = False
                    Exit Function
                End If
                ' SavePropertyRecord writes back with the same box-to-member pairing, so a load
                ' followed by a save keeps each value in the member it came from.
                txtPropertyName.Text = .Title()
                txtAddress.Text = .Subtitle()
                txtCity.Text = .Address()
                txtState.Text = .City()
                ZipTextBox.Text = .Region()
                txtPropCountry.Text = .Country()

                txtPhone.Text = .PostalCode()
                txtFax.Text = .Phone()
                txtEmail.Text = .Email()
                txtURL.Text = .Website()

                picboxImage.Image = .PrimaryImage()

            End With
            ' Also clears _isNew, so a freshly loaded record reports no changes.
            SnapshotPropertyTags()
            LoadPropertyRecord = True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            LoadPropertyRecord = False
        Finally
            GlobalState.DatabaseReader.Close()
        End Try
    End Function

    ''' <summary>
    ''' Requires a property name, copies the boxes and picture back into _rateCalculator, and
    ''' returns whatever SaveRecordDetails(True) returns. The Tag baseline is not refreshed, so
    ''' HasPropertyChanges keeps reporting a change until the record is reloaded.
    ''' </summary>
    Private Function SavePropertyRecord() As Boolean
        Try
            If ValidatePropertyName() = False Then
                SavePropertyRecord = False
                Exit Function
            End If
            With _rateCalculator
                .Title = txtPropertyName.Text
                .Subtitle = txtAddress.Text
                .Address = txtCity.Text
                .City = txtState.Text
                .Region = ZipTextBox.Text
                .Country = txtPropCountry.Text
                .PostalCode = txtPhone.Text
                .Phone = txtFax.Text
                .Email = txtEmail.Text
                .Website = txtURL.Text
                ' _isNew is True only when the picture was added or removed since the last
                ' snapshot.
                .IsPublished = _isNew
                .PrimaryImage = picboxImage.Image
                SavePropertyRecord = .SaveRecordDetails(True)
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            SavePropertyRecord = False
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Reports a change when any text box differs from the Tag saved by SnapshotPropertyTags, or
    ''' when the picture was toggled. Or evaluates every comparison; for example, a Tag of "Main St"
    ''' against the text "Main St." gives True.
    ''' </summary>
    Private Function HasPropertyChanges() As Boolean
        Try
            If txtPropertyName.Tag <> txtPropertyName.Text Or
                txtAddress.Tag <> txtAddress.Text Or
                txtCity.Tag <> txtCity.Text Or
                txtState.Tag <> txtState.Text Or
                ZipTextBox.Tag <> ZipTextBox.Text Or
                txtPropCountry.Tag <> txtPropCountry.Text Or
                txtPhone.Tag <> txtPhone.Text Or
                txtFax.Tag <> txtFax.Text Or
                txtEmail.Tag <> txtEmail.Text Or
                txtURL.Tag <> txtURL.Text Or
                _isNew Then
                HasPropertyChanges = True
                Exit Function
            Else
                HasPropertyChanges = False

            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function
    ''' <summary>
    ''' The property name is the only required field here; a name of only spaces is treated as
    ''' blank.
    ''' </summary>
    Private Function ValidatePropertyName() As Boolean
        Try
            If Trim(txtPropertyName.Text) = ("") Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(611, "PleaseEnterPropertyName"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtPropertyName.Focus()
                ValidatePropertyName = False
                Exit Function
            End If
            ValidatePropertyName = True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Stores each box's current text in its Tag as the baseline for HasPropertyChanges and clears
    ''' _isNew. LoadPropertyRecord calls it after filling the boxes.
    ''' </summary>
    Private Sub SnapshotPropertyTags()
        Try
            txtPropertyName.Tag = txtPropertyName.Text
            txtAddress.Tag = txtAddress.Text
            txtCity.Tag = txtCity.Text
            txtState.Tag = txtState.Text
            ZipTextBox.Tag = ZipTextBox.Text
            txtPropCountry.Tag = txtPropCountry.Text
            txtPhone.Tag = txtPhone.Text
            txtFax.Tag = txtFax.Text
            txtEmail.Tag = txtEmail.Text
            txtURL.Tag = txtURL.Text
            _isNew = False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the active unit rows into dgUnitOperation through a new RateRules, then sets the
    ''' grid's styles, columns and colours and places chkAll over the header.
    ''' </summary>
    Private Sub InitializeUnitGrid()
        Try

            chkAll.Checked = False
            _rateRules = New RateRules
            _rateRules.btnActive.Checked = True
            ' _isBusy2 is False only while LoadGrid fills the grid and True afterwards.
            _isBusy2 = False
            _rateRules.LoadGrid(dgUnitOperation, True)
            _isBusy2 = True
            Call ApplyUnitRowColor(dgUnitOperation, System.EventArgs.Empty)

            With dgUnitOperation
                .GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.List
                ' Builds the header by swapping "Villa" for the configured unit text; with
                ' PropertyUnitText set to "Room", the header reads "RoomTypes".
                .Columns(3).HeaderText = Replace("VillaTypes", "Villa", GlobalState.PropertyUnitText)
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                ' Columns are addressed by fixed position, up to index 7, so this layout expects
                ' LoadGrid to supply at least eight columns in this order.
                .Columns(4).Visible = False
                .Columns(5).Visible = False
                .Columns(6).Visible = False

                .Columns(2).Width = 80
                .Columns(7).Width = 40

                Dim icnt As Integer
                For icnt = 0 To .Rows.Count - 1
                    ' Each row's columns 2 and 3 take the back colour already on its cell 7 as
                    ' their text colour, rebuilt as a plain ARGB value.
                    .Rows(icnt).Cells(3).Style.ForeColor = Color.FromArgb(.Rows(icnt).Cells(7).Style.BackColor.ToArgb)
                    .Rows(icnt).Cells(2).Style.ForeColor = Color.FromArgb(.Rows(icnt).Cells(7).Style.BackColor.ToArgb)
                Next
                ' Computed after the fixed widths of columns 2 and 7 are set.
                .Columns(3).Width = UiHelpers.GetRemainingWidth(dgUnitOperation, 3, 14, False)
            End With

            With chkAll
                ' Centres the checkbox in the header row: with the grid at Y = 100 and a 24-pixel
                ' header, Top = 100 + 12 - 5 = 107, and Left sits 3 pixels inside the grid's left
                ' edge.
                .Top = dgUnitOperation.Location.Y + (dgUnitOperation.ColumnHeadersHeight / 2) - 5
                .Left = dgUnitOperation.Location.X + 3
            End With

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
End Class
