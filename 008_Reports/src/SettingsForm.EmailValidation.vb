' Handles settings form events: a theme button resets the palette choice, the scanner and
' check-out controls enable or disable the controls that depend on them, and five CC text boxes
' are checked as e-mail addresses when they lose focus. Each validator creates a new Email object,
' passes it the trimmed text, and cancels the Validating event if the check fails, so WinForms
' keeps focus in that box. Errors go to AppState.HandleError, with ConfigValue placed before a
' string-table message whose id is different in each handler. Both booking check-button clicks
' call UpdateFolioEnabledStates, so the two paths recalculate the same enabled states.
Imports System.ComponentModel
Imports ELTETIX.Libraries
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class SettingsForm
    Inherits KryptonForm

    'Properties
    'End Properties

    'Events
    Private Sub ApplyDefaultTheme(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnELTETIXDefaultTheme.Click
        ' Picks the palette list entry at position 6 by index, not by name, so reordering the
        ' combo's items changes which palette this button picks.
        cboPalette.SelectedIndex = 6
        ' Sets the check state to NotCheckButton after each click, so the button acts as a
        ' one-shot action and not as a toggle.
        btnELTETIXDefaultTheme.Checked = ButtonCheckState.NotCheckButton
    End Sub
    Private Sub UpdateScannerFolderState(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboScanner.SelectedValueChanged
        Try
            ' Returns early while AppState.IsLoading is set, so filling the combo during load
            ' leaves the folder box's enabled state as it was.
            If AppState.IsLoading Then Exit Sub
            ' A selected value of 0 disables the image folder box, and any other value enables it.
            If cboScanner.SelectedValue = 0 Then
                txtCardScannerImageFolder.Enabled = False
            Else
                txtCardScannerImageFolder.Enabled = True
            End If
        Catch ex As Exception
            AppState.HandleError(ConfigValue & Resources2.StringTable.GetString2(202128), ex.Message, "")
        End Try
    End Sub
    Private Sub RefreshAfterSelection(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbtnBookingPrintAdd.Click
        ' The print and mail add buttons both go through this helper, so either click recalculates
        ' the same set of dependent controls.
        UpdateFolioEnabledStates()
    End Sub
    Private Sub RefreshAfterChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbtnBookingMailAdd.Click
        UpdateFolioEnabledStates()
    End Sub
    Private Sub ValidateReservationCcEmail(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtResCCTo.Validating
        Dim email As Email
        Try
            email = New Email
            ' Because of the Trim, leading and trailing spaces never fail the check, but the box's
            ' own text still contains them.
            If Not email.isEmailAddressValid(txtResCCTo.Text.ToString.Trim) Then
                ' Cancelling keeps focus in the box until the address passes; if the check throws,
                ' Cancel stays False and focus may leave.
                e.Cancel = True
            End If
        Catch ex As Exception
            AppState.HandleError(ConfigValue & Resources2.StringTable.GetString2(202132), ex.Message, "")
        Finally
            email = Nothing
        End Try
    End Sub
    Private Sub ValidateBookingCcEmail(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtBookingCCTo.Validating
        Dim email As Email
        Try
            email = New Email
            If Not email.isEmailAddressValid(txtBookingCCTo.Text.ToString.Trim) Then
                e.Cancel = True
            End If
        Catch ex As Exception
            AppState.HandleError(ConfigValue & Resources2.StringTable.GetString2(202136), ex.Message, "")
        Finally
            email = Nothing
        End Try
    End Sub
    Private Sub ValidateCheckInCcEmail(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCheckInCCTo.Validating
        Dim email As Email
        Try
            email = New Email
            If Not email.isEmailAddressValid(txtCheckInCCTo.Text.ToString.Trim) Then
                e.Cancel = True
            End If
        Catch ex As Exception
            AppState.HandleError(ConfigValue & Resources2.StringTable.GetString2(202140), ex.Message, "")
        Finally
            email = Nothing
        End Try
    End Sub
    Private Sub UpdateFolioMailComboState(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbtnEmailCheckOut.Click
        Try
            ' Copies the check state to the combo on each click, so the folio combo can be used
            ' only while e-mail on check-out is checked.
            cboFolio_MailCheckOut.Enabled = chkbtnEmailCheckOut.Checked
        Catch ex As Exception
            ' Passes ex.ToString, which includes the stack trace, where the other handlers pass
            ' only ex.Message.
            AppState.HandleError(ConfigValue & Resources2.StringTable.GetString2(202144), ex.ToString, "")
        End Try
    End Sub
    Private Sub ValidateBookingCancelCcEmail(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtBookingCancelCCTo.Validating
        Dim email As Email
        Try
            email = New Email
            If Not email.isEmailAddressValid(txtBookingCancelCCTo.Text.ToString.Trim) Then
                e.Cancel = True
            End If
        Catch ex As Exception
            AppState.HandleError(ConfigValue & Resources2.StringTable.GetString2(202148), ex.Message, "")
        Finally
            email = Nothing
        End Try
    End Sub
    Private Sub ValidateReservationCancelCcEmail(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtResCancelCCTo.Validating
        Dim email As Email
        Try
            email = New Email
            ' Uses the same trimmed check as the other CC boxes, so the rules for cancellation
            ' addresses match the rules for reservation addresses.
            If Not email.isEmailAddressValid(txtResCancelCCTo.Text.ToString.Trim) Then
                e.Cancel = True
            End If
        Catch ex As Exception
            AppState.HandleError(ConfigValue & Resources2.StringTable.GetString2(202152), ex.Message, "")
        Finally
            email = Nothing
        End Try
    End Sub
    'End Events
End Class
