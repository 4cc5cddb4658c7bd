' Saves a business-source record from this Krypton form. IsDirty compares each input control with
' the baseline value kept in its Tag, and ValidateInput checks the name, category and record-level
' rules. SaveRecord copies every input into _currentAgent and calls its SaveRecord. The Load
' handler creates the RecordManager and ReportRecord that the save and close paths share, and uses
' _agentId to choose new or edit mode. Save, Save and Close, and the unsaved-changes prompt on
' closing all go through SaveRecord. When the close goes ahead, the manager is notified and
' picture files whose names contain _agentCode are deleted if IsCodeEnabled is set.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class BusinessSourceForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    '' Function created for checking that any field has changed or not after the form opens
    Private Function IsDirty() As Boolean
        Try
            ' Each Tag holds the value that control had as its baseline. Numeric boxes go through
            ' Val before comparing, so the text "1.50" and a Tag of 1.5 count as equal. A single
            ' difference in any control makes the form dirty.
            If _
                cboCategory.SelectedIndex <> cboCategory.Tag _
                Or (txtAlias.Text <> txtAlias.Tag) _
                Or (txtName.Text <> txtName.Tag) _
                Or (txtDescription.Text <> txtDescription.Tag) _
                Or (txtTitle.Text <> txtTitle.Tag) _
                Or (txtFirstName.Text <> txtFirstName.Tag) _
                Or (txtMiddleName.Text <> txtMiddleName.Tag) _
                Or (txtLastName.Text <> txtLastName.Tag) _
                Or (txtDescription.Text <> txtDescription.Tag) _
                Or (chkIsCommissionApply.Checked <> chkIsCommissionApply.Tag) _
                Or (Val(txtOpeningBalCommission.Text) <> txtOpeningBalCommission.Tag) _
                Or (Val(txtcommissionDueDays.Text) <> txtcommissionDueDays.Tag) _
                Or (cboCommissionOn.SelectedIndex <> cboCommissionOn.Tag) _
                Or (Val(txtCommissionAmt.Text) <> txtCommissionAmt.Tag) _
                Or (Val(txtPercentageOnRent.Text) <> txtPercentageOnRent.Tag) _
                Or (Val(txtOccupancyPer.Text) <> txtOccupancyPer.Tag) _
                Or (Val(txtPercentageOnOtherCharge.Text) <> txtPercentageOnOtherCharge.Tag) _
                Or (Val(txtSalesTaxPer.Text) <> txtSalesTaxPer.Tag) _
                Or (chkIsCreditApply.Checked <> chkIsCreditApply.Tag) _
                Or (Val(txtOpeningBalanceCredit.Text) <> txtOpeningBalanceCredit.Tag) _
                Or (Val(txtCreditdays.Text) <> txtCreditdays.Tag) _
                Or (Val(txtCreditLimit.Text) <> txtCreditLimit.Tag) _
                Or (Val(txtCreditBalance.Text) <> txtCreditBalance.Tag) _
                Or (chkActive.Checked <> chkActive.Tag) _
                Or (btnPrepaid.Checked <> btnPrepaid.Tag) _
                Or (btnApplyRate.Checked <> btnApplyRate.Tag) _
                Or (btnIsTaxExempt.Checked <> btnIsTaxExempt.Tag) Then
                Return True
            End If
            ' The CRS engine selection counts as a change only when CRS is licensed, because the
            ' combo is not used otherwise.
            If AppState.IsCrsLicensed Then
                If cboCrsEngine.Tag <> cboCrsEngine.SelectedValue Then
                    Return True
                End If
            End If
            ' If an exception is handled below, the function reaches its end without a Return, so
            ' Visual Basic gives the default False.
            Return False
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119376), ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' ValidateInput returns False at the first failing rule and moves focus to the offending
    ''' control. The OKCancel result of each message box is ignored. Like IsDirty, it yields False
    ''' after a handled exception.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        Try
            If Trim(txtName.Text) = "" Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(198, Resources2.StringTable.GetString2(119380)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                txtName.Focus()
                Return False
            End If
            If cboCategory.SelectedValue Is Nothing Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(199, Resources2.StringTable.GetString2(119384)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                cboCategory.Focus()
                Return False
            End If
            ' Label, code and batch number are pushed into _currentAgent first, so that
            ' CheckFileExists and CheckBatchFile judge the values now on screen. Without this they
            ' would judge the values from the previous save or load.
            With _currentAgent
                .SetLabel(txtAlias.Text)
                .SetCode(txtName.Text)
                If AppState.IsCrsLicensed Then
                    .SetBatchNumber(cboCrsEngine.SelectedValue)
                Else
                    .SetBatchNumber(0)
                End If
                ' The two record checks have opposite polarity: a False result from
                ' CheckFileExists rejects the input, while a True result from CheckBatchFile
                ' rejects it.
                If Not .CheckFileExists() Then
                    zaldetiaMsgBox.Show(Localizer.GetMessage(200, Resources2.StringTable.GetString2(119388)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                    txtAlias.Focus()
                    Return False
                End If
                If AppState.IsCrsLicensed Then
                    If .CheckBatchFile() Then
                        zaldetiaMsgBox.Show(Localizer.GetMessage(2413, Resources2.StringTable.GetString2(119392)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                        cboCrsEngine.Focus()
                        Return False
                    End If
                End If
            End With
            Return True
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119396), ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' The result is assigned through the function name, so the value returned by
    ''' _currentAgent.SaveRecord is what callers receive. The later CRS steps can run without
    ''' changing that result.
    ''' </summary>
    Private Function SaveRecord() As Boolean
        Try
            If ValidateInput() = False Then
                Return False
            End If
            Dim currDBTypeId As Integer = CInt(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(119400))))
            With _currentAgent
                .SetVersion(cboCategory.SelectedValue)
                .SetRecordId(_agentId)
                .SetLabel(Trim(txtAlias.Text))
                .SetCode(Trim(txtName.Text))
                .SetDescription(Trim(txtDescription.Text))
                .SetStatus(chkActive.CheckState)
                .SetReference(Trim(txtIATANumber.Text))
                .SetCategory(Trim(txtTitle.Text))
                ' When a name box still holds its draft placeholder text, an empty string is saved
                ' in its place. This applies to the first, middle and last name boxes, each
                ' against its own placeholder.
                .SetOwner(IIf(txtFirstName.Text = _draftDescription, "", Trim(txtFirstName.Text)))
                .SetRegion(IIf(txtMiddleName.Text = _draftCategory, "", Trim(txtMiddleName.Text)))
                .SetZone(IIf(txtLastName.Text = _draftTitle, "", Trim(txtLastName.Text)))
                .SetGroup(Trim(txtDesignation.Text))

                If AppState.IsCrsLicensed Then
                    .SetBatchNumber(cboCrsEngine.SelectedValue)
                Else
                    .SetBatchNumber(0)
                End If

                ' The mapping is inverted: Checked saves 0 and Unchecked saves 1. Any other check
                ' state leaves the previous value in place.
                If chkIsCommissionApply.Checked = ButtonCheckState.Checked Then
                    .SetPublished(0)
                ElseIf chkIsCommissionApply.Checked = ButtonCheckState.Unchecked Then
                    .SetPublished(1)
                End If
                .SetTax(Val(txtOpeningBalCommission.Text))
                .SetSequence(Val(txtcommissionDueDays.Text))
                .SetArchived(cboCommissionOn.SelectedIndex)
                .SetMargin(Val(txtCommissionAmt.Text))
                .SetWidth(Val(txtPercentageOnRent.Text))
                .SetHeight(Val(txtOccupancyPer.Text))
                .SetDepth(Val(txtPercentageOnOtherCharge.Text))
                .SetWeight(Val(txtSalesTaxPer.Text))

                ' Credit follows the same inverted mapping as commission: Checked gives 0 and
                ' Unchecked gives 1.
                If chkIsCreditApply.Checked = ButtonCheckState.Checked Then
                    .SetLocked(0)
                ElseIf chkIsCreditApply.Checked = ButtonCheckState.Unchecked Then
                    .SetLocked(1)
                End If
                .SetAmount(Val(txtOpeningBalanceCredit.Text))
                .SetQuantity(Val(txtCreditdays.Text))
                .SetDiscount(Val(txtCreditLimit.Text))
                .SetTotal(Val(txtCreditBalance.Text))
                .SetFileName(_agentCode)
                .SetCreatedOn(Format(dtpCreationDate.Value, AppState.dateFormat))
                ' These three flags are saved as True when their button is Unchecked, which is
                ' also inverted.
                .SetIsExported(IIf(btnPrepaid.Checked = ButtonCheckState.Unchecked, True, False))
                .SetIsPrinted(IIf(btnApplyRate.Checked = ButtonCheckState.Unchecked, True, False))
                .SetIsChecked(IIf(btnIsTaxExempt.Checked = ButtonCheckState.Unchecked, True, False))
                ' New dictionaries are created on every save, so the six-row Add calls below never
                ' hit duplicate keys from an earlier save.
                _amountsByRow = New Dictionary(Of Integer, Double)
                _countsByRow = New Dictionary(Of Integer, Integer)
                ' When a plan type is chosen, rows 0 to 5 all get an amount of 0 and a count of 0,
                ' and the plan id is stored as the revision. The per-row rates apply only when no
                ' plan is chosen.
                If rdoPlanType.Checked Then
                    .SetRevision(cboPlanType.SelectedValue)
                    For intLookup As Integer = 0 To 5
                        _amountsByRow.Add(intLookup, 0)
                        _countsByRow.Add(intLookup, 0)
                    Next
                    .SetPrices(_amountsByRow)
                    .SetCounts(_countsByRow)
                Else
                    .SetRevision(0)
                    _amountsByRow.Add(0, Val(txtBaseRate.Text))
                    _amountsByRow.Add(1, Val(txtAdult.Text))
                    _amountsByRow.Add(2, Val(txtTeen.Text))
                    _amountsByRow.Add(3, Val(txtChild.Text))
                    _amountsByRow.Add(4, Val(txtInfant.Text))
                    _amountsByRow.Add(5, Val(txtPet.Text))
                    ' Counts are the combo index plus one. The first item gives 1, and a combo
                    ' with no selection (index -1) gives 0.
                    _countsByRow.Add(0, cboBase.SelectedIndex + 1)
                    _countsByRow.Add(1, cboAdult.SelectedIndex + 1)
                    _countsByRow.Add(2, cboTeen.SelectedIndex + 1)
                    _countsByRow.Add(3, cboChild.SelectedIndex + 1)
                    _countsByRow.Add(4, cboInfant.SelectedIndex + 1)
                    _countsByRow.Add(5, PetComboBox.SelectedIndex + 1)

                    .SetPrices(_amountsByRow)
                    .SetCounts(_countsByRow)
                End If

                SaveRecord = .SaveRecord()

                ' CRS follow-up runs only after a successful save and only when the engine differs
                ' from its Tag. If the new engine value is above zero, SaveBatch runs. If it is
                ' zero or less, the user is asked first, and SaveSchedule receives the old Tag
                ' value.
                If AppState.IsCrsLicensed And SaveRecord Then
                    If cboCrsEngine.Tag <> cboCrsEngine.SelectedValue And cboCrsEngine.SelectedValue > 0 Then
                        .SaveBatch()

                    ElseIf cboCrsEngine.Tag <> cboCrsEngine.SelectedValue And cboCrsEngine.SelectedValue <= 0 Then
                        If (zaldetiaMsgBox.Show(Localizer.GetMessage(2414, Resources2.StringTable.GetString2(119404)), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
                            .SaveSchedule(cboCrsEngine.Tag)
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119408), ex.Message, "")
            SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' The query is built from string-table pieces with _agentId and _agentCode inserted, then
    ''' bound to dgList.
    ''' </summary>
    Public Sub RefreshGrid()
        Dim stringSql As String = ""
        Try
            stringSql = Resources2.StringTable.GetString2(119412)
            stringSql = stringSql & Resources2.StringTable.GetString2(119416)
            stringSql = stringSql & Resources2.StringTable.GetString2(119420) & _agentId & Resources2.StringTable.GetString2(119424) & _agentCode & Resources2.StringTable.GetString2(119428)
            stringSql = stringSql & Resources2.StringTable.GetString2(119432)
            ' The select-all box is cleared before rebinding, so it cannot stay checked over a new
            ' set of rows.
            chkAll.Checked = False

            If stringSql <> "" Then
                DatabaseModule.BindGridFromQuery(stringSql, dgList, True)
                With dgList
                    ' Column 1 is hidden. Column 2 is sized last, because its width is worked out
                    ' from the space the other columns leave.
                    .Columns(1).Visible = False
                    .Columns(5).Width = 150
                    .Columns(3).Width = 100
                    .Columns(4).Width = 100
                    .Columns(2).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 2, 1)
                End With
                chkAll.Enabled = Not (dgList.RowCount = 0)
                chkAll.Enabled = Not (dgList.RowCount = 0)
                '------------------------- ENABLING-DISABLING EDIT AND DELETE BUTTON ------------------------------
                btnEdit.Enabled = IIf(dgList.RowCount = 0, ButtonEnabled.[False], ButtonEnabled.[True])
                ' An empty grid disables Edit and Delete, so those actions never run without a
                ' row.
                btnDelete.Enabled = IIf(dgList.RowCount = 0, ButtonEnabled.[False], ButtonEnabled.[True])
                '------------------------- ENABLING-DISABLING EDIT AND DELETE BUTTON ------------------------------

            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119436), ex.Message, "")
        End Try
    End Sub


#Region "Feature[#5039]: Displaying Rate on the lowest level"
    ''' <summary>
    ''' Fills the combo with five fixed entries, appending AppState.RateSuffix to the first, second
    ''' and fifth, and selects the first entry.
    ''' </summary>
    Private Sub PopulateStatusItems(ByRef Combo As ComponentFactory.Krypton.Toolkit.KryptonComboBox)
        With Combo
            .Items.Clear()
            .Items.Add(Resources2.StringTable.GetString2(119440) & AppState.RateSuffix)
            .Items.Add(Resources2.StringTable.GetString2(119444) & AppState.RateSuffix)
            .Items.Add(Resources2.StringTable.GetString2(119448))
            .Items.Add(Resources2.StringTable.GetString2(119452))
            .Items.Add(Resources2.StringTable.GetString2(119456) & AppState.RateSuffix)
            .SelectedIndex = 0
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Binds cboPlanType from a parameterised query that has a single parameter: the application
    ''' reference date passed through DateFormatting.FormatDate.
    ''' </summary>
    Private Sub LoadPlanTypes()
        Dim strsql As String = ""
        Dim dicWhereClouse As Dictionary(Of String, String)
        Try
            strsql = Resources2.StringTable.GetString2(119460)

            dicWhereClouse = New Dictionary(Of String, String)
            dicWhereClouse.Add(Resources2.StringTable.GetString2(119464), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            DatabaseModule.BindLookupWithParameters(strsql, cboPlanType, dicWhereClouse, False, False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119468), ex.Message, "")
        Finally
            dicWhereClouse = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Brings the form to the front each time it is activated.
    ''' </summary>
    Private Sub HandleFormActivated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Clean-up runs only when IsCodeEnabled is set, and only if Dir first finds a matching file in
    ''' PictureFolder.
    ''' </summary>
    Private Sub HandleFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            If AppState.IsCodeEnabled Then
                Dim strBuffer As String = ""
                If Trim(Dir(AppState.PictureFolder & Resources2.StringTable.GetString2(119472) & _agentCode & Resources2.StringTable.GetString2(119476), FileAttribute.Normal)) <> "" Then

                    strBuffer = AppState.PictureFolder & Resources2.StringTable.GetString2(119480) & _agentCode & Resources2.StringTable.GetString2(119484)
                    If System.IO.File.Exists(strBuffer) Then
                        System.IO.File.Delete(strBuffer)
                    End If
                    ' Dir is called again with the same pattern on every pass. Each match is
                    ' deleted, so the next call returns the following file, and the loop ends once
                    ' Dir returns an empty string.
                    While True
                        strBuffer = Trim(Dir(AppState.PictureFolder & Resources2.StringTable.GetString2(119488) & _agentCode & Resources2.StringTable.GetString2(119492), FileAttribute.Normal))
                        If strBuffer = "" Then Exit While
                        System.IO.File.Delete(AppState.PictureFolder & Resources2.StringTable.GetString2(119496) & strBuffer)
                    End While
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119500), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Yes saves the record, and the close is cancelled if the save fails. No closes without
    ''' saving. Cancel, or closing the prompt, keeps the form open.
    ''' </summary>
    Private Sub HandleFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim intResponse As Integer
        Dim strMessage As String = ""
        Try
            If IsDirty() Then
                strMessage = Localizer.GetMessage(114, Resources2.StringTable.GetString2(119504))
                intResponse = zaldetiaMsgBox.Show(strMessage, AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If intResponse = Windows.Forms.DialogResult.Yes Then
                    If Not SaveRecord() Then
                        e.Cancel = True
                    End If
                ElseIf intResponse = Windows.Forms.DialogResult.No Then

                Else
                    e.Cancel = True
                End If
            End If
            ' These notifications and the cleanup below run only when the close goes ahead.
            If e.Cancel Then Exit Sub
            ' The four notifications all send _agentCode, the key created in the Load handler.
            _agentService.NotifyDetailChange(_agentCode)
            _agentService.NotifyRecordChange(_agentCode)
            _agentService.NotifyServer(_agentCode)
            _agentService.NotifyHeaderChange(_agentCode)

            ' The form's editing state is released as the form goes away.
            DeleteDocumentRecord()
            AppState.IsEditing = False
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119508), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' _gridReady stays False for the whole load and is set True only at the end.
    ''' </summary>
    Private Sub HandleFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            '' Added to set icon
            Me.Icon = My.Forms.TapeChartForm.Icon

            AllowFormChrome = AppState.allowFormChrome
            _gridReady = False

            SalesHelpers.SetUpperCaseMode(txtAlias)
            txtAlias.MaxLength = 5
            txtName.MaxLength = 50
            txtDescription.MaxLength = 512
            ' _agentCode is a new GUID string for each opening of the form. The grid query, the
            ' notifications and the picture file names are all built from it.
            _agentCode = System.Guid.NewGuid.ToString
            _agentService = New RecordManager
            _currentAgent = New ReportRecord

            ' Any id of zero or less is normalised to -1, which marks a new record in the checks
            ' below.
            If _agentId <= 0 Then _agentId = -1
            _currentAgent.SetRecordId(_agentId)
            ' Places the select-all check box over the grid's header row. For example, a grid at
            ' Y=100 with a 24-pixel header gives Top = 100 + 12 - 5 = 107.
            chkAll.Top = dgList.Location.Y + (dgList.ColumnHeadersHeight / 2) - 5
            chkAll.Left = dgList.Location.X + 3
            LoadCategories()

            AttachTextBoxHandlers()
            ResetForNewAgent()

            If _agentId <= 0 Then
                Me.Text = Localizer.GetMessage(201, Resources2.StringTable.GetString2(119512))
            Else
                Me.Text = Localizer.GetMessage(202, Resources2.StringTable.GetString2(119516))
                ' In edit mode only Save and Close stays available. If the record cannot be
                ' loaded, the form closes at once.
                btnSave.Visible = False
                If Not LoadAgentIntoForm() Then
                    Me.Close()
                End If
            End If
            _gridReady = True
            _isSaved = False

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119520), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' After a successful save the form is reset and the id set to 0, so the next save creates a
    ''' new record rather than updating the one just saved.
    ''' </summary>
    Private Sub HandleSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If SaveRecord() Then
                ResetForNewAgent()
                txtAlias.Focus()
                _agentId = 0
                _currentAgent.SetRecordId(0)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119524), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' SnapshotControlTags runs before Close. The FormClosing handler then calls IsDirty, which
    ''' compares each control with its Tag.
    ''' </summary>
    Private Sub HandleSaveAndCloseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Try
            If SaveRecord() Then
                AppState.IsEditing = False
                SnapshotControlTags()
                Me.Close()
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119528), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Closing goes through the FormClosing handler, so unsaved changes still get the save prompt.
    ''' </summary>
    Private Sub HandleCancelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119532), ex.Message, "")
        End Try
    End Sub

    Private Sub HandleCommissionKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Try
            ' Setting Handled to True drops the keystroke, so every key for which the helper
            ' returns True is blocked from txtCommissionAmt.
            e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtCommissionAmt, True, True, False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119536), ex.Message, "")
        End Try
    End Sub

End Class
