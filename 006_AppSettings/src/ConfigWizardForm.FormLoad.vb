' Works out which page of the setup wizard to open and prepares the form before it is shown.
' OnFormLoad applies DPI-dependent header padding and OEM branding, forces fixed sizes on the form
' and every page group, and creates the helper objects. It then calls RunSetupSteps, which checks
' a chain of database scalar queries and sets SelectedIndex to the first step that is not yet
' complete, loading the records of each completed step on the way. Back in OnFormLoad, that index
' decides which step is shown, whether Back is enabled and which rate grid gets refreshed. The
' editing flags are cleared only after all of this.
Imports ELTETIX.Libraries
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ConfigWizardForm
    Inherits KryptonForm

    ''' <summary>
    ''' Cleared together with the other editing flags at the end of loading.
    ''' </summary>
    Private _isUpdating As Boolean

    ''' <summary>
    ''' Any exception is passed to GlobalState.LogError and every later step is skipped. A failure
    ''' partway through therefore leaves the form shown with only part of its setup applied.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Stays False while the pages are being built and is set True only as the last step of
            ' a successful load.
            _gridReady = False

            '--- Add an icon to the form
            Me.Icon = My.Forms.FloorPlanForm.Icon

            '--- Set the form caption style
            Me.AllowFormChrome = GlobalState.IsInitialized

            '--- Do some conditional form design for high DPI settings
            If Common.GetDPI(Me) > 96 Then

                ' Change padding of all group header
                CType(gbFirstPanel.StateCommon.HeaderPrimary, PaletteTripleRedirect).Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                ' On displays above 96 DPI, each group and header group gets the same padding of
                ' -1,-2,-1,-2 so its header text fits the larger scaling.
                CType(gbLocalizationDetails.StateCommon.HeaderPrimary, PaletteTripleRedirect).Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                CType(gbFeatures.StateCommon.HeaderPrimary, PaletteTripleRedirect).Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                CType(gbPropertyInformation.StateCommon.HeaderPrimary, PaletteTripleRedirect).Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                CType(gbUnitInformation.StateCommon.HeaderPrimary, PaletteTripleRedirect).Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                CType(gbMicroUnitInformation.StateCommon.HeaderPrimary, PaletteTripleRedirect).Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                CType(hgUnitTypeRate.StateCommon.HeaderPrimary, PaletteTripleRedirect).Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                CType(hgMicroUnitTypeRate.StateCommon.HeaderPrimary, PaletteTripleRedirect).Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                CType(gbBuildingSettings.StateCommon.HeaderPrimary, PaletteTripleRedirect).Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                CType(gbFloorSettings.StateCommon.HeaderPrimary, PaletteTripleRedirect).Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                CType(gbTaxSettings.StateCommon.HeaderPrimary, PaletteTripleRedirect).Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                CType(hgOccupancyTax.StateCommon.HeaderPrimary, PaletteTripleRedirect).Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                ' The two tax header groups also show a secondary header, so that header gets the
                ' same padding.
                CType(hgOccupancyTax.StateCommon.HeaderSecondary, PaletteTripleRedirect).Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                CType(hgSalesTax.StateCommon.HeaderPrimary, PaletteTripleRedirect).Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                CType(hgSalesTax.StateCommon.HeaderSecondary, PaletteTripleRedirect).Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                CType(gbLastPanel.StateCommon.HeaderPrimary, PaletteTripleRedirect).Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
            End If
            ' The first OEM name leaves the designer captions as they are, and so does any name
            ' not listed here. Only the three names in the ElseIf are rebranded.
            If GlobalState.OemName = ProcessMemoryHelper.ResolveName(25696) Then
            ElseIf GlobalState.OemName = ProcessMemoryHelper.ResolveName(25700) Or GlobalState.OemName = ProcessMemoryHelper.ResolveName(25704) Or GlobalState.OemName = ProcessMemoryHelper.ResolveName(25708) Then
                ' The caption is GlobalState.MessageTitle followed by a resolved suffix, and both
                ' end panels use MessageTitle as their heading.
                Me.Text = GlobalState.MessageTitle & ProcessMemoryHelper.ResolveName(25712)
                gbFirstPanel.ValuesPrimary.Heading = GlobalState.MessageTitle
                gbLastPanel.ValuesPrimary.Heading = GlobalState.MessageTitle
                '--- Taking basic image from assembly
                picLeft.Image = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream("ELTETIX.Images.LoginPicture" & GlobalState.OemName & "new.png"))
                ' The "#App Type#" placeholder is replaced with the OEM name. The image above is
                ' read from an embedded resource whose name includes that same OEM name, so the
                ' OEM name "X" loads "ELTETIX.Images.LoginPictureXnew.png".
                lblStartupMsg.Text = Replace(lblStartupMsg.Text, "#App Type#", GlobalState.OemName)
                lblCongratulationsMsg.Text = Replace(lblCongratulationsMsg.Text, "#App Type#", GlobalState.OemName)
            End If
            '--- Setting up the common settings screen
            tbConfigWizard.Bar.BarOrientation = VisualOrientation.Top
            ' Panel mode with both headers hidden shows only the selected page and no tab strip,
            ' so pages change only through code such as ShowWizardStep.
            tbConfigWizard.Bar.ItemOrientation = ButtonOrientation.Auto
            tbConfigWizard.NavigatorMode = NavigatorMode.Panel
            tbConfigWizard.Header.HeaderVisibleSecondary = False
            tbConfigWizard.Header.HeaderVisiblePrimary = False

            ' Fixed size of form
            If Not Me.Height = 435 Or Not Me.Width = 530 Then
                ' Both dimensions are reset if either one differs. For example, a 435x540 form
                ' still ends up 435x530.
                Me.Height = 435
                Me.Width = 530
            End If

            ' All properties
            With gbFirstPanel
                ' Every page group gets the same 364x358 size, so switching steps inside the fixed
                ' form keeps the layout stable.
                .Width = 364
                .Height = 358
            End With

            With gbLocalizationDetails
                .Width = 364
                .Height = 358
            End With
            With gbFeatures
                .Width = 364
                .Height = 358
            End With

            With gbPropertyInformation
                .Width = 364
                .Height = 358
            End With

            With gbBuildingSettings
                .Width = 364
                .Height = 358
            End With

            With gbFloorSettings
                .Width = 364
                .Height = 358
            End With
            With gbPlanTypeSettings
                .Width = 364
                .Height = 358
            End With
            With hgUnitTypeRate
                .Width = 364
                .Height = 358
                ' The unit-type alias from GlobalState replaces the placeholder in this rate page
                ' heading.
                .ValuesPrimary.Heading = Replace(.ValuesPrimary.Heading, "#UnitTypeAliasPlural#", GlobalState.PropertyUnitText)
            End With
            With hgMicroUnitTypeRate
                .Width = 364
                .Height = 358
                ' The micro-unit label fills the placeholder in the micro-unit rate page heading
                ' the same way.
                .ValuesPrimary.Heading = Replace(.ValuesPrimary.Heading, "#MicroUnitTypeAliasPlural#", GlobalState.MicroUnitLabel)
            End With
            With gbUnitInformation
                .Width = 364
                .Height = 358
            End With
            With gbMicroUnitInformation
                .Width = 364
                .Height = 358
            End With

            With gbTaxSettings
                .Width = 364
                .Height = 358
            End With

            With gbLastPanel
                .Width = 364
                .Height = 358
            End With

            ' Runs with the Load event's own sender and arguments, before the helper objects below
            ' exist.
            Call UpdateMicroUnitState(sender, e)

            ' Initialize runtime object
            _paletteHelper = New ValueTable

            ' These helpers are created before the focus handlers, tax labels, feature flags and
            ' setup steps are set up.
            _exporter = New TaxCalculator

            ' Hooks up the focus handlers and refreshes the tax labels and feature flags before
            ' the resume step is chosen.
            Call RegisterFocusHandlers()
            Call RefreshTaxLabels()
            Call LoadFeatureFlags()

            '--- Set the current wizard page
            Call RunSetupSteps()

            ' The link caption comes from resource id 80 when no picture is loaded, and from id
            ' 142 when one is.
            If picboxImage.Image Is Nothing Then
                lnkRemove.Text = ResourceHelper.GetLocalizedString(80, "Picture")
            Else
                lnkRemove.Text = ResourceHelper.GetLocalizedString(142, "Remove Picture")
            End If

            ' The three alias text boxes are switched to uppercase entry.
            UiHelpers.SetUppercase(txtPlanAlias)
            UiHelpers.SetUppercase(txtUnitTypeAlias)
            UiHelpers.SetUppercase(txtMicroUnitTypeAlias)

            ' Setting color of button
            btnColor.SelectedColor = Color.FromArgb(-8355712)

            ' Setting color of button
            btnColor.SelectedColor = Color.FromArgb(_random.Next(0, 256), _random.Next(0, 256), _random.Next(0, 256))

            ' Shows the step chosen by RunSetupSteps. If RunSetupSteps assigned nothing, the index
            ' keeps its earlier value.
            ShowWizardStep(SelectedIndex)

            ' Enabling/disabling back button
            If SelectedIndex = 1 Then
                ' Page 1 is the first step, so it has nothing to go back to.
                btnBack.Enabled = False
            Else
                btnBack.Enabled = True
            End If

            ' Cleared after the records have been loaded and the step shown, so the form opens
            ' unchanged and not in editing mode.
            _isDirty = False

            _gridReady = True

            _isEditing = False
            _isUpdating = False
            _isBusinessEnabled = False

            ' Starts disabled, matching _isBusinessEnabled being False.
            cboTypeofBusiness.Enabled = False

            GlobalState.LoadPaletteColors()

            ' Pages 8 and 9 hold the unit and micro-unit rate grids. When loading resumes on one
            ' of them, its layout is refreshed.
            If SelectedIndex = 8 Then
                _gridFormatter.RefreshGridLayout(flxgdRate)
            End If

            If SelectedIndex = 9 Then
                _gridFormatter.RefreshGridLayout(flxgdMicroUnitTypeRate)
            End If

        Catch ex As Exception
            '--- Send the message to the error handler
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Walks the setup steps in order. Each nested scalar check runs only if the previous one
    ''' passed, and SelectedIndex ends at the first incomplete step. An exception is logged and
    ''' leaves whatever index was last assigned.
    ''' </summary>
    Private Sub RunSetupSteps()
        Try
            ' A zero result means setup has not started, so the wizard opens at page 1 and no
            ' records are loaded.
            If DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(25748), "") = 0 Then
                SelectedIndex = 1
                Exit Sub
            End If

            ' If this check returns zero, no branch assigns SelectedIndex and it keeps its prior
            ' value.
            If DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(25752), "") <> 0 Then
                SelectedIndex = 4
                _rateCalculator = New RecordDetails

                Call LoadPropertyRecord()

                ' Unit-type data is prepared here, and the repository is given _pageCount as its
                ' id before the form and grid are reset.
                If DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(25756), "") <> 0 Then
                    SelectedIndex = 5
                    _planSetup = New RecordRepository
                    _planSetup.SetId(_pageCount)

                    Call ResetUnitTypeForm()
                    Call InitializeUnitGrid()

                    ' A zero result at this level falls through to page 5.
                    If DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(25760), "") <> 0 Then
                        Call InitializeUnitGrid()

                        ' A zero result here resumes at page 7.
                        If DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(25764), "") <> 0 Then
                            Dim microUnitPending, unitPending As Boolean
                            ' The deployment type is read as a string and compared with a resolved
                            ' name.
                            Dim deploymentType As String = DataAccess.GetStringValue(ProcessMemoryHelper.ResolveName(25768))

                            ' Only this deployment type requires micro-unit types and their rates.
                            ' Every other type validates only the unit rates, and resumes at 8 or
                            ' 10.
                            If deploymentType = ProcessMemoryHelper.ResolveName(25772) Then
                                ' A zero result for the micro-unit data sends the wizard back to
                                ' page 6.
                                If DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(25776), "") <> 0 Then
                                    Call LoadMicroUnitTypeRate()
                                    Call LoadRateGrid()

                                    ' Each validator is called with 1, and a False result marks
                                    ' its rates as pending.
                                    If Not ValidateMicroUnitOperations(1) Then
                                        microUnitPending = True
                                    Else
                                        microUnitPending = False
                                    End If

                                    If Not ValidateUnitOperations(1) Then
                                        unitPending = True
                                    Else
                                        unitPending = False
                                    End If

                                    ' Unit rates are checked first and take priority. Both pending
                                    ' gives 8, only micro-unit pending gives 9, and neither
                                    ' pending gives 10.
                                    If unitPending Then
                                        SelectedIndex = 8
                                        Exit Sub
                                    End If

                                    SelectedIndex = 10
                                    If microUnitPending Then
                                        SelectedIndex = 9
                                    Else
                                        SelectedIndex = 10
                                    End If
                                Else
                                    SelectedIndex = 6
                                End If
                            Else
                                Call LoadRateGrid()
                                ' Other deployment types validate only the unit rates: pending
                                ' rates give 8 and complete ones give 10.
                                If Not ValidateUnitOperations(1) Then
                                    SelectedIndex = 8
                                Else
                                    SelectedIndex = 10
                                End If
                            End If

                            ' Building data is loaded only once the rates are complete. The record
                            ' is created, its grid configured, and then it is loaded by
                            ' _buildingId.
                            If SelectedIndex = 10 Then
                                _buildingSetup = New UserRecord
                                Call ConfigureBuildingGrid()
                                _buildingSetup.RecordId = _buildingId
                                _buildingSetup.Load()

                                ' A non-zero floor count moves to page 11 and loads the floor
                                ' record by _floorId.
                                If DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(25780), "") <> 0 Then
                                    SelectedIndex = 11
                                    _floorSetup = New Account2
                                    Call ConfigureFloorGrid()
                                    _floorSetup.Id = _floorId
                                    _floorSetup.Load()

                                    If DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(25784), "") <> 0 Then
                                        SelectedIndex = 12
                                        ' Page 13 is reached only when the tax settings check also
                                        ' passes, and the tax settings are loaded first. Otherwise
                                        ' the wizard stays at 12.
                                        If DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(25788), "") <> 0 Then
                                            Call LoadTaxSettings()
                                            SelectedIndex = 13
                                        Else
                                            SelectedIndex = 12
                                        End If
                                    ElseIf DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(25792), "") > 1 Then
                                        ' When the tax check fails, a count above 1 keeps page 11.
                                        ' A count of 0 or 1 falls back to page 10.
                                        SelectedIndex = 11
                                    Else
                                        SelectedIndex = 10
                                    End If
                                Else
                                    SelectedIndex = 10
                                End If
                            End If
                        Else
                            ' The wizard resumes at page 7 when its prerequisite check returns
                            ' zero.
                            SelectedIndex = 7
                        End If
                    Else
                        ' A zero result after the unit-type setup keeps the wizard on page 5.
                        SelectedIndex = 5
                    End If
                End If
            End If

        Catch ex As Exception
            '--- Send the message to the error handler
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

End Class
