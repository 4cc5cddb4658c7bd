' Drives the contact section of the guest details form: menu items pick which stored address or
' phone number is shown, focus and validation handlers tidy the address and e-mail fields, and the
' save buttons push the collected FieldValues array to the repositories. Each menu handler records
' its choice in PrimaryAddressChoice or PrimaryPhoneChoice, relabels the drop-down button, loads
' the matching value and refreshes the primary check boxes against SavedPrimaryAddress or
' SavedPrimaryPhone. Saving validates first, then may read rows for the guest, calls
' TrySaveContact, and only on success copies files and reloads or closes the form. Every handler
' catches its own exceptions and reports them through AppState.HandleError with CaptionPrefix plus
' a per-method string, so a failure leaves the form open.
#Region "IMPORTS"

Imports System
Imports System.IO
Imports System.Security.AccessControl
Imports System.ComponentModel
Imports System.Drawing
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Media
#End Region

Partial Public Class GuestDetailsForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "FUNCTION/SUBS"
    ''' <summary>
    ''' Home address menu item: sets choice code 2, rebuilds the address boxes from FieldValues for
    ''' that slot, then reapplies defaults, check box states and highlighting before
    ''' RefreshPrimaryAddressCheck compares the new choice with the saved primary.
    ''' </summary>
    Private Sub OnHomeAddressSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmHomeAdd.Click
        Try
            ' The choice code must be set before LoadAddressFields and RefreshPrimaryAddressCheck
            ' run, since both are driven by PrimaryAddressChoice.
            PrimaryAddressChoice = 2
            btnAddress.Text = tsmHomeAdd.Text & Resources2.StringTable.GetString2(158932)
            LoadAddressFields(FieldValues, PrimaryAddressChoice)
            Call ApplyAddressDefaults()
            Call UpdateAddressCheckboxes()
            Call HighlightAddressDefaults()
            Call RefreshPrimaryAddressCheck()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158936), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Same sequence as the home address handler but with choice code 3, so the other address slot
    ''' of FieldValues is shown.
    ''' </summary>
    Private Sub OnOtherAddressSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmOtherAdd.Click
        Try
            PrimaryAddressChoice = 3
            btnAddress.Text = tsmOtherAdd.Text & Resources2.StringTable.GetString2(158940)
            LoadAddressFields(FieldValues, PrimaryAddressChoice)
            Call ApplyAddressDefaults()
            Call UpdateAddressCheckboxes()
            Call HighlightAddressDefaults()
            Call RefreshPrimaryAddressCheck()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158944), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' The phone menu handlers share one pattern: each stores a fixed code in PrimaryPhoneChoice (1
    ''' business 1, 2 business 2, 3 business fax, 4 home 1, 5 home 2, 6 home fax, 7 mobile, 8 other,
    ''' 9 other fax), appends a suffix string to the item text for the button caption, and copies
    ''' the matching stored number into txtPhoneNumber.
    ''' </summary>
    Private Sub OnBusinessPhone1Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmBusinessPhoneNo1.Click
        Try
            PrimaryPhoneChoice = 1
            btnPhone.Text = tsmBusinessPhoneNo1.Text & Resources2.StringTable.GetString2(158948)
            ' Here the primary check box is refreshed before UpdatePhoneCheckboxes runs; the other
            ' phone handlers call the two in the opposite order.
            txtPhoneNumber.Text = BusinessPhone1
            Call RefreshPrimaryPhoneCheck()
            Call UpdatePhoneCheckboxes()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158952), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Code 2, with the number taken from BusinessPhone2.
    ''' </summary>
    Private Sub OnBusinessPhone2Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmBusinessPhoneNo2.Click
        Try
            PrimaryPhoneChoice = 2
            btnPhone.Text = tsmBusinessPhoneNo2.Text & Resources2.StringTable.GetString2(158956)
            txtPhoneNumber.Text = BusinessPhone2
            Call UpdatePhoneCheckboxes()
            Call RefreshPrimaryPhoneCheck()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158960), ex.Message, "")
        End Try

    End Sub
    Private Sub OnBusinessFaxSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmBusinessFaxNo.Click
        Try
            PrimaryPhoneChoice = 3
            btnPhone.Text = tsmBusinessFaxNo.Text & Resources2.StringTable.GetString2(158964)
            txtPhoneNumber.Text = BusinessFax
            Call UpdatePhoneCheckboxes()
            Call RefreshPrimaryPhoneCheck()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158968), ex.Message, "")
        End Try

    End Sub
    Private Sub OnHomePhone1Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmHomePhoneNo1.Click
        Try
            PrimaryPhoneChoice = 4
            btnPhone.Text = tsmHomePhoneNo1.Text & Resources2.StringTable.GetString2(158972)
            txtPhoneNumber.Text = HomePhone1
            Call UpdatePhoneCheckboxes()
            Call RefreshPrimaryPhoneCheck()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158976), ex.Message, "")
        End Try

    End Sub
    Private Sub OnHomePhone2Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmHomePhoneNo2.Click
        Try
            PrimaryPhoneChoice = 5
            btnPhone.Text = tsmHomePhoneNo2.Text & Resources2.StringTable.GetString2(158980)
            txtPhoneNumber.Text = HomePhone2
            Call UpdatePhoneCheckboxes()
            Call RefreshPrimaryPhoneCheck()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158984), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Code 6, with the number taken from HomeFax.
    ''' </summary>
    Private Sub OnHomeFaxSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmHomeFaxNo.Click
        Try
            PrimaryPhoneChoice = 6
            btnPhone.Text = tsmHomeFaxNo.Text & Resources2.StringTable.GetString2(158988)
            txtPhoneNumber.Text = HomeFax
            Call UpdatePhoneCheckboxes()
            Call RefreshPrimaryPhoneCheck()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158992), ex.Message, "")
        End Try

    End Sub
    Private Sub OnMobilePhoneSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmMobileNo.Click
        Try
            PrimaryPhoneChoice = 7
            btnPhone.Text = tsmMobileNo.Text & Resources2.StringTable.GetString2(158996)
            txtPhoneNumber.Text = MobilePhone
            Call UpdatePhoneCheckboxes()
            Call RefreshPrimaryPhoneCheck()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159000), ex.Message, "")
        End Try

    End Sub
    Private Sub OnOtherPhoneSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmOtherPhoneNo.Click
        Try
            PrimaryPhoneChoice = 8
            btnPhone.Text = tsmOtherPhoneNo.Text & Resources2.StringTable.GetString2(159004)
            txtPhoneNumber.Text = OtherPhone
            Call UpdatePhoneCheckboxes()
            Call RefreshPrimaryPhoneCheck()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159008), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Code 9 is the highest phone choice code set in this file.
    ''' </summary>
    Private Sub OnOtherFaxSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmOtherFaxNo.Click
        Try
            PrimaryPhoneChoice = 9
            btnPhone.Text = tsmOtherFaxNo.Text & Resources2.StringTable.GetString2(159012)
            txtPhoneNumber.Text = OtherFax
            Call UpdatePhoneCheckboxes()
            Call RefreshPrimaryPhoneCheck()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159016), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Sets the primary phone check box from the stored primary: it is ticked only when the shown
    ''' number is the saved primary, and it stays editable only while no primary is saved or when
    ''' the shown number is that primary. Example: saved 4 and choice 7 give unchecked and disabled,
    ''' so a second primary cannot be ticked; choice 4 gives checked and enabled, so the existing
    ''' primary can be cleared.
    ''' </summary>
    Private Sub RefreshPrimaryPhoneCheck()
        Try
            If SavedPrimaryPhone = PrimaryPhoneChoice Then
                chkPrimaryPhoneNo.Checked = True
            Else
                chkPrimaryPhoneNo.Checked = False
            End If
            ' Zero means no primary phone has been saved, so the box is enabled whatever number is
            ' shown.
            If SavedPrimaryPhone = 0 Then
                chkPrimaryPhoneNo.Enabled = True
            Else
                chkPrimaryPhoneNo.Enabled = chkPrimaryPhoneNo.Checked
            End If
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159020), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Address counterpart of RefreshPrimaryPhoneCheck with the same rules: with
    ''' SavedPrimaryAddress 2 and choice 3 the box is unchecked and disabled; with no saved primary
    ''' (0) it is unchecked but enabled.
    ''' </summary>
    Private Sub RefreshPrimaryAddressCheck()
        Try
            If SavedPrimaryAddress = PrimaryAddressChoice Then
                chkPrimaryAddress.Checked = True
            Else
                chkPrimaryAddress.Checked = False
            End If
            If SavedPrimaryAddress = 0 Then
                chkPrimaryAddress.Enabled = True
            Else
                chkPrimaryAddress.Enabled = chkPrimaryAddress.Checked
            End If
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159024), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' On focus, clears the street box if its text matches AppState.DevicePort ignoring case, and
    ''' switches the text colour to black for the user's own entry; the city, state, zip and country
    ''' handlers below do the same against AppState.DeviceModel, DeviceSerial, DeviceFirmware and
    ''' DeviceStatus.
    ''' </summary>
    Private Sub ClearStreetPlaceholder(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStreet.GotFocus
        Try
            If UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then
                txtStreet.Text = ""
            End If
            txtStreet.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159028), ex.Message, "")
        End Try

    End Sub
    Private Sub ClearCityPlaceholder(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCity.GotFocus
        Try
            If UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then
                txtCity.Text = ""
            End If
            txtCity.StateCommon.Content.Color1 = Color.Black
            ' Only the city handler also clears the form's AcceptButton, so from then on pressing
            ' Enter does not trigger a default button.
            Me.AcceptButton = Nothing
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159032), ex.Message, "")
        End Try

    End Sub
    Private Sub ClearStatePlaceholder(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtState.GotFocus
        Try
            If UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then
                txtState.Text = ""
            End If
            txtState.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159036), ex.Message, "")
        End Try

    End Sub
    Private Sub ClearZipCodePlaceholder(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZipCode.GotFocus
        Try
            If UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then
                txtZipCode.Text = ""
            End If
            txtZipCode.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159040), ex.Message, "")
        End Try

    End Sub
    Private Sub ClearCountryPlaceholder(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCountry.GotFocus
        Try
            If UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then
                txtCountry.Text = ""
            End If
            txtCountry.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159044), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Runs when any of the five address boxes is validated: GuestFormModule.ShowGuestFields works
    ''' with FieldValues, the current PrimaryAddressChoice and all five boxes, after which the
    ''' address check boxes and default highlighting are recomputed. The Cancel flag is never set,
    ''' so this validation never holds focus.
    ''' </summary>
    Private Sub ReformatAddressFields(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtStreet.Validating, txtCountry.Validating, txtZipCode.Validating, txtState.Validating, txtCity.Validating
        Try
            ' Application.DoEvents between steps lets pending window messages, such as repaints,
            ' be processed before the next step starts.
            Application.DoEvents()
            GuestFormModule.ShowGuestFields(FieldValues, PrimaryAddressChoice, txtStreet, txtCity, txtState, txtZipCode, txtCountry)
            Application.DoEvents()
            Call UpdateAddressCheckboxes()
            Application.DoEvents()
            Call HighlightAddressDefaults()
            Application.DoEvents()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159048), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Fires on every text change in the e-mail box: passes FieldValues, PrimaryEmailChoice and the
    ''' box to GuestFormModule.StoreDocumentNumber, then refreshes the e-mail check boxes.
    ''' </summary>
    Private Sub ReformatEmailField(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEmail.TextChanged
        Try
            GuestFormModule.StoreDocumentNumber(FieldValues, PrimaryEmailChoice, txtEmail)
            Call UpdateEmailCheckboxes()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159052), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Blank or whitespace-only input is accepted without checking. Otherwise the trimmed text goes
    ''' to the Email library's isEmailAddressValid; on failure a warning is shown and e.Cancel is
    ''' set, which in Windows Forms keeps focus in the box until the address is corrected or
    ''' cleared.
    ''' </summary>
    Private Sub ValidateEmailField(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEmail.Validating
        Dim objEmail As ELTETIX.Libraries.Email
        Try
            If Len(Trim(txtEmail.Text)) = 0 Then
                Exit Sub
            End If
            objEmail = New ELTETIX.Libraries.Email
            If objEmail.isEmailAddressValid(txtEmail.Text.ToString.Trim) = False Then
                Call zaldetiaMsgBox.Show(MessageCatalog.GetMessage(225, Resources2.StringTable.GetString2(159056)), AppState.AppTitle, MessageBoxIcon.Exclamation)
                e.Cancel = True
            End If
            objEmail = Nothing
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159060), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Copies two form-level values into FieldValues before saving: _addressMode into slot 1 and
    ''' the selected contact category value into slot 2.
    ''' </summary>
    Private Sub StoreFieldValues()
        Try
            With FieldValues
                .Item(1) = CStr(_addressMode)
                .Item(2) = CStr(cboContactCategory.SelectedValue)
            End With

        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159064), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Save button: stops if ValidateRequiredFields fails; otherwise stores field values (except
    ''' for one Action), reads rows for this guest for two particular Action values, saves through
    ''' TrySaveContact and, only on success, saves the picture, copies files for the read rows,
    ''' cleans up local and temporary files and reloads the form while keeping it open.
    ''' </summary>
    Private Sub LoadContactRecords(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim dtblData As System.Data.DataTable
        Dim adapter As SqlClient.SqlDataAdapter
        Dim strSQL As String = ""
        Try
            If ValidateRequiredFields() = False Then
                Exit Sub
            End If
            ' For the Action value compared here StoreFieldValues is skipped, so slots 1 and 2 of
            ' FieldValues keep whatever they already hold.
            If Action <> Resources2.StringTable.GetString2(159068) Then
                Call StoreFieldValues()
            End If
            dtblData = New DataTable
            adapter = Nothing
            dtblData.Rows.Clear()
            ' The rows are read before TrySaveContact runs, so CopyRowFiles later receives the
            ' data as it stood before this save; for any other Action the table stays empty.
            If Action = Resources2.StringTable.GetString2(159072) Then
                ' Single quotes in GuestId are doubled so the id can sit inside a quoted literal
                ' in the query text.
                strSQL = Resources2.StringTable.GetString2(159076) & Replace(GuestId, "'", "''") & Resources2.StringTable.GetString2(159080)
                adapter = New SqlClient.SqlDataAdapter(strSQL, AppState.DbConnection)
                adapter.Fill(dtblData)
            ElseIf Action = Resources2.StringTable.GetString2(159084) Then
                strSQL = Resources2.StringTable.GetString2(159088) & Replace(GuestId, "'", "''") & Resources2.StringTable.GetString2(159092)
                adapter = New SqlClient.SqlDataAdapter(strSQL, AppState.DbConnection)
                adapter.Fill(dtblData)
            End If
            If TrySaveContact() Then
                Call SaveGuestPicture()
                Call CopyRowFiles(dtblData, GuestId)
                Call CleanUpLocalFiles()
                Call CleanUpTempFiles()
                Call LoadForm()
                cboContactCategory.Focus()
                ' For one Action value the tape chart form is flagged as needing a refresh.
                If Action = Resources2.StringTable.GetString2(159096) Then
                    My.Forms.TapeChartForm.IsRefreshNeeded = True
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159100), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Maps the three radio buttons to _addressIndex 0, 1 or 2, keeping the previous value if none
    ''' is checked, then either writes a check-in record or hands FieldValues to the contact
    ''' repository. Returns True for the check-in path, the repository's result otherwise, and False
    ''' when an exception is caught and reported.
    ''' </summary>
    Private Function TrySaveContact() As Boolean
        Dim objCheckIn As CheckInRepository
        Try
            If NoRadioButton.Checked Then
                _addressIndex = 0
            ElseIf rdbtnYesWarnning.Checked Then
                _addressIndex = 1
            ElseIf rdbtnYes.Checked Then
                _addressIndex = 2
            End If
            ' objContact is the existing _addressQueue instance; no new repository is created
            ' here.
            Dim objContact As ContactRepository = _addressQueue
            ' Check-in path: slots 0, 1, 89 and 90 of FieldValues receive the reservation id and
            ' the guest, child and infant counts before the repository call, replacing whatever
            ' slot 1 held.
            If Action = Resources2.StringTable.GetString2(159104) Then
                objCheckIn = New CheckInRepository
                FieldValues(0) = CStr(ReservationId)
                FieldValues(1) = CStr(GuestCount)
                FieldValues(89) = CStr(ChildCount)
                FieldValues(90) = CStr(InfantCount)
                ' StatusCode 0 inserts a new check-in with slot 2 forced to "-1"; any other status
                ' only inserts guest details keyed by _documentIndex.
                If StatusCode = 0 Then
                    FieldValues(2) = CStr(-1)
                    objCheckIn.InsertCheckIn(GuestId, FieldValues)
                Else
                    objCheckIn.InsertGuestDetails(GuestId, _documentIndex, FieldValues)
                End If
                ' The floor view is refreshed and True returned without inspecting any result from
                ' the insert calls.
                My.Forms.TapeChartForm.RefreshFloorView()
                objCheckIn = Nothing
                Return True
            End If
            ' Every other Action saves through SaveContactDetails, whose Boolean result decides
            ' whether callers go on to copy files and reload or close.
            Return objContact.SaveContactDetails(FieldValues, GuestId, Action, RoomId, _addressIndex)
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159108), ex.Message, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Save-and-close button: same validation, field storage and row read as the plain save, but
    ''' after a successful save the files are copied before the picture is saved, control values are
    ''' recorded as tags, and the close sequence runs.
    ''' </summary>
    Private Sub SaveAndClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Dim dtblData As System.Data.DataTable
        Dim adapter As SqlClient.SqlDataAdapter
        Dim strSQL As String = ""
        Try
            If ValidateRequiredFields() = False Then
                Exit Sub
            End If
            If Action <> Resources2.StringTable.GetString2(159112) Then
                Call StoreFieldValues()
            End If
            dtblData = New DataTable
            adapter = Nothing
            dtblData.Rows.Clear()
            If Action = Resources2.StringTable.GetString2(159116) Then
                strSQL = Resources2.StringTable.GetString2(159120) & Replace(GuestId, "'", "''") & Resources2.StringTable.GetString2(159124)
                adapter = New SqlClient.SqlDataAdapter(strSQL, AppState.DbConnection)
                adapter.Fill(dtblData)
            ElseIf Action = Resources2.StringTable.GetString2(159128) Then
                strSQL = Resources2.StringTable.GetString2(159132) & Replace(GuestId, "'", "''") & Resources2.StringTable.GetString2(159136)
                adapter = New SqlClient.SqlDataAdapter(strSQL, AppState.DbConnection)
                adapter.Fill(dtblData)
            End If
            If TrySaveContact() Then
                Call CopyRowFiles(dtblData, GuestId)
                Call SaveGuestPicture()
                If Action = Resources2.StringTable.GetString2(159140) Then
                    My.Forms.TapeChartForm.IsRefreshNeeded = True
                End If
                Call TagControlsWithValues()
                ' OnCloseRequested still calls ConfirmDiscardChanges; if that returns 3 it exits
                ' without closing, and the Me.Close below then closes the form anyway.
                Call OnCloseRequested(sender, e)
                Me.Close()
            End If
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159144), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Cancel button and close path: a ConfirmDiscardChanges result of 1 calls SaveAndClose and
    ''' then carries on below, 3 returns and leaves the form open, and any other value goes straight
    ''' to the reset and close.
    ''' </summary>
    Private Sub OnCloseRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Select Case ConfirmDiscardChanges()
                Case 1
                    SaveAndClose(sender, e)
                Case 3
                    Exit Sub
            End Select
            ' Reached for result 1 after SaveAndClose returns, as well as for any result other
            ' than 1 or 3.
            AppState.ActiveRequestCount = 0
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159148), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Snapshots the contact controls into their Tag properties: trimmed text for the text boxes,
    ''' the displayed text of the category box, the document grid's row count, and the CheckState of
    ''' the three primary check boxes.
    ''' </summary>
    Private Sub TagControlsWithValues()
        Try
            cboContactCategory.Tag = cboContactCategory.Text
            txtFullName.Tag = Trim(txtFullName.Text)
            txtStreet.Tag = Trim(txtStreet.Text)
            txtCity.Tag = Trim(txtCity.Text)
            txtState.Tag = Trim(txtState.Text)
            txtZipCode.Tag = Trim(txtZipCode.Text)
            txtCountry.Tag = Trim(txtCountry.Text)
            txtPhoneNumber.Tag = Trim(txtPhoneNumber.Text)
            txtEmail.Tag = Trim(txtEmail.Text)
            txtCompanyName.Tag = Trim(txtCompanyName.Text)
            dgDocumentType.Tag = dgDocumentType.Rows.Count
            chkPrimaryAddress.Tag = chkPrimaryAddress.CheckState
            chkPrimaryEmail.Tag = chkPrimaryEmail.CheckState
            chkPrimaryPhoneNo.Tag = chkPrimaryPhoneNo.CheckState
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159152), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Fills FieldValues for the current Action from one of three sources, then loads contact
    ''' details and documents, sets the radio buttons from a database value unless Action matches
    ''' one value, and copies document files. Returns True only when every step finishes; if an
    ''' exception is caught the function result stays at its default False.
    ''' </summary>
    Private Function PopulateForm() As Boolean
        Dim strSQL As String = ""
        Try
            If Action = Resources2.StringTable.GetString2(159156) Then
                ' For this Action the repository loads the fields and is then called for an update
                ' e-mail and an alert for the room and guest.
                _addressQueue.LoadContactFields(_addressMode, FieldValues, RoomId, Action)
                _addressQueue.SendContactUpdateEmail(RoomId, GuestId)
                _addressQueue.SendContactAlert(RoomId, GuestId)
            ElseIf Action = Resources2.StringTable.GetString2(159160) Then
                _addressQueue.LoadContactFields(_addressMode, FieldValues, RoomId, Action)
                _addressQueue.SendContactEmail(_addressMode, GuestId)
                ' After loading, the combo box selection comes from FieldValues slot 2, the same
                ' slot StoreFieldValues writes the category into.
                cboContactCategory.SelectedValue = FieldValues(2)
            ElseIf Action = Resources2.StringTable.GetString2(159164) Then
                ' This branch replaces the FieldValues array with the record returned for
                ' _documentIndex instead of filling the existing one.
                Dim objCheckIn As New CheckInRepository
                FieldValues = objCheckIn.LoadCheckInRecord(_documentIndex)
                objCheckIn = Nothing
            End If
            Call LoadContactDetails()
            Call LoadDocuments(False)
            If Action = Resources2.StringTable.GetString2(159168) Then
            Else
                strSQL = Resources2.StringTable.GetString2(159172) & CStr(RoomId) & Resources2.StringTable.GetString2(159176)
                ' Val turns an empty or non-numeric result into 0, so a missing value selects
                ' NoRadioButton; values other than 0, 1 or 2 leave the radio buttons as they were.
                _addressIndex = CInt(Val(DatabaseModule.QueryString(strSQL)))
                If _addressIndex = 0 Then
                    NoRadioButton.Checked = True
                ElseIf _addressIndex = 1 Then
                    rdbtnYesWarnning.Checked = True
                ElseIf _addressIndex = 2 Then
                    rdbtnYes.Checked = True
                End If
                _addressQueue.UpdateContactNote(GuestId, RoomId)
                Call LoadDoNotRentList()
            End If
            ' Runs for every Action, after the branch above.
            Call CopyDocumentFiles()
            PopulateForm = True

        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159180), ex.Message, "")
        End Try
    End Function
    ''' <summary>
    ''' For each row the query returns for this guest, builds front and back image paths under a
    ''' picture folder from column values in that row, and copies any existing source image to a
    ''' target name built from GetReference() and row values. The folder includes
    ''' AppState.BranchName only when AppSettings.ShowParameters is set.
    ''' </summary>
    Private Sub CopyDocumentFiles()
        Dim strSQL As String = ""
        Dim adapter As SqlClient.SqlDataAdapter = Nothing
        Dim dtblData As System.Data.DataTable = Nothing
        Dim strFolder As String = ""
        Dim strSourceBase As String = ""
        Dim strSourceFront As String = ""
        Dim strSourceBack As String = ""
        Dim strTargetBase As String = ""
        Dim strTargetFront As String = ""
        Dim strTargetBack As String = ""
        Try
            strSQL = Resources2.StringTable.GetString2(159184) & Replace(GuestId, "'", "''") & Resources2.StringTable.GetString2(159188)
            dtblData = New DataTable
            adapter = New SqlClient.SqlDataAdapter(strSQL, AppState.DbConnection)
            adapter.Fill(dtblData)
            adapter.Dispose()
            If Not AppSettings.ShowParameters Then
                strFolder = AppState.PictureFolder & Resources2.StringTable.GetString2(159192)
            Else
                strFolder = AppState.PictureFolder & Resources2.StringTable.GetString2(159196) & AppState.BranchName & Resources2.StringTable.GetString2(159200)
            End If
            ' An empty result skips the loop; an exception on any row ends the loop, and the
            ' remaining rows are not copied.
            For intRow As Integer = 0 To dtblData.Rows.Count - 1
                strSourceBase = strFolder & Resources2.StringTable.GetString2(159204)
                strSourceFront = strSourceBase & dtblData.Rows(intRow)(Resources2.StringTable.GetString2(159208)) & Resources2.StringTable.GetString2(159212)
                strSourceBack = strSourceBase & dtblData.Rows(intRow)(Resources2.StringTable.GetString2(159216)) & Resources2.StringTable.GetString2(159220)
                strTargetBase = strFolder & Resources2.StringTable.GetString2(159224)
                strTargetFront = strTargetBase & GetReference() & Resources2.StringTable.GetString2(159228) & dtblData.Rows(intRow)(Resources2.StringTable.GetString2(159232)) & Resources2.StringTable.GetString2(159236) & dtblData.Rows(intRow)(Resources2.StringTable.GetString2(159240)) & Resources2.StringTable.GetString2(159244)
                strTargetBack = strTargetBase & GetReference() & Resources2.StringTable.GetString2(159248) & dtblData.Rows(intRow)(Resources2.StringTable.GetString2(159252)) & Resources2.StringTable.GetString2(159256) & dtblData.Rows(intRow)(Resources2.StringTable.GetString2(159260)) & Resources2.StringTable.GetString2(159264)
                If File.Exists(strSourceFront) Then
                    ' An existing target is deleted first because File.Copy without the overwrite
                    ' argument throws an IOException when the target file already exists.
                    If File.Exists(strTargetFront) Then
                        File.Delete(strTargetFront)
                    End If
                    File.Copy(strSourceFront, strTargetFront)
                    ' AppState.IsCodeEnabled is set after each successful copy and never reset
                    ' here, so one copied image is enough to leave it True.
                    AppState.IsCodeEnabled = True
                End If
                If File.Exists(strSourceBack) Then
                    If File.Exists(strTargetBack) Then
                        File.Delete(strTargetBack)
                    End If
                    File.Copy(strSourceBack, strTargetBack)
                    AppState.IsCodeEnabled = True
                End If
            Next
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(159268), ex.Message, "")
        Finally
            ' Only the references are cleared here; the adapter was already disposed right after
            ' Fill.
            If Not adapter Is Nothing Then
                adapter = Nothing
            End If
            If Not dtblData Is Nothing Then
                dtblData = Nothing
            End If
        End Try
    End Sub


#End Region

End Class
