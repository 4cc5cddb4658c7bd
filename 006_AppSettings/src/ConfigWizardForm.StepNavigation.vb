' Runs the multi-step setup wizard. ShowWizardStep docks and shows the panel for one step, selects
' the matching tab, loads that step's data, saves neighbouring rate grids and fills in the step
' caption. OnNextClicked and OnBackClicked move the shared SelectedIndex counter, check the move
' with ValidateCurrentPage and undo it when the check fails. Steps 6 and 9 are only visited when
' chkMicroUnit is checked; otherwise both handlers jump over them, and the step number shown to
' the user is shifted down to match. The Next button also serves as the finish button: step 13
' gives it a finish label, and the Next handler recognises that label, hides the wizard and opens
' the main floor-plan form.
Imports ComponentFactory.Krypton.Toolkit
Imports zaldetiaMessageBox
Imports App.Localization

Partial Public Class ConfigWizardForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Shows step stepIndex, which runs from 1 to 13, and returns from that step's branch. A value
    ''' outside 1 to 13 matches no branch, so only the caption text is computed. Any exception is
    ''' logged and ends the call, which can leave a panel only partly set up.
    ''' </summary>
    Public Sub ShowWizardStep(ByVal stepIndex As Integer)
        Dim description As String
        Dim displayStep As Integer
        Try
            ' The shown step number closes the gaps left by skipped steps. With micro units it
            ' equals stepIndex. Without them, steps up to 6 keep their number, 7 and 8 drop by one
            ' and 9 and above drop by two. For example, step 7 shows as 6, step 10 as 8 and step
            ' 13 as 11.
            If chkMicroUnit.Checked Then
                displayStep = stepIndex
            ElseIf stepIndex <= 6 Then
                displayStep = stepIndex
            ElseIf stepIndex >= 7 And stepIndex < 9 Then
                displayStep = stepIndex - 1
            ElseIf stepIndex >= 9 Then
                displayStep = stepIndex - 2
            End If

            ' This is the shared caption template, with two placeholders filled by displayStep and
            ' _columnIndex. Steps 5, 6, 9, 11 and 13 build their own captions from separate
            ' templates in the same way.
            description = ProcessMemoryHelper.ResolveName(25796)
            description = description.Replace(ProcessMemoryHelper.ResolveName(25800), CStr(displayStep))
            description = description.Replace(ProcessMemoryHelper.ResolveName(25804), CStr(_columnIndex))

            If stepIndex = 1 Then
                ' Back is disabled because no step comes before this one. SelectedIndex is also
                ' set here, so the counter matches the panel even when this is the first display.
                btnBack.Enabled = False
                ' Keeps track of what the current page is
                SelectedIndex = 1
                gbFirstPanel.Dock = DockStyle.Left
                gbFirstPanel.Visible = True
                ' Tab pages are zero-based, so step n selects tab n - 1. For example, step 1
                ' selects tab 0.
                tbConfigWizard.SelectedIndex = stepIndex - 1
                ' Pressing Enter on this panel clicks Next.
                Me.AcceptButton = btnNext
                gbFirstPanel.ValuesPrimary.Description = description
                Return
            ElseIf stepIndex = 2 Then
                gbLocalizationDetails.Dock = DockStyle.Left
                gbLocalizationDetails.Visible = True
                tbConfigWizard.SelectedIndex = stepIndex - 1
                ' Lookup lists are filled first and the saved localization values second. Both
                ' flags are raised only after both loads have returned.
                LoadLookupOptions()
                LoadLocalizationFields()

                _isComboLoaded = True
                _isCancelled = True
                cboTypeofBusiness.Focus()
                Me.AcceptButton = btnNext
                gbLocalizationDetails.ValuesPrimary.Description = description
                Return
            ElseIf stepIndex = 3 Then
                gbFeatures.Dock = DockStyle.Left
                gbFeatures.Visible = True
                tbConfigWizard.SelectedIndex = stepIndex - 1

                LoadFeatureFlags()
                _isBusinessEnabled = True
                Me.AcceptButton = btnNext
                gbFeatures.ValuesPrimary.Description = description
                Return
            ElseIf stepIndex = 4 Then
                ' The link caption depends on whether an image is already loaded. Resource 80 is
                ' used when there is no image and resource 142 when there is one.
                If picboxImage.Image Is Nothing Then
                    lnkRemove.Text = ResourceHelper.GetLocalizedString(80, ProcessMemoryHelper.ResolveName(25808))
                Else
                    lnkRemove.Text = ResourceHelper.GetLocalizedString(142, ProcessMemoryHelper.ResolveName(25812))
                End If

                gbPropertyInformation.Dock = DockStyle.Left
                gbPropertyInformation.Visible = True
                tbConfigWizard.SelectedIndex = stepIndex - 1

                ApplyFieldLimits()

                ' A new RecordDetails is assigned before the property record is loaded. If
                ' LoadPropertyRecord returns False, a warning is shown and Next is disabled, so
                ' the user cannot move forward from this step.
                _rateCalculator = New RecordDetails()
                If LoadPropertyRecord() = False Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(639, ProcessMemoryHelper.ResolveName(25816)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    btnNext.Enabled = False
                End If

                _isEditing = True
                txtPropertyName.Focus()
                Me.AcceptButton = btnNext
                gbPropertyInformation.ValuesPrimary.Description = description
                Return
            ElseIf stepIndex = 5 Then
                gbUnitInformation.Dock = DockStyle.Left
                gbUnitInformation.Visible = True
                tbConfigWizard.SelectedIndex = stepIndex - 1

                ' A new repository is set up with _pageCount, and then the unit-type form and grid
                ' are reset before the inputs are cleared.
                _planSetup = New RecordRepository()
                _planSetup.SetId(_pageCount)
                ResetUnitTypeForm()
                InitializeUnitGrid()
                txtUnitTypeAlias.Focus()

                ' Assign the unit type name and Alia to blank, clear out all the data
                txtUnitTypeAlias.Text = ""
                txtUnitTypeName.Text = ""

                ' Set up the max lenght for the  unit type name and Alia
                txtUnitTypeAlias.MaxLength = 5
                txtUnitTypeName.MaxLength = 50

                ' Enter adds the typed unit type to the grid instead of moving to the next step.
                Me.AcceptButton = btnAdd
                ' This step uses its own caption template but fills the same two placeholders.
                gbUnitInformation.ValuesPrimary.Description = ProcessMemoryHelper.ResolveName(25820)
                gbUnitInformation.ValuesPrimary.Description = _
                    gbUnitInformation.ValuesPrimary.Description.Replace(ProcessMemoryHelper.ResolveName(25824), CStr(displayStep))
                gbUnitInformation.ValuesPrimary.Description = _
                    gbUnitInformation.ValuesPrimary.Description.Replace(ProcessMemoryHelper.ResolveName(25828), CStr(_columnIndex))
                Return
            ElseIf stepIndex = 6 Then
                gbMicroUnitInformation.Dock = DockStyle.Left
                gbMicroUnitInformation.Visible = True
                tbConfigWizard.SelectedIndex = stepIndex - 1

                ' Same layout as step 5, but for micro-unit types. The record is keyed by
                ' _currentStep, and Enter is bound to btnAddMicroUnit.
                _localeInfo = New DocumentRecord()
                _localeInfo.RecordId = _currentStep
                ResetMicroUnitTypeForm()
                InitMicroUnitGridLayout()
                txtMicroUnitTypeAlias.Focus()

                ' Assign the unit type name and Alia to blank, clear out all the data
                txtMicroUnitTypeAlias.Text = ""
                txtMicroUnitTypeName.Text = ""

                ' Set up the max lenght for the  unit type name and Alia
                txtMicroUnitTypeAlias.MaxLength = 5
                txtMicroUnitTypeName.MaxLength = 50

                Me.AcceptButton = btnAddMicroUnit
                gbMicroUnitInformation.ValuesPrimary.Description = ProcessMemoryHelper.ResolveName(25832)
                gbMicroUnitInformation.ValuesPrimary.Description = _
                    gbMicroUnitInformation.ValuesPrimary.Description.Replace(ProcessMemoryHelper.ResolveName(25836), CStr(displayStep))
                gbMicroUnitInformation.ValuesPrimary.Description = _
                    gbMicroUnitInformation.ValuesPrimary.Description.Replace(ProcessMemoryHelper.ResolveName(25840), CStr(_columnIndex))
                Return
            ElseIf stepIndex = 7 Then
                gbPlanTypeSettings.Dock = DockStyle.Left
                gbPlanTypeSettings.Visible = True
                tbConfigWizard.SelectedIndex = stepIndex - 1

                ' Because the heading text itself is rewritten, later visits find the placeholder
                ' already replaced and leave the heading unchanged.
                _wizardFlow = New LicenseRecord()
                gbPlanTypeSettings.ValuesPrimary.Heading = _
                    Replace(gbPlanTypeSettings.ValuesPrimary.Heading, ProcessMemoryHelper.ResolveName(25844), GlobalState.UnitTypeText)
                ConfigurePlanGrid()
                PopulatePlanReoccuranceOptions()
                ' Hide the control after you build the screen up
                txtPlanReoccurance.Visible = False
                ' This needs PopulatePlanReoccuranceOptions to have added at least one item. If
                ' the list is empty, the assignment throws, and the Catch skips the rest of this
                ' step.
                cboPlanReoccurance.SelectedIndex = 0
                txtPlanAlias.Focus()

                ' Assign the plan name and Alia to blank, clear out all the data
                txtPlanAlias.Text = ""
                txtPlanName.Text = ""

                ' Set up the max lenght for the plan name and Alia
                txtPlanAlias.MaxLength = 5
                txtPlanName.MaxLength = 50

                Me.AcceptButton = btnPlanAdd

                ' The rate grid is saved here whenever a grid formatter exists.
                If _gridFormatter IsNot Nothing Then
                    SaveRateGrid()
                End If
                gbPlanTypeSettings.ValuesPrimary.Description = description
                Return
            ElseIf stepIndex = 8 Then
                ' With no default button, Enter clicks no button while rates are being edited.
                Me.AcceptButton = Nothing
                ' When returning from step 9 with a primary table present, the micro-unit rates
                ' are saved before the unit rate grid is reloaded.
                If _gridFormatter IsNot Nothing AndAlso _gridFormatter.PrimaryTable() IsNot Nothing Then
                    SaveMicroUnitTypeRate()
                End If
                LoadRateGrid()
                hgUnitTypeRate.Dock = DockStyle.Left
                hgUnitTypeRate.Visible = True
                tbConfigWizard.SelectedIndex = stepIndex - 1
                hgUnitTypeRate.ValuesPrimary.Description = description
                hgUnitTypeRate.ValuesPrimary.Heading = _
                    Replace(hgUnitTypeRate.ValuesPrimary.Heading, ProcessMemoryHelper.ResolveName(25848), GlobalState.PropertyUnitText)
                Return
            ElseIf stepIndex = 9 Then
                ' This mirrors step 8. The unit rate grid is saved when a secondary table exists,
                ' and then the micro-unit rates are loaded.
                If _gridFormatter IsNot Nothing AndAlso _gridFormatter.SecondaryTable() IsNot Nothing Then
                    SaveRateGrid()
                End If
                LoadMicroUnitTypeRate()
                hgMicroUnitTypeRate.Dock = DockStyle.Left
                hgMicroUnitTypeRate.Visible = True
                tbConfigWizard.SelectedIndex = stepIndex - 1
                Me.AcceptButton = Nothing
                hgMicroUnitTypeRate.ValuesPrimary.Description = ProcessMemoryHelper.ResolveName(25852)
                hgMicroUnitTypeRate.ValuesPrimary.Description = _
                    hgMicroUnitTypeRate.ValuesPrimary.Description.Replace(ProcessMemoryHelper.ResolveName(25856), CStr(displayStep))
                hgMicroUnitTypeRate.ValuesPrimary.Description = _
                    hgMicroUnitTypeRate.ValuesPrimary.Description.Replace(ProcessMemoryHelper.ResolveName(25860), CStr(_columnIndex))
                hgMicroUnitTypeRate.ValuesPrimary.Heading = _
                    Replace(hgMicroUnitTypeRate.ValuesPrimary.Heading, ProcessMemoryHelper.ResolveName(25864), GlobalState.MicroUnitLabel)
                Return
            ElseIf stepIndex = 10 Then
                ' The step before this one depends on chkMicroUnit. Without micro units it is step
                ' 8, so the rate grid is saved. With micro units it is step 9, so the micro-unit
                ' rates are saved when a primary table exists.
                If chkMicroUnit.Checked = False Then
                    If _gridFormatter IsNot Nothing Then
                        SaveRateGrid()
                    End If
                ElseIf _gridFormatter IsNot Nothing AndAlso _gridFormatter.PrimaryTable() IsNot Nothing Then
                    SaveMicroUnitTypeRate()
                End If

                gbBuildingSettings.Dock = DockStyle.Left
                gbBuildingSettings.Visible = True
                tbConfigWizard.SelectedIndex = stepIndex - 1

                ' The grid is configured before the building record for _buildingId is loaded into
                ' it.
                _buildingSetup = New UserRecord()
                ConfigureBuildingGrid()
                _buildingSetup.RecordId = _buildingId
                _buildingSetup.Load()
                txtBuildingName.Focus()
                ' create a blank row at the first time in the datagrid
                If Me.dgBuildingSettings.RowCount = 0 Then
                    'Add Property name into building name
                    Me.txtBuildingName.Text = Me.txtPropertyName.Text

                    ' The Add button's handler is called directly, so an empty grid gets one
                    ' building row named after the property. Only the description box is cleared
                    ' afterwards, so the name box keeps the property name.
                    AddBuilding(Me.btnBuildingAdd, New System.EventArgs)
                End If

                Me.txtBuidingDescription.Text = ""
                Me.txtBuildingName.MaxLength = 50
                Me.txtBuidingDescription.MaxLength = 512

                Me.txtBuildingName.Focus()
                Me.AcceptButton = btnBuildingAdd
                gbBuildingSettings.ValuesPrimary.Description = description
                Return
            ElseIf stepIndex = 11 Then
                gbFloorSettings.Dock = DockStyle.Left
                gbFloorSettings.Visible = True
                tbConfigWizard.SelectedIndex = stepIndex - 1

                ' Same pattern as the building step. The grid is configured, and then the record
                ' for _floorId is loaded.
                _floorSetup = New Account2()
                ConfigureFloorGrid()
                _floorSetup.Id = _floorId
                _floorSetup.Load()
                txtFloorName.Focus()

                txtFloorName.Text = ""
                txtFloorDescription.Text = ""
                txtFloorName.MaxLength = 50
                txtFloorDescription.MaxLength = 512

                Me.AcceptButton = btnFloorAdd
                ' The floor caption comes from its own template, filled with the shown step number
                ' and _columnIndex.
                gbFloorSettings.ValuesPrimary.Description = ProcessMemoryHelper.ResolveName(25868)
                gbFloorSettings.ValuesPrimary.Description = _
                    gbFloorSettings.ValuesPrimary.Description.Replace(ProcessMemoryHelper.ResolveName(25872), CStr(displayStep))
                gbFloorSettings.ValuesPrimary.Description = _
                    gbFloorSettings.ValuesPrimary.Description.Replace(ProcessMemoryHelper.ResolveName(25876), CStr(_columnIndex))
                Return
            ElseIf stepIndex = 12 Then
                ' Next is enabled again here because step 13, and the Next handler on its way to
                ' 13, disable it.
                btnNext.Enabled = True

                gbTaxSettings.Dock = DockStyle.Left
                gbTaxSettings.Visible = True
                tbConfigWizard.SelectedIndex = stepIndex - 1

                gbTaxSettings.ValuesSecondary.Heading = _
                    Replace(gbTaxSettings.ValuesSecondary.Heading, ProcessMemoryHelper.ResolveName(25880), GlobalState.PropertyUnitText)

                ' Each of these four boxes must have at least one ButtonSpec. Its first button
                ' shows the currency symbol.
                txtOccupancyFlatTaxPerStay.ButtonSpecs(0).Text = GlobalState.CurrencySymbol
                txtOccupancyFlatTaxPerDay.ButtonSpecs(0).Text = GlobalState.CurrencySymbol
                txtSalesFlatTaxPerStay.ButtonSpecs(0).Text = GlobalState.CurrencySymbol
                txtSalesFlatTaxPerDay.ButtonSpecs(0).Text = GlobalState.CurrencySymbol
                LoadTaxSettings()
                ' Both flags are reset after LoadTaxSettings, so loading the stored values does
                ' not count as a user change.
                _isModified = False
                _isLoaded = False
                ' Next gets the caption from resource 640 on the last data-entry step.
                btnNext.Text = ResourceHelper.GetLocalizedString(640, ProcessMemoryHelper.ResolveName(25884))
                txtOccupancyTax.Focus()
                Me.AcceptButton = btnNext
                gbTaxSettings.ValuesPrimary.Description = description
                Return
            ElseIf stepIndex = 13 Then
                ' Next stays disabled while the finishing work runs. It is enabled again below
                ' with the finish caption.
                btnNext.Enabled = False
                gbLastPanel.Dock = DockStyle.Left
                gbLastPanel.Visible = True
                tbConfigWizard.SelectedIndex = stepIndex - 1
                ' Start 1 and count -1 replace every occurrence. CompareMethod.Text makes the
                ' match ignore case.
                lblCongratulationsMsg.Text = _
                    Replace(lblCongratulationsMsg.Text, ProcessMemoryHelper.ResolveName(25888), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Text)

                ' Tax settings are saved only when _gridReady is set.
                If _gridReady Then
                    SaveTaxSettings()
                End If

                ' Resource 641 is the finish caption. OnNextClicked compares the button text with
                ' the same resource to decide whether to finish, so both lookups must give the
                ' same text.
                btnNext.Text = ResourceHelper.GetLocalizedString(641, ProcessMemoryHelper.ResolveName(25892))
                btnNext.Enabled = True
                Me.AcceptButton = btnNext
                ' This statement runs every time step 13 is shown, including after going Back from
                ' 13 and then Next again.
                DataAccess.ExecuteNonQuery(ProcessMemoryHelper.ResolveName(25896))
                gbLastPanel.ValuesPrimary.Description = ProcessMemoryHelper.ResolveName(25900)
                gbLastPanel.ValuesPrimary.Description = _
                    gbLastPanel.ValuesPrimary.Description.Replace(ProcessMemoryHelper.ResolveName(25904), CStr(displayStep))
                gbLastPanel.ValuesPrimary.Description = _
                    gbLastPanel.ValuesPrimary.Description.Replace(ProcessMemoryHelper.ResolveName(25908), CStr(_columnIndex))
            End If
        Catch ex As Exception
            ' Only the source and message are logged. SelectedIndex has already been changed by
            ' the caller and is not restored.
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#Region "Event Subroutine"

    ''' <summary>
    ''' Either finishes the wizard or moves forward one step, skipping the micro-unit steps when
    ''' they are off. A failed validation undoes the move.
    ''' </summary>
    Private Sub OnNextClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' This sub is to perform action when Next Click
        Try
            ' Finish path, taken when Next shows the caption from resource 641 that step 13 sets.
            If btnNext.Text = ResourceHelper.GetLocalizedString(641, ProcessMemoryHelper.ResolveName(25912)) Then
                GlobalState.LoadPrivileges(1)
                Me.Hide()
                ' The title and taskbar setting are applied only when the main form is not already
                ' showing.
                If Not My.Forms.FloorPlanForm.Visible Then
                    My.Forms.FloorPlanForm.Text = GlobalState.MessageTitle
                    My.Forms.FloorPlanForm.ShowInTaskbar = True
                End If

                ' Global settings and trial counters are reloaded before the main form's own
                ' LoadSettings runs.
                GlobalState.LoadSettings()
                GlobalState.LoadTrialDaysRemaining()
                GlobalState.LoadTrialDaysGrace()

                'set up app status
                My.Forms.FloorPlanForm.LoadSettings()

                ' Showing Main Form
                My.Forms.FloorPlanForm.ShowDialog()
                ' ShowDialog blocks until the main form closes. Setting the My.Forms default
                ' instance to Nothing disposes it, so the next access creates a new form. The
                ' wizard stays hidden.
                My.Forms.FloorPlanForm = Nothing
                Return
            End If

            ' With SelectedIndex below 1, the only effect is that Back is disabled. No step is
            ' shown.
            If SelectedIndex >= 1 Then
                ' Make Back Button Enabled When Moving on from First Panel
                btnBack.Enabled = True
                ' Without micro units, 5 jumps to 7 and 8 jumps to 10, skipping steps 6 and 9.
                If (SelectedIndex = 5 Or SelectedIndex = 8) And Not chkMicroUnit.Checked Then
                    SelectedIndex += 2
                Else
                    SelectedIndex += 1
                End If

                ' Next is disabled before the final step is validated and shown. Step 13 enables
                ' it again once its work is done.
                If SelectedIndex = 13 Then
                    btnNext.Enabled = False
                End If

                ' ValidateCurrentPage runs with SelectedIndex already advanced. On failure the
                ' rollback mirrors the jump: 7 goes back to 5 and 10 back to 8 without micro
                ' units, otherwise back by one. Going from 13 back to 12 enables Next again.
                If ValidateCurrentPage() Then
                    ShowWizardStep(SelectedIndex)
                ElseIf (SelectedIndex = 7 Or SelectedIndex = 10) And Not chkMicroUnit.Checked Then
                    SelectedIndex -= 2
                Else
                    SelectedIndex -= 1
                    If SelectedIndex = 12 Then
                        btnNext.Enabled = True
                    End If
                End If

                Dim strSql As String = ""
                ' This block runs whenever SelectedIndex ends at 4. That happens after step 4 is
                ' shown from step 3, and also when a move from 4 to 5 fails validation and is
                ' rolled back.
                If SelectedIndex = 4 Then
                    DataAccess.ExecuteNonQuery(ProcessMemoryHelper.ResolveName(25916))
                    DataAccess.ExecuteNonQuery(ProcessMemoryHelper.ResolveName(25920))
                    ' One business type runs three extra statements and sets the global micro-unit
                    ' label. Every other type runs a single statement.
                    If cboTypeofBusiness.Text = ProcessMemoryHelper.ResolveName(25924) Then
                        DataAccess.ExecuteNonQuery(ProcessMemoryHelper.ResolveName(25928))
                        strSql = ProcessMemoryHelper.ResolveName(25932)
                        DataAccess.ExecuteNonQuery(strSql)
                        strSql = ProcessMemoryHelper.ResolveName(25936)
                        DataAccess.ExecuteNonQuery(strSql)
                        GlobalState.MicroUnitLabel = ProcessMemoryHelper.ResolveName(25940)
                    Else
                        strSql = ProcessMemoryHelper.ResolveName(25944)
                        DataAccess.ExecuteNonQuery(strSql)
                    End If

                    Dim settingValue As String = CStr(_paletteHelper.Setting(ProcessMemoryHelper.ResolveName(25948)))
                    ' If the palette setting equals any of these 18 values, it is overwritten with
                    ' a fixed value. Or evaluates every comparison, even after a match.
                    If settingValue = ProcessMemoryHelper.ResolveName(25952) Or settingValue = ProcessMemoryHelper.ResolveName(25956) Or _
                        settingValue = ProcessMemoryHelper.ResolveName(25960) Or settingValue = ProcessMemoryHelper.ResolveName(25964) Or _
                        settingValue = ProcessMemoryHelper.ResolveName(25968) Or settingValue = ProcessMemoryHelper.ResolveName(25972) Or _
                        settingValue = ProcessMemoryHelper.ResolveName(25976) Or settingValue = ProcessMemoryHelper.ResolveName(25980) Or _
                        settingValue = ProcessMemoryHelper.ResolveName(25984) Or settingValue = ProcessMemoryHelper.ResolveName(25988) Or _
                        settingValue = ProcessMemoryHelper.ResolveName(25992) Or settingValue = ProcessMemoryHelper.ResolveName(25996) Or _
                        settingValue = ProcessMemoryHelper.ResolveName(26000) Or settingValue = ProcessMemoryHelper.ResolveName(26004) Or _
                        settingValue = ProcessMemoryHelper.ResolveName(26008) Or settingValue = ProcessMemoryHelper.ResolveName(26012) Or _
                        settingValue = ProcessMemoryHelper.ResolveName(26016) Or settingValue = ProcessMemoryHelper.ResolveName(26020) Then
                        _paletteHelper.Setting(ProcessMemoryHelper.ResolveName(26024)) = ProcessMemoryHelper.ResolveName(26028)
                    End If
                    Return
                End If
            Else
                btnBack.Enabled = False
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves the step being left, steps back while skipping micro-unit steps when they are off, and
    ''' restores the index if validation fails.
    ''' </summary>
    Private Sub OnBackClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Try
            ' _isBusy stays True while back navigation is in progress.
            _isBusy = True
            ' This method is to let wizard going to previous panel when the back button is elicited
            If SelectedIndex > 1 Then

                ' The data of the step being left is saved for steps 2, 3, 4, 8, 9 and 12. Other
                ' steps are not saved here.
                If SelectedIndex = 2 Then
                    SaveSettings()
                ElseIf SelectedIndex = 3 Then
                    TrySaveFeatureFlags()
                ElseIf SelectedIndex = 4 Then
                    SavePropertyRecord()
                ElseIf SelectedIndex = 8 Then
                    SaveRateGrid()
                ElseIf SelectedIndex = 9 Then
                    SaveMicroUnitTypeRate()
                ElseIf SelectedIndex = 12 Then
                    SaveTaxSettings()
                End If

                ' With micro units the wizard steps back by one. Without them, 7 goes back to 5
                ' and 10 back to 8.
                If chkMicroUnit.Checked Then
                    SelectedIndex = SelectedIndex - 1
                ElseIf SelectedIndex = 7 Or SelectedIndex = 10 Then
                    SelectedIndex = SelectedIndex - 2
                Else
                    SelectedIndex -= 1
                End If

                ' On a failed validation the original index is restored by reversing the step just
                ' taken. For example, 5 returns to 7 when micro units are off.
                If ValidateCurrentPage() Then
                    ShowWizardStep(SelectedIndex)
                ElseIf chkMicroUnit.Checked Then
                    SelectedIndex = SelectedIndex + 1
                ElseIf SelectedIndex = 5 Or SelectedIndex = 8 Then
                    SelectedIndex = SelectedIndex + 2
                Else
                    SelectedIndex = SelectedIndex + 1
                End If
            Else
                ' At step 1 or below, the counter is reset to 1 and the first panel is shown
                ' again.
                SelectedIndex = 1
                ShowWizardStep(SelectedIndex)
            End If
            _isBusy = False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Close raises the form's closing events first. End then stops the whole application
    ''' immediately, closing every other form with it.
    ''' </summary>
    Private Sub OnExitClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'Applicaiton exist when cancel button hit
        Me.Close()
        End
    End Sub

    ''' <summary>
    ''' AddHandler does not check for handlers already attached, so each call adds another
    ''' SelectAllText handler to every box. Call this method only once.
    ''' </summary>
    Private Sub RegisterFocusHandlers()
        ' this gets called to set up the eventhandlers for all the field in the form
        AddHandler txtAddress.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtBuidingDescription.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtBuildingName.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtCity.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtCountryAlias.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtCurrency.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtEmail.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtFax.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtFloorDescription.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtFloorName.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtLocalizationOccupancyTax.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtLocalizationSalesTax.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtOccupancyTax2.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtOccupancyTax.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtPhone.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtPlanAlias.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtPlanName.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtPlanReoccurance.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtPropCountry.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtPropertyName.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtSalesTax.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtState.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtStateProvince.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtUnitTypeAlias.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtUnitTypeName.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtURL.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler ZipTextBox.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtZipPostalCode.GotFocus, AddressOf UiHelpers.SelectAllText
        'customize
        AddHandler txtUnitTitle.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtPlanTypeTitle.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtGuestTitle.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtMicroUnitTypeAlias.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtMicroUnitTypeName.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub

    ''' <summary>
    ''' Fills in preset guest, unit and plan-type titles for the chosen business type.
    ''' </summary>
    Private Sub OnBusinessTypeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTypeofBusiness.SelectedIndexChanged
        ' Selection changes are ignored until _gridReady is set.
        If _gridReady = False Then Return
        ' Only indices 0 to 4 have presets. An index of -1, or 5 and above, leaves the three
        ' titles unchanged.
        Select Case cboTypeofBusiness.SelectedIndex
            Case 0
                txtGuestTitle.Text = ProcessMemoryHelper.ResolveName(26032)
                txtUnitTitle.Text = ProcessMemoryHelper.ResolveName(26036)
                txtPlanTypeTitle.Text = ProcessMemoryHelper.ResolveName(26040)
                Exit Select
            Case 1
                txtGuestTitle.Text = ProcessMemoryHelper.ResolveName(26044)
                txtUnitTitle.Text = ProcessMemoryHelper.ResolveName(26048)
                txtPlanTypeTitle.Text = ProcessMemoryHelper.ResolveName(26052)
                Exit Select
            Case 2
                txtGuestTitle.Text = ProcessMemoryHelper.ResolveName(26056)
                txtUnitTitle.Text = ProcessMemoryHelper.ResolveName(26060)
                txtPlanTypeTitle.Text = ProcessMemoryHelper.ResolveName(26064)
                Exit Select
            Case 3
                txtGuestTitle.Text = ProcessMemoryHelper.ResolveName(26068)
                txtUnitTitle.Text = ProcessMemoryHelper.ResolveName(26072)
                txtPlanTypeTitle.Text = ProcessMemoryHelper.ResolveName(26076)
                Exit Select
            Case 4
                txtGuestTitle.Text = ProcessMemoryHelper.ResolveName(26080)
                txtUnitTitle.Text = ProcessMemoryHelper.ResolveName(26084)
                txtPlanTypeTitle.Text = ProcessMemoryHelper.ResolveName(26088)
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Ticks or clears a column of the floor grid to follow the All checkbox, unless _isDirty is
    ''' set.
    ''' </summary>
    Private Sub OnAllFloorsCheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllFloor.CheckedChanged
        Try
            If _isDirty = True Then
                Return
            End If
            ' CheckState is passed as an integer (Unchecked 0, Checked 1, Indeterminate 2),
            ' together with 0, to SetColumnValues for the floor grid.
            UiHelpers.SetColumnValues(dgFloorSettings, CInt(chkAllFloor.CheckState), 0)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same as the floor handler, but for the plan-type grid.
    ''' </summary>
    Private Sub OnAllPlansCheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllPlan.CheckedChanged
        Try
            If _isDirty = True Then
                Return
            End If
            UiHelpers.SetColumnValues(dgPlanType, CInt(chkAllPlan.CheckState), 0)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#End Region

End Class
