' Validates the general settings form before it is saved. One Boolean function runs its checks in
' a fixed order and stops at the first one that fails. On a failure it shows a warning built from
' localized and resolved text, usually moves focus to the offending control, and returns False.
' The receipt-number check can also write a value into _settingsData when the user confirms. True
' comes back only when every check passes.
Imports System.IO
Imports ZALDETIA.Language.Language
Imports ZALDETIA.LanguageHelper
Imports App.Localization

Partial Public Class GeneralSettingsForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Returns False at the first failing check, so the user sees one warning per attempt and fixes
    ''' fields in the order they are checked here. Reordering the blocks changes which problem is
    ''' reported first.
    ''' </summary>
    Private Function fno() As Boolean

        ' The two picker values are compared as full DateTime values, so the check-out value must
        ' be strictly earlier than check-in. For example, 11:00 against 14:00 passes, while equal
        ' times fail.
        If dtpPropertyCheckOutTime.Value >= dtpPropertyCheckInTime.Value Then
            zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(38612), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            dtpPropertyCheckOutTime.Focus()
            Return False
        End If
        ' The text is required only while btnMicroUnitOn is Unchecked. Unlike most checks, this
        ' one sets no focus before returning.
        If btnMicroUnitOn.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked And Trim(txtMicroUnitText.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(722, ProcessMemoryHelper.ResolveName(38616)) & GlobalState.MicroUnitLabel & "", GlobalState.MessageTitle, (MessageBoxButtons.OK), MessageBoxIcon.Warning)
            Return False
        End If

        ' A _retryCount of zero or less skips the divisibility rule entirely.
        If _retryCount > 0 Then
            'Check if default days is divisible by the value selected in _retryCount
            If Val(txtDefaultDays.Text) = 0 Or Val(txtDefaultDays.Text) Mod _retryCount <> 0 Then
                zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(38620) & GlobalState.UnitTypeText & ProcessMemoryHelper.ResolveName(38624),
                            GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        End If


        If Trim(txtState.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(617, ProcessMemoryHelper.ResolveName(38628)) & GlobalState.StateCaption & ResourceHelper.GetLocalizedString(724, ProcessMemoryHelper.ResolveName(38632)),
                           GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtState.Focus()
            Return False
        End If
        If Trim(txtOccupancyTaxText.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(725, ProcessMemoryHelper.ResolveName(38636)) + GlobalState.OccupancyTaxName + ResourceHelper.GetLocalizedString(724, ProcessMemoryHelper.ResolveName(38640)),
                           GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtOccupancyTaxText.Focus()
            Return False
        End If
        If Trim(txtsalesTaxText.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(725, ProcessMemoryHelper.ResolveName(38644)) + GlobalState.SalesTaxName + ResourceHelper.GetLocalizedString(724, ProcessMemoryHelper.ResolveName(38648)),
                           GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtsalesTaxText.Focus()
            Return False
        End If

        If Trim(txtCountryAlias.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(726, ProcessMemoryHelper.ResolveName(38652)),
                           GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtCountryAlias.Focus()
            Return False
        End If
        If Trim(ZipTextBox.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(617, ProcessMemoryHelper.ResolveName(38656)) + GlobalState.ZipCaption + ResourceHelper.GetLocalizedString(724, ProcessMemoryHelper.ResolveName(38660)),
                           GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ZipTextBox.Focus()
            Return False
        End If
        If Trim(txtNumberFormat.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(727, ProcessMemoryHelper.ResolveName(38664)),
                           GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtNumberFormat.Focus()
            Return False
        End If
        ' Applies only when the second receipt-type entry (index 1) is selected and the
        ' incremental value is zero or non-numeric.
        If cboReceiptType.SelectedIndex = 1 Then
            If Val(txtReceiptIncremental.Text) = 0 Then
                Dim vmm As MsgBoxResult
                vmm = zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(728, ProcessMemoryHelper.ResolveName(38668)) & ProcessMemoryHelper.ResolveName(38672) _
                                     & ResourceHelper.GetLocalizedString(729, ProcessMemoryHelper.ResolveName(38676)), GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
                ' The outcome depends on the button chosen. No rejects the form, and Cancel leaves
                ' through Exit Function, which also yields the default False. Any other answer
                ' stores the value, which is zero here, and validation continues.
                If vmm = MsgBoxResult.No Then
                    Return False
                ElseIf vmm = MsgBoxResult.Cancel Then
                    Exit Function
                Else
                    ' This write happens during validation, so it persists in _settingsData even
                    ' if a later check fails.
                    _settingsData.Setting(ProcessMemoryHelper.ResolveName(38680)) = Val(txtReceiptIncremental.Text)
                End If
            End If
        End If
        If Trim(txtCurrency.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(730, ProcessMemoryHelper.ResolveName(38684)),
                           GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtCurrency.Focus()
            Return False
        End If

        If Trim(txtUnitTitle.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(1464, ProcessMemoryHelper.ResolveName(38688)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtUnitTitle.Focus()
            Return False
        End If

        If Trim(txtPlanTypeTitle.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(1465, ProcessMemoryHelper.ResolveName(38692)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtPlanTypeTitle.Focus()
            Return False
        End If

        If Trim(txtGuestTitle.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(1466, ProcessMemoryHelper.ResolveName(38696)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtGuestTitle.Focus()
            Return False
        End If

        If Trim(txtMinRentalAge.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(732, ProcessMemoryHelper.ResolveName(38700)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtMinRentalAge.Focus()
            Return False
        End If
        ' The mail checks below run only while btnEmailOn is Unchecked.
        If btnEmailOn.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
            ' When AppSettings.IsReadOnly is set, only the server name is required. Otherwise
            ' password, port, server name and user name must all be non-empty, in that order.
            If AppSettings.IsReadOnly Then
                If Len(txtMailServerName.Text) = 0 Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(735, ProcessMemoryHelper.ResolveName(38704)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtMailServerName.Focus()
                    Return False
                End If
            Else

                ' Len is used without Trim in these mail checks, so a field holding only spaces
                ' passes.
                If Len(txtMailPassword.Text) = 0 Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(733, ProcessMemoryHelper.ResolveName(38708)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtMailPassword.Focus()
                    Return False
                End If

                If Len(txtMailPortNumber.Text) = 0 Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(734, ProcessMemoryHelper.ResolveName(38712)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtMailPortNumber.Focus()
                    Return False
                End If

                If Len(txtMailServerName.Text) = 0 Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(735, ProcessMemoryHelper.ResolveName(38716)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtMailServerName.Focus()
                    Return False
                End If

                If Len(txtMailUserName.Text) = 0 Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(736, ProcessMemoryHelper.ResolveName(38720)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtMailUserName.Focus()
                    Return False
                End If

                ' Rejects a user name that equals the resolved text after trimming. The first 11
                ' characters are then selected so the user can type over them.
                If Trim(txtMailUserName.Text) = ProcessMemoryHelper.ResolveName(38724) Then
                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(38728), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtMailUserName.Focus()
                    txtMailUserName.Select(0, 11)
                    Return False
                End If
            End If
        End If

        ' Both values go through Val, so blank or non-numeric text counts as 0. For example, a
        ' from-balance of 500 with a to-balance of 200 fails, and equal values pass.
        If Val(txtFromBalance.Text) > Val(txtToBalance.Text) Then
            zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(38732), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtFromBalance.Focus()
            Return False
        End If

        ' An empty backup path is allowed. A non-empty path must name a directory that already
        ' exists, checked after trimming.
        If Trim(txtBackupPath2.Text) <> "" Then
            If Directory.Exists(Trim(txtBackupPath2.Text)) = False Then
                zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(38736), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtBackupPath2.Focus()
                Return False
            End If
        End If
        ' Indexes 0 and 1 need no extra input. Index 2 requires the e-mail text, and any higher
        ' index validates the download path.
        If cboDownloadBookingOption.SelectedIndex > 1 Then
            If cboDownloadBookingOption.SelectedIndex = 2 Then
                ' This length test does not trim, so spaces alone satisfy it, and no control
                ' receives focus on failure.
                If txtDownloadBookingEmail.Text.Length = 0 Then
                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(38740), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            Else
                ' As with the backup path, a blank download path is accepted and only a non-empty
                ' one must exist on disk.
                If Trim(txtDownloadBookingPath.Text) <> "" Then
                    If Directory.Exists(Trim(txtDownloadBookingPath.Text)) = False Then
                        zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(38744), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        txtDownloadBookingPath.Focus()
                        Return False
                    End If
                End If
            End If
        End If
        ' Reached only after every check above has passed or been skipped by its condition.
        Return True
    End Function


End Class
