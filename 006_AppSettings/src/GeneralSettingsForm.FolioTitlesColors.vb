' Handlers and helpers for the general settings form enable or disable dependent inputs as combo
' boxes and check boxes change, filter keystrokes in numeric boxes, warn when the tax, state or
' zip boxes are left blank, and run file and folder pickers. Choosing a default plan type reads
' its stored day code from tblPlanType and fills the plan-days and default-days boxes. Two caption
' routines swap generic words for unit, guest and plan type with the configured terms: one on the
' floor plan form and one on this form. The shared _isActive flag is cleared while a handler
' writes to another control, so the handler that write triggers returns at once instead of echoing
' back.
Imports App.Localization

Partial Public Class GeneralSettingsForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " Controls Events "

    ''' <summary>
    ''' Folio numbering index 1 is the only choice that opens the prefix and last-number boxes.
    ''' Every other index disables both, including -1 when nothing is selected. The second box
    ''' copies the first box's state, so the pair always agree.
    ''' </summary>
    Private Sub UpdateBookingFolioPrefixState(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTypeofFolioNoBooking.SelectedIndexChanged
        Try
            txtFolioPrefixBooking.Enabled = IIf(cboTypeofFolioNoBooking.SelectedIndex = 1, True, False)
            txtLastFolioNoBooking.Enabled = txtFolioPrefixBooking.Enabled
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as the booking folio pair: index 1 enables the complimentary prefix and number
    ''' boxes, and anything else disables them.
    ''' </summary>
    Private Sub UpdateCompliFolioPrefixState(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTypeofCompliFolioNoBooking.SelectedIndexChanged
        Try
            txtCompliFolioPrefixBooking.Enabled = IIf(cboTypeofCompliFolioNoBooking.SelectedIndex = 1, True, False)
            txtCompliFolioNoBooking.Enabled = txtCompliFolioPrefixBooking.Enabled
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Auto select depends on filling an available unit. Unchecking the parent also clears the
    ''' child, so a disabled box cannot remain checked.
    ''' </summary>
    Private Sub UpdateAutoSelectState(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFillAvailableUnit.CheckedChanged
        Try
            chkAutoSelect.Enabled = chkFillAvailableUnit.Checked
            If Not chkFillAvailableUnit.Checked Then
                chkAutoSelect.Checked = False
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub DefaultDaysKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDefaultDays.KeyPress
        ' Handled takes the helper's result, so a True return stops the character from reaching
        ' the box. This is how every KeyPress filter in this class works.
        e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtDefaultDays, False, False, False)
    End Sub

    Private Sub ExpressPaymentToggled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExpressCheckin.CheckedChanged
        ' The express payment combo is only usable while express check-in is on.
        If chkExpressCheckin.Checked Then
            cboExpressPayment.Enabled = True
        Else
            cboExpressPayment.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This runs after the box has passed validation, so the warning neither keeps focus nor undoes
    ''' the change. A blank or spaces-only entry only produces the message.
    ''' </summary>
    Private Sub ValidateOccupancyTax(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOccupancyTaxText.Validated
        If Trim(txtOccupancyTaxText.Text) = "" Then
            ' Each of the two message lines embeds the label's current caption between localized
            ' fragments, and the lines are joined with vbCrLf.
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(776, "PleaseEnter") & lblTax1Caption.Text & ResourceHelper.GetLocalizedString(777, "MsgForAdditionalCharge") & vbCrLf & ResourceHelper.GetLocalizedString(778, "MsgForPleaseUseThisText") & lblTax1Caption.Text & ResourceHelper.GetLocalizedString(779, "MsgForInstead"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Same blank-entry warning as the occupancy tax box, built from the second tax label.
    ''' </summary>
    Private Sub ValidateSalesTax(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtsalesTaxText.Validated
        If Trim(txtsalesTaxText.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(776, "PleaseEnter") & lblTax2Caption.Text & ResourceHelper.GetLocalizedString(777, "MsgForAdditionalCharge") & vbCrLf & ResourceHelper.GetLocalizedString(778, "MsgForPleaseUseThisText") & lblTax2Caption.Text & ResourceHelper.GetLocalizedString(779, "MsgForInstead"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Same blank-entry warning, built from the state label.
    ''' </summary>
    Private Sub ValidateState(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtState.Validated
        If Trim(txtState.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(776, "PleaseEnter") & lblState.Text & ResourceHelper.GetLocalizedString(777, "MsgForAdditionalCharge") & vbCrLf & ResourceHelper.GetLocalizedString(778, "MsgForPleaseUseThisText") & lblState.Text & ResourceHelper.GetLocalizedString(779, "MsgForInstead"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Same blank-entry warning, built from the zip label.
    ''' </summary>
    Private Sub ValidateZip(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZipTextBox.Validated
        If Trim(ZipTextBox.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(776, "PleaseEnter") & lblZip.Text & ResourceHelper.GetLocalizedString(777, "MsgForAdditionalCharge") & vbCrLf & ResourceHelper.GetLocalizedString(778, "MsgForPleaseUseThisText") & lblZip.Text & ResourceHelper.GetLocalizedString(779, "MsgForInstead"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
    End Sub

    Private Sub BrowseSoundFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSoundBrowse.Click
        ' Clearing FileName stops the last pick from prefilling the dialog. Cancelling leaves the
        ' text box unchanged.
        fldSound.FileName = ""
        fldSound.Filter = "Windows Media Audio Fies(*.wav)|*.wav|All Files(*.*)|*.*"
        If fldSound.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtSoundFileName.Text = fldSound.FileName.ToString

        End If

    End Sub

    Private Sub BrowseZipCodeFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            OpenFileDialog1.FileName = ""
            ' The dialog starts in the customized report folder held in GlobalState. Cancelling
            ' leaves the current file name in place.
            OpenFileDialog1.InitialDirectory = GlobalState.CustomizeReportPath
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtZipCodeFile.Text = OpenFileDialog1.FileName.ToString
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".btnBrowse_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub ZipCodeFileToggled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkZipCode.CheckedChanged
        ' The zip code file box is editable only while the zip code option is checked.
        If chkZipCode.Checked Then
            txtZipCodeFile.Enabled = True
        Else
            txtZipCodeFile.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Group folios follow the booking rule: index 1 enables prefix and last number, and any other
    ''' index disables both.
    ''' </summary>
    Private Sub UpdateGroupFolioPrefixState(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTypeofFolioNoGroup.SelectedIndexChanged
        Try
            txtFolioPrefixGroup.Enabled = IIf(cboTypeofFolioNoGroup.SelectedIndex = 1, True, False)
            txtLastFolioNoGroup.Enabled = txtFolioPrefixGroup.Enabled
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".cboTypeofFolioNoGroup_SelectedIndexChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub GroupFolioNoKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLastFolioNoGroup.KeyPress
        Try
            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtLastFolioNoGroup, False, False, False)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".txtLastFolioNoGroup_KeyPress", ex.Message, "")
        End Try

    End Sub

    Private Sub BrowsePath(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFolder.Click
        Try
            FolderBrowserDialog1.ShowNewFolderButton = True

            If txtPath.Text <> "" Then FolderBrowserDialog1.SelectedPath = txtPath.Text

            With FolderBrowserDialog1
                .Description = ResourceHelper.GetLocalizedString(780, "BrowsImageFolder")
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    txtPath.Text = .SelectedPath
                End If
            End With

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The timeout period box uses the same keystroke filter as the default days box.
    ''' </summary>
    Private Sub XChargeTimeOutKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtXChargeTimeOutPeriod.KeyPress
        e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtXChargeTimeOutPeriod, False, False, False)
    End Sub

    ''' <summary>
    ''' Fills the plan-days caption and suggests a default day count for the chosen plan type, using
    ''' the day code stored for it in tblPlanType.
    ''' </summary>
    Private Sub DefaultPlanTypeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDefaultPlanType.SelectedIndexChanged
        Dim days As Integer
        Dim strDays As String
        Dim strQuery As String = ""
        strDays = ""
        Try
            ' Nothing is looked up when the customized flag is set or no plan type is selected
            ' (-1), so both day boxes keep their contents.
            If GlobalState.IsCustomized Or cboDefaultPlanType.SelectedIndex = -1 Then Exit Sub
            txtDefaultDays.Enabled = True
            ' The selected value is converted with CLng before it is concatenated into the query
            ' text.
            strQuery = "Select [nDefaultDays] from tblPlanType Where [nPlanTypeId]=" & CLng(cboDefaultPlanType.SelectedValue) & ""
            ' If CInt cannot convert the result, it throws and the catch logs it. By then default
            ' days has already been enabled.
            days = CInt(DataAccess.GetStringValue(strQuery))

            ' Negative codes stand for named periods and other values are day counts. _retryCount
            ' carries the number of days to suggest, or -1 when no fixed number applies. Example:
            ' code -2 shows the weekly caption and suggests 7, while code 3 shows "3" and suggests
            ' 3.
            Select Case days
                Case -1 '24 hrs
                    strDays = ResourceHelper.GetLocalizedString(628, "24Hrs")
                    _retryCount = 1
                Case -2 ' weekly
                    strDays = ResourceHelper.GetLocalizedString(629, "Weekly")
                    _retryCount = 7
                Case -3 ' monthly
                    strDays = ResourceHelper.GetLocalizedString(630, "Monthly")
                    _retryCount = -1
                Case -4 ' others
                    strDays = ResourceHelper.GetLocalizedString(631, "Others")
                    _retryCount = -1
                Case Else
                    strDays = CStr(days)
                    _retryCount = days
            End Select
            txtPlanDays.Text = strDays

            ' Only -3 and -4 end up here, and they empty and disable the default days box. A
            ' stored -1 maps to 1 above, so it still fills the box.
            If _retryCount = -1 Then
                txtDefaultDays.Text = "" ' no need to enter days for the previous selection
                txtDefaultDays.Enabled = False
            Else
                txtDefaultDays.Text = CStr(_retryCount)
            End If

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Complimentary folio numbers use the same keystroke filter.
    ''' </summary>
    Private Sub CompliFolioNoKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCompliFolioNo.KeyPress
        e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtCompliFolioNo, False, False, False)
    End Sub

    Private Sub PromptNewDayToggled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPromptForNewDayCreation.CheckedChanged
        ' The new-day time picker is usable only while prompting for new day creation is checked.
        If chkPromptForNewDayCreation.Checked Then
            dtpPromptNewDay.Enabled = True
        Else
            dtpPromptNewDay.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rewrites captions on the floor plan form by replacing the term currently held in GlobalState
    ''' with the text typed on this form, for units, micro units, guest data and plan types. Because
    ''' it searches for the GlobalState value, it finds the old words only while GlobalState still
    ''' holds the term those captions show. Replace compares case-sensitively here, so a caption
    ''' whose casing differs from the stored term is left alone.
    ''' </summary>
    Private Sub ApplyUnitTitles()
        Dim r As FloorPlanForm
        Try
            ' My.Forms returns the project's default instance and creates one if none exists. The
            ' changes therefore land on that instance.
            r = My.Forms.FloorPlanForm
            r.mnuStatusColor.Text = Replace(r.mnuStatusColor.Text, GlobalState.PropertyUnitText, txtUnitTitle.Text)
            ' The view menu caption follows the same swap as the rest.
            r.mnuUnitView.Text = Replace(r.mnuUnitView.Text, GlobalState.PropertyUnitText, txtUnitTitle.Text)

            ' Ribbon groups and buttons carry their caption in TextLine1 rather than Text.
            r.rgroupPropertyUnit.TextLine1 = Replace(r.rgroupPropertyUnit.TextLine1, GlobalState.PropertyUnitText, txtUnitTitle.Text)
            r.btnUnitAmenities.TextLine1 = Replace(r.btnUnitAmenities.TextLine1, GlobalState.PropertyUnitText, txtUnitTitle.Text)
            r.btnUnitType.TextLine1 = Replace(r.btnUnitType.TextLine1, GlobalState.PropertyUnitText, txtUnitTitle.Text)
            r.btnUnit.TextLine1 = Replace(r.btnUnit.TextLine1, GlobalState.PropertyUnitText, txtUnitTitle.Text)
            r.btnNonRentalUnit.TextLine1 = Replace(r.btnNonRentalUnit.TextLine1, GlobalState.PropertyUnitText, txtUnitTitle.Text)
            r.btnUnitOrdering.TextLine1 = Replace(r.btnUnitOrdering.TextLine1, GlobalState.PropertyUnitText, txtUnitTitle.Text)
            r.btnAutoArrange.TextLine1 = Replace(r.btnAutoArrange.TextLine1, GlobalState.PropertyUnitText, txtUnitTitle.Text)
            r.btnUnitRate.TextLine1 = Replace(r.btnUnitRate.TextLine1, GlobalState.PropertyUnitText, txtUnitTitle.Text)
            r.btnUnitStatus.TextLine1 = Replace(r.btnUnitStatus.TextLine1, GlobalState.PropertyUnitText, txtUnitTitle.Text)
            r.btnUnitProperties.TextLine1 = Replace(r.btnUnitProperties.TextLine1, GlobalState.PropertyUnitText, txtUnitTitle.Text)
            r.btnOtherChargeUnit.TextLine1 = Replace(r.btnOtherChargeUnit.TextLine1, GlobalState.PropertyUnitText, txtUnitTitle.Text)
            r.btnCRSUnitTypeAssignment.TextLine1 = Replace(r.btnCRSUnitTypeAssignment.TextLine1, GlobalState.PropertyUnitText, txtUnitTitle.Text)

            ' For Micro unit
            r.rgroupPropertyMicroUnit.TextLine1 = Replace(r.rgroupPropertyMicroUnit.TextLine1, GlobalState.MicroUnitLabel, txtMicroUnitText.Text)
            r.rgroupPropertyMicroUnit.TextLine1 = Replace(r.rgroupPropertyMicroUnit.TextLine1, GlobalState.MicroUnitLabel, txtMicroUnitText.Text)

            r.btnMicroUnit.TextLine1 = Replace(r.btnMicroUnit.TextLine1, GlobalState.MicroUnitLabel, txtMicroUnitText.Text)
            r.btnMicroUnitType.TextLine1 = Replace(r.btnMicroUnitType.TextLine1, GlobalState.MicroUnitLabel, txtMicroUnitText.Text)
            r.btnMicroUnitRate.TextLine1 = Replace(r.btnMicroUnitRate.TextLine1, GlobalState.MicroUnitLabel, txtMicroUnitText.Text)

            ' The guest and plan-type captions use their own GlobalState terms as search text.
            r.mnuGuestDataCollection.Text = Replace(r.mnuGuestDataCollection.Text, GlobalState.GuestDataText, txtGuestTitle.Text)

            r.rgroupPropertyRate.TextLine1 = Replace(r.rgroupPropertyRate.TextLine1, GlobalState.UnitTypeText, txtPlanTypeTitle.Text)
            r.btnPlanType.TextLine1 = Replace(r.btnPlanType.TextLine1, GlobalState.UnitTypeText, txtPlanTypeTitle.Text)

            ' This clears only the local reference; the form instance keeps its new captions.
            r = Nothing

        Catch ex As Exception
            ' The logged source joins the form name and the method name with no separator.
            GlobalState.LogError(Me.Name & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Adjusts this form's own captions by replacing the fixed design-time words Guest, Unit and
    ''' Plan Type with the configured GlobalState terms. Because the search text is literal, a
    ''' second call changes nothing unless a configured term itself still contains that word.
    ''' </summary>
    Private Sub ApplyCaptionTitles()
        Try
            hgGuestrentalOption.Text = Replace(hgGuestrentalOption.Text, "Guest", GlobalState.GuestDataText)
            ' CompareMethod.Text makes this match case-insensitive, so unit in any casing is
            ' replaced. Most neighbouring calls use the default case-sensitive compare.
            chkRememberUnitNo.Text = Replace(chkRememberUnitNo.Text, "Unit", GlobalState.PropertyUnitText, , , CompareMethod.Text)
            hgUnitAvailibility.Text = Replace(hgUnitAvailibility.Text, "Unit", GlobalState.PropertyUnitText)
            chkFillAvailableUnit.Text = Replace(chkFillAvailableUnit.Text, "Unit", GlobalState.PropertyUnitText)
            chkAutoSelect.Text = Replace(chkAutoSelect.Text, "Unit", GlobalState.PropertyUnitText)
            chkSelectAvailableUnit.Text = Replace(chkSelectAvailableUnit.Text, "Unit", GlobalState.PropertyUnitText)
            lblMeasurementUnit.Text = Replace(lblMeasurementUnit.Text, "Unit", GlobalState.PropertyUnitText)
            lblUnitFontSize.Text = Replace(lblUnitFontSize.Text, "Unit", GlobalState.PropertyUnitText)

            'changes to Micro Unit 
            hgMicroUnit.Text = Replace(hgMicroUnit.Text, ProcessMemoryHelper.ResolveName(40700), GlobalState.MicroUnitLabel)


            lblGuestInvoiceOption.Text = Replace(lblGuestInvoiceOption.Text, "Guest", GlobalState.GuestDataText)
            chkGuestCheckIn.Text = Replace(chkGuestCheckIn.Text, "Guest", GlobalState.GuestDataText)
            chkGuestCheckOut.Text = Replace(chkGuestCheckOut.Text, "Guest", GlobalState.GuestDataText)

            chkUnitInfoUpdate.Text = Replace(chkUnitInfoUpdate.Text, "Unit", GlobalState.PropertyUnitText)


            chkGuestPayment.Text = Replace(chkGuestPayment.Text, "Guest", GlobalState.GuestDataText)
            chkCapitalizeGuestInfo.Text = Replace(chkCapitalizeGuestInfo.Text, "Guest", GlobalState.GuestDataText)
            chkAllowExpCredicardPayment.Text = Replace(chkAllowExpCredicardPayment.Text, "Guest", GlobalState.GuestDataText)
            ' This heading's search text comes from ProcessMemoryHelper.ResolveName instead of a
            ' literal, and it is replaced with the unit term.
            hgRoomViewColorPalette.Text = Replace(hgRoomViewColorPalette.Text, ProcessMemoryHelper.ResolveName(40732), GlobalState.PropertyUnitText)

            lblDefaultPlanType.Text = Replace(lblDefaultPlanType.Text, "Plan Type", GlobalState.UnitTypeText)

            hgAutoChangeUnitStatusAtNewDay.ValuesPrimary.Heading = Replace(hgAutoChangeUnitStatusAtNewDay.ValuesPrimary.Heading, "Unit", GlobalState.PropertyUnitText, , , CompareMethod.Text)
            ' The whole current caption is the search text, so a non-empty caption becomes the
            ' configured tax name in full.
            chkOccupancyTax.Text = Replace(chkOccupancyTax.Text, chkOccupancyTax.Text, GlobalState.OccupancyTaxName)
            chkSalesTax.Text = Replace(chkSalesTax.Text, chkSalesTax.Text, GlobalState.SalesTaxName)

            chkMultipleUnitStay.Text = Replace(chkMultipleUnitStay.Text, "Unit", GlobalState.PropertyUnitText)

            chkDepositRefundOnCheckOut.Text = Replace(chkDepositRefundOnCheckOut.Text, "Guest", GlobalState.GuestDataText)
            hgCountUnitStatusToAvailableUnit.Text = Replace(hgCountUnitStatusToAvailableUnit.Text, "Unit", GlobalState.PropertyUnitText)
            ' These two check boxes take the status captions outright rather than through Replace.
            chkVacantDirtyAsAvailableUnit.Text = GlobalState.OutOfOrderStatusText
            chkVacantCleanAsAvailableUnit.Text = GlobalState.ReservedStatusText

            chkShowGuestSearchHistory.Text = Replace(chkShowGuestSearchHistory.Text, "Guest", GlobalState.GuestDataText)
            chkShowGuestDataVerification.Text = Replace(chkShowGuestDataVerification.Text, "Guest", GlobalState.GuestDataText)

            ' The binary compare keeps this replacement case-sensitive, and the matched name
            ' becomes GlobalState.OemName.
            chkEmailErrorsToZALDETIASupport.Text = Replace(chkEmailErrorsToZALDETIASupport.Text, "Fabrikam", GlobalState.OemName, , , CompareMethod.Binary)
            chkShowUnitTypeForeColor.Text = Replace(chkShowUnitTypeForeColor.Text, "Unit", GlobalState.PropertyUnitText)
            ' The lower-cased unit term replaces the word reservation, matched case-sensitively.
            chkCRSAutoBookingToReservation.Text = Replace(chkCRSAutoBookingToReservation.Text, "reservation", GlobalState.PropertyUnitText.ToLower)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the background and text colour choices opposite. Background index 1 forces text index
    ''' 0, and any other background index forces text index 1. _isActive is off during the write, so
    ''' the text combo's handler returns at once instead of setting the background back.
    ''' </summary>
    Private Sub SyncBackgroundToTextColor(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBackGroundColor.SelectedIndexChanged
        If Not _isActive Then Exit Sub
        _isActive = False
        If cboBackGroundColor.SelectedIndex = 1 Then
            cboTextColor.SelectedIndex = 0
        Else
            cboTextColor.SelectedIndex = 1
        End If
        _isActive = True

    End Sub

    ''' <summary>
    ''' Mirror of the background handler: text index 0 forces background index 1, and any other text
    ''' index forces background index 0.
    ''' </summary>
    Private Sub SyncTextToBackgroundColor(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTextColor.SelectedIndexChanged
        If Not _isActive Then Exit Sub
        _isActive = False
        If cboTextColor.SelectedIndex = 0 Then
            cboBackGroundColor.SelectedIndex = 1
        Else
            cboBackGroundColor.SelectedIndex = 0
        End If
        _isActive = True

    End Sub

    ''' <summary>
    ''' Business source invoice numbering index 1 enables both the prefix and last-number boxes; any
    ''' other index disables them.
    ''' </summary>
    Private Sub UpdateBusinessSourceInvoiceState(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBusinessSourceInvoiceNumber.SelectedIndexChanged
        If cboBusinessSourceInvoiceNumber.SelectedIndex = 1 Then
            txtLastBusinessSourceInvoiceNumber.Enabled = True
            txtPrefixBusinessSourceInvoice.Enabled = True
        Else
            txtLastBusinessSourceInvoiceNumber.Enabled = False
            txtPrefixBusinessSourceInvoice.Enabled = False
        End If
    End Sub


    ''' <remarks>For deciaml point too</remarks>
    Public Function IsAllowedCharacter(ByVal KeyAscii As Char, ByVal ctl As Object) As Object

        ' A True return means the key should be rejected, in the same sense as KeyPress Handled. A
        ' minus is rejected when ctl's text already holds one. The And mixes a Boolean with
        ' InStr's position, and since True is -1 the result is nonzero exactly when both hold.
        ' Otherwise period, backspace, minus and digits return False, and everything else returns
        ' True. Example: with text "-12", key "-" gives True, "5" gives False and "a" gives True.
        If ((Convert.ToString(KeyAscii) = Chr(45)) And (InStr(ctl.text, Chr(45)))) <> 0 Then
            Return True
        ElseIf (Convert.ToString(KeyAscii) = Chr(46)) Or (CStr(KeyAscii) = Chr(8)) Or (Convert.ToString(KeyAscii) = Chr(45)) Or Char.IsDigit(KeyAscii) Then
            Return False
        Else
            Return True
        End If

    End Function

    Private Sub AuthorizePerKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAuthorizePer.KeyPress
        ' The authorize percentage box uses the numeric-key helper, with its first flag set True.
        e.Handled = UiHelpers.IsValidNumericKey(e.KeyChar, txtAuthorizePer, True, False, False)
    End Sub


    Private Sub ReportGridCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellClick
        Dim colIndex As Integer

        Try

            ' Header clicks arrive with RowIndex -1 and are ignored, as is any click while
            ' _isActive is off.
            If _isActive = False Or e.RowIndex = -1 Then Exit Sub

            colIndex = e.ColumnIndex
            If colIndex = 0 Then
                ' _isReadOnly stays True only while column 0's check box is read, then resets.
                ' EditedFormattedValue reflects the box's pending state before the edit is
                ' committed.
                _isReadOnly = True
                'let is know that the check box is check.
                If CBool(dgReportList.Item(0, e.RowIndex).EditedFormattedValue) = True Then

                ElseIf UiHelpers.CountCheckedRows(dgReportList) + 1 < dgReportList.Rows.Count Then

                End If
                _isReadOnly = False
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub AuthorizePerChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAuthorizePer.TextChanged
        If Not _isActive Then Exit Sub

        ' Val reads only the leading numeric part. So "-3" gives -3 and triggers the warning,
        ' while a lone "-" gives 0 and passes.
        If Val(txtAuthorizePer.Text) < 0 Then

            zaldetiaMsgBox.Show("Should be greater or equal to 0", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' The box is reset to the last accepted _rate with _isActive off, so this write does
            ' not rerun the check, and _rate is then read back from the restored text. Example:
            ' with _rate 2.5, typing -3 shows the warning, restores 2.5 in DecimalFormat and
            ' leaves _rate at 2.5.
            _isActive = False
            txtAuthorizePer.Text = Format(_rate, GlobalState.DecimalFormat)
            _isActive = True
        End If
        _rate = Val(txtAuthorizePer.Text)
    End Sub

#End Region

End Class
