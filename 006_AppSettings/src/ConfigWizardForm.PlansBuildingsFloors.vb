' Lets the user add and delete unit types, plans, buildings and floors, and save tax settings, on
' the pages of a setup wizard form. Each Add button calls a Save function, which first calls a
' Validate function that checks for required text and asks the shared business object whether the
' name is free, then fills that object and saves it; on success the handler clears the inputs and
' rebuilds the grid. Each Delete button needs at least one checked row and a Yes answer, then
' passes each checked row's id from column 1 to the matching object and rebuilds the grid. The
' grid setup methods create a new manager on every call, load the grid, size the columns and place
' the select-all checkbox over the header. Every method catches its own exceptions and sends them
' to GlobalState.LogError without rethrowing.
Imports App.Localization

Partial Public Class ConfigWizardForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Private Sub SaveUnitType _
    (ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles btnAdd.Click
        ' Column 6 of dgUnitOperation holds each row's colour as an ARGB integer, so colours are
        ' compared as integers. If the picked colour is already used and the user answers Yes, the
        ' duplicate is accepted and the save goes ahead. If the user answers No, the picker gets a
        ' random colour, colorExists stays True and the method exits without saving, so the user
        ' must click Add again.
        Dim colorExists As Boolean = False
        Dim cClr1, cClr2 As Color
        Try
            cClr1 = Color.FromArgb(btnColor.SelectedColor.ToArgb)
            For i As Integer = 0 To dgUnitOperation.RowCount - 1
                cClr2 = Color.FromArgb(CInt(dgUnitOperation.Item(6, i).Value.ToString))
                If cClr1.ToArgb = cClr2.ToArgb Then
                    colorExists = True
                    If zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(25356), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                        i = 0
                        colorExists = True
                        cClr1 = Color.FromArgb(_random.Next(0, 256), _random.Next(0, 256), _random.Next(0, 256))
                        btnColor.SelectedColor = cClr1
                    Else
                        colorExists = False
                        Exit For
                    End If
                End If
            Next
            If colorExists Then Exit Sub
            ' Calls the parameterless SaveUnitType overload. It only clears the form and reloads
            ' the grid when that call reports success.
            If SaveUnitType() Then
                ResetUnitTypeForm()
                txtUnitTypeAlias.Focus()
                _planSetup.SetId(0)
                txtUnitTypeAlias.Text = ""
                txtUnitTypeName.Text = ""
                InitializeUnitGrid()
                ' Chooses the colour for the next entry so that no reloaded row already uses it.
                ' Setting i to -1 makes Next restart the scan at row 0 with the new random colour.
                ' For example, if the colour matches row 3, a new colour is drawn and rows 0, 1,
                ' 2… are all checked again.
                For i As Integer = 0 To dgUnitOperation.RowCount - 1
                    cClr2 = Color.FromArgb(CInt(dgUnitOperation.Item(6, i).Value.ToString))
                    If cClr2.ToArgb = cClr1.ToArgb Then
                        i = -1
                        cClr1 = Color.FromArgb(_random.Next(0, 256), _random.Next(0, 256), _random.Next(0, 256))
                    End If
                Next
                btnColor.SelectedColor = cClr1
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub OnCheckAllUnitsChanged _
    (ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            ' While _isDirty is True the header checkbox change is ignored. Otherwise its
            ' CheckState is applied to column 0 of dgUnitOperation.
            If _isDirty Then Exit Sub
            UiHelpers.SetColumnValues(dgUnitOperation, chkAll.CheckState, 0)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub ConfigurePlanGrid()
        Try
            ' Clears the select-all box before the reload, so it never shows "all checked" over
            ' fresh, unchecked rows.
            chkAllPlan.Checked = False
            ' A new PlanGridManager replaces _taxRules on every call. btnActive is checked before
            ' LoadGrid, so the load runs with that option on.
            _taxRules = New PlanGridManager
            _taxRules.btnActive.Checked = True
            _taxRules.LoadGrid(dgPlanType, True)
            With Me.dgPlanType
                ' Builds the column 3 header by substituting GlobalState.UnitTypeText into a
                ' resolved template string.
                .Columns(3).HeaderText = Replace(ProcessMemoryHelper.ResolveName(25360), ProcessMemoryHelper.ResolveName(25364), GlobalState.UnitTypeText)
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                .Columns(4).Visible = False
                .Columns(2).Width = 80
                ' This width of 106 is replaced a few lines later by the remaining-width
                ' calculation.
                .Columns(5).Width = 106

                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(5).Width = UiHelpers.GetRemainingWidth(Me.dgPlanType, 5, 8, False)

                ' Sorting is turned off on columns 1, 2, 3 and 5, so clicking a header leaves the
                ' rows in the order LoadGrid gave them.
                .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(5).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(5).SortMode = DataGridViewColumnSortMode.NotSortable
            End With
            ' Centres the select-all checkbox on the header band. With a header height of 24 and
            ' the grid at Y=40, Top = 40 + 12 - 5 = 47, and Left is 3 pixels in from the grid's
            ' edge.
            Me.chkAllPlan.Top = Me.dgPlanType.Location.Y + (Me.dgPlanType.ColumnHeadersHeight / 2) - 5
            Me.chkAllPlan.Left = Me.dgPlanType.Location.X + 3
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub DeleteSelectedPlans _
    (ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles btnPlanDelete.Click
        Try
            Dim i As Integer, planId As Integer
            Dim cInclusion As String = "", cExclusion As String = ""
            Dim result As Boolean
            cExclusion = ""
            cInclusion = ""
            ' Stops with a warning when no row in column 0 is checked, and asks for confirmation
            ' before anything is changed.
            If UiHelpers.CountCheckedRows(dgPlanType) = 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(523, ProcessMemoryHelper.ResolveName(25368)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(524, ProcessMemoryHelper.ResolveName(25372)), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub
            For i = 0 To Me.dgPlanType.Rows.Count - 1
                If dgPlanType.Item(0, i).Value = True Then
                    planId = CInt(Me.dgPlanType.Item(1, i).Value.ToString)
                    ' Only ids above 12 are passed to ActivateLicense. Checked rows with ids 1 to
                    ' 12 are skipped without any message.
                    If planId > 12 Then
                        result = _wizardFlow.ActivateLicense(planId)
                    End If
                End If
            Next
            ' Reloads the grid afterwards, so the checkboxes reset and the rows reflect what
            ' ActivateLicense did.
            ConfigurePlanGrid()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Function SavePlanData() As Boolean
        Try
            If Not ValidatePlanInput() Then Return False
            With _wizardFlow
                ' The record id comes from _lastStep. AddPlan sets _wizardFlow.LicenseId back to 0
                ' after a successful save.
                .LicenseId = _lastStep
                .OwnerName = Trim(txtPlanAlias.Text)
                .OwnerCode = Trim(txtPlanName.Text)
                .OwnerRegion = ""
                .Status = 255
                ' Val reads the leading number of the text. A box with no leading digits gives a
                ' setup fee of 0.
                .SetupFee = Val(txtBindWithRack.Text.Trim)
                ' Encodes the recurrence choice in Quantity. Index 4 stores the positive count
                ' typed in txtPlanReoccurance. Any other index stores -(index + 1), so index 0
                ' gives -1 and index 3 gives -4.
                If Me.cboPlanReoccurance.SelectedIndex = 4 Then
                    .Quantity = Val(txtPlanReoccurance.Text)
                Else
                    .Quantity = -1 * (cboPlanReoccurance.SelectedIndex + 1)
                End If
                ' Index 5 overrides the encoding above to -1, which is the same value index 0
                ' produces.
                If Me.cboPlanReoccurance.SelectedIndex = 5 Then .Quantity = -1

                Return .SaveRecord()
            End With
        Catch ex As System.Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    Private Function ValidatePlanInput() As Boolean
        Try
            ' The checks run in order and the first failure shows its message and returns False:
            ' an empty name, then a non-positive custom count for index 4, then index 5 with an
            ' unchanged amount.
            If Trim(txtPlanName.Text) = "" Then
                zaldetiaMsgBox.Show(Replace(ProcessMemoryHelper.ResolveName(25376), ProcessMemoryHelper.ResolveName(25380), GlobalState.UnitTypeText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtPlanName.Focus()
                Return False
            ElseIf Me.cboPlanReoccurance.SelectedIndex = 4 AndAlso Val(txtPlanReoccurance.Text) <= 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(625, ProcessMemoryHelper.ResolveName(25384)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            ElseIf cboPlanReoccurance.SelectedIndex = 5 And
                txtBindWithRack.Tag = Val(txtBindWithRack.Text) Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(626, ProcessMemoryHelper.ResolveName(25388)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtBindWithRack.Focus()
                Return False
            Else
                ' Copies the trimmed alias and name into _wizardFlow so IsUnregistered can test
                ' them. When it returns False, a warning is shown and validation fails.
                With _wizardFlow
                    .OwnerName = Trim(txtPlanAlias.Text)
                    .OwnerCode = Trim(txtPlanName.Text)
                    If Not .IsUnregistered Then
                        zaldetiaMsgBox.Show(Replace(ProcessMemoryHelper.ResolveName(25392), ProcessMemoryHelper.ResolveName(25396), GlobalState.UnitTypeText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return False
                    End If
                End With
                Return True
            End If
        Catch ex As System.Exception
            ' After a logged exception the function falls through and returns its default value,
            ' False, so the save does not go ahead.
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    Private Sub AddPlan _
    (ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles btnPlanAdd.Click
        Try
            If Me.SavePlanData Then
                ' Resets the record id to 0 after a successful save.
                _wizardFlow.LicenseId = 0
                txtPlanAlias.Focus()
                ConfigurePlanGrid()
                txtPlanAlias.Text = ""
                txtPlanName.Text = ""
                txtPlanReoccurance.Text = ""
                ' Setting the index to 0 raises SelectedIndexChanged, which hides both extra text
                ' boxes once _gridReady is set. The next two lines then restore the default amount
                ' and record it in Tag.
                cboPlanReoccurance.SelectedIndex = 0
                txtBindWithRack.Text = Format(ProcessMemoryHelper.ResolveName(25400), GlobalState.DecimalFormat)
                txtBindWithRack.Tag = Val(txtBindWithRack.Text)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The order of these six items matters: index 4 (custom count) and index 5 (amount entry) have
    ''' special meaning in OnPlanReoccuranceChanged, SavePlanData and ValidatePlanInput. Inserting
    ''' or reordering items changes which choice those checks refer to.
    ''' </summary>
    Private Sub PopulatePlanReoccuranceOptions()
        Try
            With cboPlanReoccurance
                .Items.Clear()
                .Items.Add(ResourceHelper.GetLocalizedString(628, ProcessMemoryHelper.ResolveName(25404)))
                .Items.Add(ResourceHelper.GetLocalizedString(629, ProcessMemoryHelper.ResolveName(25408)))
                .Items.Add(ResourceHelper.GetLocalizedString(630, ProcessMemoryHelper.ResolveName(25412)))
                .Items.Add(ResourceHelper.GetLocalizedString(631, ProcessMemoryHelper.ResolveName(25416)))
                .Items.Add(ResourceHelper.GetLocalizedString(632, ProcessMemoryHelper.ResolveName(25420)))
                .Items.Add(ResourceHelper.GetLocalizedString(379, ProcessMemoryHelper.ResolveName(25424)))
                ' Selecting index 0 here also raises OnPlanReoccuranceChanged, which returns at
                ' once until _gridReady is True.
                .SelectedIndex = 0
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub OnPlanReoccuranceChanged _
    (ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles cboPlanReoccurance.SelectedIndexChanged
        Try
            ' Returns without changes until _gridReady is set, or when the list has no selection
            ' (index -1), for example after Items.Clear.
            If Not Me._gridReady Or Me.cboPlanReoccurance.SelectedIndex = -1 Then Return
            If cboPlanReoccurance.SelectedIndex = 4 Then
                txtPlanReoccurance.Visible = True
                txtPlanReoccurance.Focus()
            Else
                txtPlanReoccurance.Visible = False
            End If
            ' For index 5 the amount box is shown, filled with the formatted default, and that
            ' value is stored in Tag for ValidatePlanInput to compare against. All of its text is
            ' selected so typing replaces it.
            If cboPlanReoccurance.SelectedIndex = 5 Then
                Me.txtBindWithRack.Visible = True
                Me.txtBindWithRack.Focus()
                txtBindWithRack.Text = Format(ProcessMemoryHelper.ResolveName(25428), GlobalState.DecimalFormat)
                txtBindWithRack.Tag = Val(txtBindWithRack.Text)
                txtBindWithRack.Select(0, txtBindWithRack.Text.Length)
            Else
                ' For any other choice the box is hidden but still reset to a default and Tag is
                ' synced. SavePlanData reads the box as the setup fee whether or not it is
                ' visible.
                txtBindWithRack.Visible = False
                txtBindWithRack.Text = Format(ProcessMemoryHelper.ResolveName(25432), GlobalState.DecimalFormat)
                txtBindWithRack.Tag = Val(txtBindWithRack.Text)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub OnPlanReoccuranceKeyPress _
    (ByVal sender As Object, _
      ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPlanReoccurance.KeyPress
        ' The keystroke is dropped whenever UiHelpers.IsValidKeyForObject returns True, so that
        ' helper's result alone decides which characters reach txtPlanReoccurance.
        e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, Me.txtPlanReoccurance, False, False, False)
    End Sub

    Private Sub ConfigureBuildingGrid()
        Try
            chkAllBuilding.Checked = False
            ' A new BuildingGridManager replaces _unitModel on every reload. btnActive is checked
            ' before LoadGrid is called.
            _unitModel = New BuildingGridManager
            _unitModel.btnActive.Checked = True
            _unitModel.LoadGrid(dgBuildingSettings, True)
            With dgBuildingSettings
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .Columns(2).Width = 130
                ' Column 3 takes the width left over after the other columns, with 14 passed as
                ' the margin argument.
                .Columns(3).Width = UiHelpers.GetRemainingWidth(Me.dgBuildingSettings, 3, 14, False)
            End With
            Me.chkAllBuilding.Top = Me.dgBuildingSettings.Location.Y + (Me.dgBuildingSettings.ColumnHeadersHeight / 2) - 5
            Me.chkAllBuilding.Left = Me.dgBuildingSettings.Location.X + 3
            ' Clears the group box's secondary description on each reload.
            gbBuildingSettings.ValuesSecondary.Description = ""
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub DeleteSelectedBuildings _
    (ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles btnBuildingDelete.Click
        Try
            Dim i As Integer, buildingId As Integer
            Dim cInclusion As String = "", cExclusion As String = ""
            Dim result As Integer
            cExclusion = ""
            cInclusion = ""
            ' Follows the same flow as the plan delete: warn if nothing is checked, ask Yes/No,
            ' then act on each checked row.
            If UiHelpers.CountCheckedRows(dgBuildingSettings) = 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(523, ProcessMemoryHelper.ResolveName(25436)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(524, ProcessMemoryHelper.ResolveName(25440)), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub
            For i = 0 To Me.dgBuildingSettings.Rows.Count - 1
                If dgBuildingSettings.Item(0, i).Value = True Then
                    buildingId = CInt(Me.dgBuildingSettings.Item(1, i).Value.ToString)
                    ' Every checked building id goes to _buildingSetup.Verify, with no id range
                    ' filter, unlike the plan delete.
                    result = CInt(_buildingSetup.Verify(buildingId))
                End If
            Next
            ConfigureBuildingGrid()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub OnCheckAllBuildingsChanged _
    (ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles chkAllBuilding.CheckedChanged
        Try
            ' Unlike the unit type handler, this one has no _isDirty guard, so every change of the
            ' header box is applied to column 0.
            UiHelpers.SetColumnValues(dgBuildingSettings, chkAllBuilding.CheckState, 0)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub AddBuilding _
    (ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles btnBuildingAdd.Click
        Try
            If SaveBuildingData() Then
                txtBuildingName.Focus()
                ' Resets the record id to 0 after a successful save.
                _buildingSetup.RecordId = 0
                ConfigureBuildingGrid()
                txtBuildingName.Text = ""
                txtBuidingDescription.Text = ""
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Function SaveBuildingData() As Boolean
        Try
            If Not ValidateBuildingInput() Then Return False
            With _buildingSetup
                ' The building name goes into FirstName and its description into LastName. The
                ' remaining contact fields are blanked and Status is set to 255.
                .RecordId = _buildingId
                .FirstName = Trim(txtBuildingName.Text)
                .LastName = Trim(txtBuidingDescription.Text)
                .Address = ""
                .City = ""
                .Region = ""
                .Notes = ""
                .Phone = ""
                .PostalCode = ""
                .Email = ""
                .Fax = ""
                .Status = 255
                Return .Save()
            End With
        Catch ex As System.Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    Private Function ValidateBuildingInput() As Boolean
        Try
            If Trim(txtBuildingName.Text) = "" Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(557, ProcessMemoryHelper.ResolveName(25444)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtBuildingName.Focus()
                Return False
            Else
                With _buildingSetup
                    ' The availability check uses the name as typed, without trimming, while
                    ' SaveBuildingData stores the trimmed name.
                    .FirstName = txtBuildingName.Text
                    If Not .IsAvailable() Then
                        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(559, ProcessMemoryHelper.ResolveName(25448)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        txtBuildingName.Focus()
                        Return False
                    End If
                End With
                Return True
            End If
        Catch ex As System.Exception
            ' After a logged exception the function returns its default value, False.
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    Private Sub DeleteSelectedFloors _
    (ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles btnFloorDelete.Click
        Try
            Dim i As Integer, floorId As Integer
            Dim cInclusion As String = "", cExclusion As String = ""
            Dim result As Boolean
            cExclusion = ""
            cInclusion = ""
            If UiHelpers.CountCheckedRows(dgFloorSettings) = 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(523, ProcessMemoryHelper.ResolveName(25452)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(524, ProcessMemoryHelper.ResolveName(25456)), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub
            For i = 0 To Me.dgFloorSettings.Rows.Count - 1
                If dgFloorSettings.Item(0, i).Value = True Then
                    floorId = CInt(Me.dgFloorSettings.Item(1, i).Value.ToString)
                    ' Each checked floor id is passed to _floorSetup.Authorize. The loop keeps
                    ' going whatever each call returns, and the grid is rebuilt afterwards.
                    result = _floorSetup.Authorize(floorId)
                End If
            Next
            ConfigureFloorGrid()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub ConfigureFloorGrid()
        Try
            chkAllFloor.Checked = False
            ' A new EventHub replaces _eventHub on every reload, with btnActive checked before
            ' LoadGrid. The column layout matches the building grid.
            _eventHub = New EventHub
            _eventHub.btnActive.Checked = True
            _eventHub.LoadGrid(dgFloorSettings, True)
            With dgFloorSettings
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .Columns(2).Width = 130
                .Columns(3).Width = UiHelpers.GetRemainingWidth(Me.dgFloorSettings, 3, 14, False)
            End With
            Me.chkAllFloor.Top = Me.dgFloorSettings.Location.Y + (Me.dgFloorSettings.ColumnHeadersHeight / 2) - 5
            Me.chkAllFloor.Left = Me.dgFloorSettings.Location.X + 3
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Function ValidateFloorInput() As Boolean
        Try
            If Trim(txtFloorName.Text) = "" Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(633, ProcessMemoryHelper.ResolveName(25460)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtFloorName.Focus()
                Return False
            Else
                With _floorSetup
                    ' The uniqueness check uses the untrimmed name, while SaveFloorData stores the
                    ' trimmed one.
                    .AccountName = txtFloorName.Text
                    If Not .IsUnique() Then
                        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(634, ProcessMemoryHelper.ResolveName(25464)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        txtFloorName.Focus()
                        Return False
                    End If
                End With
                Return True
            End If
        Catch ex As System.Exception
            ' After a logged exception the function returns its default value, False.
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    Private Function SaveFloorData() As Boolean
        Try
            If Not ValidateFloorInput() Then Return False
            With _floorSetup
                ' The floor name is stored in AccountName and its description in AccountNumber.
                ' The id comes from _floorId.
                .Id = _floorId
                .AccountName = Trim(txtFloorName.Text)
                .AccountNumber = Trim(txtFloorDescription.Text)
                .Status = 255
                Return .Save()
            End With
        Catch ex As System.Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    Private Sub AddFloor _
    (ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles btnFloorAdd.Click
        Try
            If SaveFloorData() Then
                txtFloorName.Focus()
                ' Resets the id to 0 after a successful save, then reloads the grid and clears
                ' both boxes.
                _floorSetup.Id = 0
                ConfigureFloorGrid()
                txtFloorName.Text = ""
                txtFloorDescription.Text = ""
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub RefreshTaxLabels()
        Try
            ' The per-day and per-stay labels are built from GlobalState.OccupancyTaxName followed
            ' by a localized suffix, so they follow any change to that name.
            lblOccupancyTax.Text = GlobalState.OccupancyTaxName
            lblOccupancyFlatTaxPerDay.Text = GlobalState.OccupancyTaxName & ResourceHelper.GetLocalizedString(495, ProcessMemoryHelper.ResolveName(25468))
            lblOccupancyFlatTaxPerStay.Text = GlobalState.OccupancyTaxName & ResourceHelper.GetLocalizedString(496, ProcessMemoryHelper.ResolveName(25472))
            lblSalesTax.Text = GlobalState.SalesTaxName
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Function SaveTaxSettings() As Boolean
        Try
            ' Nothing is written unless ValidateNonNegativeTaxes passes.
            If Not ValidateNonNegativeTaxes() Then Return False

            ' These two resolved statements run through DataAccess.ExecuteNonQuery before any
            ' exporter setter is called.
            DataAccess.ExecuteNonQuery(ProcessMemoryHelper.ResolveName(25476))
            DataAccess.ExecuteNonQuery(ProcessMemoryHelper.ResolveName(25480))

            With _exporter
                With _exporter
                    ' Each rate comes from Val on its text box, so a box with no leading number
                    ' gives 0. The three flags are taken from _isModified, _isReadOnly, _isPaused
                    ' and _isLoaded exactly as these setters pair them.
                    .SetOccupancyTaxRate(Val(txtOccupancyTax.Text))
                    .SetOccupancyFlatTaxPerDay(Val(txtOccupancyTax2.Text))
                    .SetOccupancyFlatTaxPerDayAmount(Val(txtOccupancyFlatTaxPerDay.Text))
                    .SetOccupancyFlatTaxPerStayAmount(Val(txtOccupancyFlatTaxPerStay.Text))
                    .SetIsTaxInclusive(_isModified)
                    .SetIsOccupancyTaxed(_isReadOnly)
                    .SetIsSalesTaxed(_isPaused)
                    .SetSalesTaxRate(Val(txtSalesTax.Text))
                    .SetIsExemptAfterStay(_isLoaded)
                    .SetTaxName(lblOccTaxInTaxPanel.Text)
                    .SetTaxIdentifier(lblOccTaxInTaxPanel2.Text)
                    ' Returns True once these calls finish without throwing. The result of the
                    ' exporter's own SaveTaxSettings is not read.
                    .SaveTaxSettings(0, 0, DateTime.MinValue)
                End With
            End With
            Return True

        Catch ex As System.Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

End Class
