' Fills the business-source editing controls either from the record held in _currentAgent or with
' blank defaults for a new entry, and sets which commission, credit and rate sections can be used.
' LoadAgentIntoForm copies the loaded values into controls, sets the commission and credit panels
' from their flags, chooses plan-type or per-row rate mode, and selects a CRS engine entry.
' ResetForNewAgent clears every field, rebuilds the lists and calls LoadCategoryRules, which reads
' the selected category's rules from the database. Both paths call SnapshotControlTags, which
' stores each control's current value in its Tag, and both share _basePrice, _commissionRate,
' _creditAmount and _crsEngineIndex.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class BusinessSourceForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Returns True only when LoadRecord succeeds and every assignment completes; a failed load or
    ''' any exception returns False, and an exception is also reported through AppState.HandleError.
    ''' </summary>
    Private Function LoadAgentIntoForm() As Boolean
        Try
            With _currentAgent
                ' When LoadRecord returns False, no control is touched.
                If .LoadRecord() Then
                    cboCategory.SelectedValue = .GetVersion()
                    txtAlias.Text = .GetLabel()
                    txtName.Text = .GetCode()
                    txtDescription.Text = .GetDescription()
                    chkActive.Checked = .GetStatus()
                    txtIATANumber.Text = .GetReference()
                    txtTitle.Text = .GetCategory()
                    txtFirstName.Text = .GetOwner()
                    txtMiddleName.Text = .GetRegion()
                    txtLastName.Text = .GetZone()
                    txtDesignation.Text = .GetGroup()
                    dtpCreationDate.Value = .GetCreatedOn()
                    ' An existing record keeps its creation date, so the picker is locked here;
                    ' ResetForNewAgent unlocks it.
                    dtpCreationDate.Enabled = False
                    chkIsCommissionApply.Checked = .GetPublished()
                    txtOpeningBalCommission.Text = Format(.GetTax(), AppState.AmountFormat)
                    txtcommissionDueDays.Text = .GetSequence()
                    ' The stored value is used directly as a list position: with the two items
                    ' ResetForNewAgent adds, only 0 or 1 fit, and any other value makes the setter
                    ' throw, which ends in the catch and returns False.
                    cboCommissionOn.SelectedIndex = .GetArchived()
                    txtCommissionAmt.Text = Format(.GetMargin(), AppState.AmountFormat)
                    txtPercentageOnRent.Text = Format(.GetWidth(), AppState.AmountFormat)
                    txtOccupancyPer.Text = Format(.GetHeight(), AppState.AmountFormat)
                    txtPercentageOnOtherCharge.Text = Format(.GetDepth(), AppState.AmountFormat)
                    txtSalesTaxPer.Text = Format(.GetWeight(), AppState.AmountFormat)
                    chkIsCreditApply.Checked = .GetLocked()
                    txtOpeningBalanceCredit.Text = Format(.GetAmount(), AppState.AmountFormat)

                    txtCreditdays.Text = .GetQuantity()
                    txtCreditLimit.Text = Format(.GetDiscount(), AppState.AmountFormat)
                    txtCreditBalance.Text = Format(.GetTotal(), AppState.AmountFormat)

                    ' These fields are read back from the formatted text, so they hold the value
                    ' as displayed rather than the raw field value.
                    _basePrice = Val(txtCreditLimit.Text)
                    _commissionRate = Val(txtOpeningBalanceCredit.Text)
                    _creditAmount = Val(txtCreditBalance.Text)

                    ' The flag compared with 1 decides the final commission check state and
                    ' overrides the assignment made above; the panel's Enabled then follows that
                    ' state.
                    If .GetPublished() = 1 Then
                        chkIsCommissionApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                    Else
                        chkIsCommissionApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                    End If

                    If chkIsCommissionApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                        hdrIsCommissionApply.Panel.Enabled = False
                    ElseIf chkIsCommissionApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                        hdrIsCommissionApply.Panel.Enabled = True
                    End If
                    ' Same rule for credit: a flag of 1 checks the box and enables its panel, and
                    ' anything else unchecks it and disables the panel.
                    If .GetLocked() = 1 Then
                        chkIsCreditApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                    Else
                        chkIsCreditApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                    End If

                    If chkIsCreditApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                        hdrIsCreditApply.Panel.Enabled = False
                    ElseIf chkIsCreditApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                        hdrIsCreditApply.Panel.Enabled = True
                    End If

                    ' A positive revision means plan-type mode, where the combo is selected by
                    ' that value; zero or less switches to rate-bound mode, which needs at least
                    ' six entries in both the price and the count arrays (positions 0 to 5).
                    If .GetRevision() > 0 Then
                        rdoPlanType.Checked = True
                        cboPlanType.SelectedValue = .GetRevision()
                    Else
                        rdoPlanType.Checked = False
                        rdoBindWithRake.Checked = True

                        _amountsByRow = .GetPrices()
                        _countsByRow = .GetCounts()

                        txtBaseRate.Text = Format(_amountsByRow(0), Resources2.StringTable.GetString2(119264))
                        txtAdult.Text = Format(_amountsByRow(1), Resources2.StringTable.GetString2(119268))
                        txtTeen.Text = Format(_amountsByRow(2), Resources2.StringTable.GetString2(119272))
                        txtChild.Text = Format(_amountsByRow(3), Resources2.StringTable.GetString2(119276))
                        txtInfant.Text = Format(_amountsByRow(4), Resources2.StringTable.GetString2(119280))
                        txtPet.Text = Format(_amountsByRow(5), Resources2.StringTable.GetString2(119284))

                        ' Stored counts start at 1 and combo positions at 0: a count of 1 selects
                        ' position 0, and a count of 0 gives -1, which clears the selection.
                        cboBase.SelectedIndex = _countsByRow(0) - 1
                        cboAdult.SelectedIndex = _countsByRow(1) - 1
                        cboTeen.SelectedIndex = _countsByRow(2) - 1
                        cboChild.SelectedIndex = _countsByRow(3) - 1
                        cboInfant.SelectedIndex = _countsByRow(4) - 1
                        PetComboBox.SelectedIndex = _countsByRow(5) - 1
                    End If

                    If .GetIsExported() Then
                        btnPrepaid.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                    Else
                        btnPrepaid.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                    End If

                    If .GetIsPrinted() Then
                        btnApplyRate.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                    Else
                        btnApplyRate.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                    End If

                    DeleteDocumentType()

                    If .GetIsChecked() Then
                        btnIsTaxExempt.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                    Else
                        btnIsTaxExempt.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                    End If

                    ' The batch number is used as a 1-based character position in
                    ' AppSettings.CrsEngineFlags.
                    _crsEngineIndex = .GetBatchNumber()

                    ' VB's And does not short-circuit, so all three conditions are evaluated; a
                    ' selection is made only when licensed, the list has items and the index is
                    ' positive.
                    If AppState.IsCrsLicensed And cboCrsEngine.Items.Count > 0 _
                    And _crsEngineIndex > 0 Then
                        ' Takes the single character at that position; for example, index 3 tests
                        ' the third character. A match selects the entry whose value is the index,
                        ' and otherwise the first entry is selected.
                        If Mid(AppSettings.CrsEngineFlags, _crsEngineIndex, 1) = Resources2.StringTable.GetString2(119288) Then
                            cboCrsEngine.SelectedValue = _crsEngineIndex
                        Else
                            cboCrsEngine.SelectedIndex = 0
                        End If
                    End If

                    RestoreNamePlaceholders()
                    UpdatePlaceholderColors()
                    ' The snapshot is taken before the opening-credit field's Enabled is set, so
                    ' it records the values as loaded.
                    SnapshotControlTags()

                    ' A non-zero opening credit balance is locked against editing; a zero balance
                    ' stays editable.
                    If Val(txtOpeningBalanceCredit.Text) <> 0 Then
                        txtOpeningBalanceCredit.Enabled = False
                    Else
                        txtOpeningBalanceCredit.Enabled = True
                    End If

                Else
                    Return False
                End If
                Return True
            End With
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119292), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Both captions are cut to their first 12 characters. The radio text is changed in place, so
    ''' once the token has been replaced, later calls find nothing more to replace.
    ''' </summary>
    Private Sub RefreshCaptions()
        With New KeyValueStore
            lblOccupancyPer.Text = Mid(CType(.GetValue(Resources2.StringTable.GetString2(119296)), String), 1, 12)
            lblSalesTaxPer.Text = Mid(CType(.GetValue(Resources2.StringTable.GetString2(119300)), String), 1, 12)

        End With

        rdoPlanType.Text = Replace(rdoPlanType.Text, Resources2.StringTable.GetString2(119304), AppState.ContactEmail)

    End Sub

    ''' <summary>
    ''' Puts the form into a blank new-entry state. If any step throws, the error is reported and
    ''' every step after it is skipped.
    ''' </summary>
    Private Sub ResetForNewAgent()
        Try


            RefreshCaptions()

            _basePrice = 0
            _commissionRate = 0
            _creditAmount = 0

            _draftDescription = Localizer.GetText(195, Resources2.StringTable.GetString2(119308))
            _draftCategory = Localizer.GetText(196, Resources2.StringTable.GetString2(119312))

            _draftTitle = Localizer.GetText(197, Resources2.StringTable.GetString2(119316))

            txtCreditBalance.ReadOnly = True

            ' The list is rebuilt with exactly two entries, the gross label first, and position 0
            ' is selected; LoadAgentIntoForm later relies on these positions.
            With cboCommissionOn
                .Items.Clear()
                .Items.Add(AppState.GrossLabel)
                .Items.Add(Resources2.StringTable.GetString2(119320))

            End With

            cboCommissionOn.SelectedIndex = 0
            ' The category must be selected before LoadCategoryRules runs, because its query is
            ' built from cboCategory.SelectedValue.
            cboCategory.SelectedIndex = 0

            txtAlias.Text = ""
            txtName.Text = ""
            txtIATANumber.Text = ""
            txtDesignation.Text = ""
            txtTitle.Text = ""
            txtFirstName.Text = ""
            txtMiddleName.Text = ""
            txtLastName.Text = ""
            txtDescription.Text = ""
            txtOpeningBalCommission.Text = Format(0, AppState.AmountFormat)
            txtcommissionDueDays.Text = ""
            txtCommissionAmt.Text = Format(0, AppState.AmountFormat)
            txtPercentageOnRent.Text = Format(0, AppState.AmountFormat)
            txtOccupancyPer.Text = Format(0, AppState.AmountFormat)
            txtPercentageOnOtherCharge.Text = Format(0, AppState.AmountFormat)
            txtSalesTaxPer.Text = Format(0, AppState.AmountFormat)
            txtOpeningBalanceCredit.Text = Format(0, AppState.AmountFormat)
            txtOpeningBalanceCredit.Enabled = True
            txtCreditdays.Text = ""
            txtCreditLimit.Text = Format(0, AppState.AmountFormat)
            txtCreditBalance.Text = Format(0, AppState.AmountFormat)
            chkActive.Checked = True

            tbBusinessSource.SelectedIndex = 0

            ' Zero means no CRS engine selection, matching the positive-index test in
            ' LoadAgentIntoForm.
            _crsEngineIndex = 0
            RestoreNamePlaceholders()
            UpdatePlaceholderColors()

            ' Runs after the default field values are set, so its commission and credit check
            ' states and Enabled states replace the defaults.
            LoadCategoryRules()

            btnPrepaid.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked

            btnApplyRate.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked

            ' The snapshot is taken here, so the date picker, rate boxes and lists set up below
            ' are not in it; SnapshotControlTags does not record those controls in any case.
            SnapshotControlTags()

            _agentService.SetListId(_agentId)
            _agentService.ProcessChildren(_agentCode)

            RefreshGrid()

            ' The picker is limited to the range from AppState.LastClosedDate to
            ' AppState.ReferenceDate and starts at the reference date. MaxDate is set first, so a
            ' LastClosedDate later than ReferenceDate makes the MinDate setter throw.
            With dtpCreationDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
                .Enabled = True
            End With

            ' New entries start in plan-type mode, with the rate-bound panel hidden.
            rdoPlanType.Checked = True
            pnlPlanType.Visible = True
            pnlBindwithRack.Visible = False

            txtBaseRate.Text = Format(0, Resources2.StringTable.GetString2(119324))
            txtAdult.Text = Format(0, Resources2.StringTable.GetString2(119328))
            txtTeen.Text = Format(0, Resources2.StringTable.GetString2(119332))
            txtChild.Text = Format(0, Resources2.StringTable.GetString2(119336))
            txtInfant.Text = Format(0, Resources2.StringTable.GetString2(119340))
            txtPet.Text = Format(0, Resources2.StringTable.GetString2(119344))

            LoadPlanTypes()

            ' Each of the six count combos is filled again by the same routine, so all of them
            ' offer the same choices.
            PopulateStatusItems(cboBase)
            PopulateStatusItems(cboAdult)
            PopulateStatusItems(cboTeen)
            PopulateStatusItems(cboChild)
            PopulateStatusItems(cboInfant)
            PopulateStatusItems(PetComboBox)

            DeleteDocumentRecord()
            LoadDocumentTypes(False)

        Catch ex As Exception
            ' Reports the failure with the form's error prefix; the form may then be left partly
            ' reset.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119348), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' The query text is built from string-table pieces placed around the selected category value.
    ''' Each row read overwrites both check states, so with several rows the last row wins. With no
    ''' rows, the check states from earlier are kept and only the header Enabled states are set
    ''' again.
    ''' </summary>
    Private Sub LoadCategoryRules()
        Dim ctrl As SqlCommand = Nothing
        Dim rdr As SqlDataReader = Nothing
        Try
            Dim _CmdTxt As String = Resources2.StringTable.GetString2(119352) & cboCategory.SelectedValue & Resources2.StringTable.GetString2(119356)

            ctrl = New SqlCommand
            With ctrl
                .CommandType = CommandType.Text
                .CommandText = _CmdTxt
                .Connection = AppState.DbConnection
                .Parameters.Clear()


                rdr = .ExecuteReader()


                While rdr.Read

                    ' A true column value checks and enables the box; any other value unchecks and
                    ' disables it, so a disabled box is never left checked.
                    If rdr(Resources2.StringTable.GetString2(119360)) = True Then

                        chkIsCommissionApply.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                        chkIsCommissionApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                    Else
                        chkIsCommissionApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                        chkIsCommissionApply.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                    End If

                    If rdr(Resources2.StringTable.GetString2(119364)) = True Then

                        chkIsCreditApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                        chkIsCreditApply.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                    Else
                        chkIsCreditApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                        chkIsCreditApply.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False

                    End If
                End While
            End With
            ' Each header's Enabled state follows its checkbox's Enabled state, not its Checked
            ' state.
            If chkIsCommissionApply.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False Then

                hdrIsCommissionApply.Enabled = False
            Else
                hdrIsCommissionApply.Enabled = True

            End If


            If chkIsCreditApply.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False Then

                hdrIsCreditApply.Enabled = False
            Else
                hdrIsCreditApply.Enabled = True
            End If




        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119368), ex.Message, "")
        Finally
            ' The reader is closed even after an error, because a SqlConnection can hold only one
            ' open reader at a time, and the next command on AppState.DbConnection would otherwise
            ' fail.
            If Not IsNothing(rdr) Then
                If Not rdr.IsClosed Then rdr.Close()
                rdr = Nothing
            End If

            If Not IsNothing(ctrl) Then
                ctrl.Parameters.Clear()
                ctrl = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Stores each control's current value in its Tag, in a form that matches how it is read. Text
    ''' boxes keep their raw text, while amount, percentage and day fields are stored as numbers
    ''' through Val (so "12.50" is stored as 12.5). Check buttons store Checked, and most combos
    ''' store SelectedIndex.
    ''' </summary>
    Private Sub SnapshotControlTags()
        Try
            cboCategory.Tag = cboCategory.SelectedIndex
            txtAlias.Tag = txtAlias.Text
            txtName.Tag = txtName.Text
            txtDescription.Tag = txtDescription.Text
            txtTitle.Tag = txtTitle.Text
            txtFirstName.Tag = txtFirstName.Text
            txtMiddleName.Tag = txtMiddleName.Text
            txtLastName.Tag = txtLastName.Text
            txtDescription.Tag = txtDescription.Text
            chkIsCommissionApply.Tag = chkIsCommissionApply.Checked
            txtOpeningBalCommission.Tag = Val(txtOpeningBalCommission.Text)
            txtcommissionDueDays.Tag = Val(txtcommissionDueDays.Text)
            cboCommissionOn.Tag = cboCommissionOn.SelectedIndex
            txtCommissionAmt.Tag = Val(txtCommissionAmt.Text)
            txtPercentageOnRent.Tag = Val(txtPercentageOnRent.Text)
            txtOccupancyPer.Tag = Val(txtOccupancyPer.Text)
            txtPercentageOnOtherCharge.Tag = Val(txtPercentageOnOtherCharge.Text)
            txtSalesTaxPer.Tag = Val(txtSalesTaxPer.Text)
            chkIsCreditApply.Tag = chkIsCreditApply.Checked
            txtOpeningBalanceCredit.Tag = Val(txtOpeningBalanceCredit.Text)
            txtCreditdays.Tag = Val(txtCreditdays.Text)
            txtCreditLimit.Tag = Val(txtCreditLimit.Text)
            txtCreditBalance.Tag = Val(txtCreditBalance.Text)
            chkActive.Tag = chkActive.Checked

            btnPrepaid.Tag = btnPrepaid.Checked
            btnApplyRate.Tag = btnApplyRate.Checked
            btnIsTaxExempt.Tag = btnIsTaxExempt.Checked

            ' This combo stores its SelectedValue instead of its position, because
            ' LoadAgentIntoForm selects it by value.
            cboCrsEngine.Tag = cboCrsEngine.SelectedValue

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119372), ex.Message, "")
            Exit Sub
        End Try

    End Sub


End Class
