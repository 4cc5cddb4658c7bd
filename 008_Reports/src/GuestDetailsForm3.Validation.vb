' Validation, layout and event handling for the guest details form: detecting unsaved edits,
' checking the required name, arranging buttons by Action and device settings, and handling the
' vehicle, document, primary-contact, do-not-rent, category and picture controls. Edits are found
' by comparing trimmed control text, checkbox states and the document row count with values held
' in each control's Tag, so those Tags must be filled before ConfirmDiscardChanges runs.
' Primary-contact choices flow from cboPrimary through PrimaryContactIndex and the Saved* fields
' into FieldValues slots 69, 70 and 74. Where a method catches an error it reports it through
' AppState.HandleError with CaptionPrefix and does not rethrow.
Imports ComponentFactory.Krypton.Toolkit
Imports zaldetiaMessageBox
Imports System.ComponentModel

Partial Public Class GuestDetailsForm3
    Inherits KryptonForm

#Region "Functions"

    ''' <summary>
    ''' Returns 1 for Yes, 2 for No and 3 for Cancel. When no control differs from its Tag, no
    ''' prompt is shown and the Integer result keeps its default of 0, which is also what an error
    ''' before any assignment leaves.
    ''' </summary>
    Private Function ConfirmDiscardChanges() As Integer
        Try
            'Asks the user "YES, NO AND CANCEL" when one of the values changed
            Dim intResponse As MsgBoxResult
            ' Every control's Tag holds its value as last loaded, and text is trimmed before
            ' comparing. For example, "Smith " against a Tag of "Smith" counts as unchanged. The
            ' grid compares its current row count, so adding or removing a document row counts as
            ' an edit. Because Or is used rather than OrElse, every operand is evaluated.
            If Trim(txtFullName.Text) <> txtFullName.Tag _
                Or Trim(txtStreet.Text) <> txtStreet.Tag _
                Or Trim(txtCity.Text) <> txtCity.Tag _
                Or Trim(txtState.Text) <> txtState.Tag _
                Or Trim(txtZipCode.Text) <> txtZipCode.Tag _
                Or Trim(txtCountry.Text) <> txtCountry.Tag _
                Or Trim(txtPhoneNumber.Text) <> txtPhoneNumber.Tag _
                Or Trim(txtCompanyName.Text) <> txtCompanyName.Tag _
                Or Trim(txtEmail.Text) <> txtEmail.Tag _
                Or chkPrimaryAddress.CheckState <> chkPrimaryAddress.Tag _
                Or chkPrimaryEmail.CheckState <> chkPrimaryEmail.Tag _
                Or chkPrimaryPhoneNo.CheckState <> chkPrimaryPhoneNo.Tag _
                Or cboContactCategory.Text <> cboContactCategory.Tag Or dgDocumentType.Rows.Count <> dgDocumentType.Tag Then

                intResponse = zaldetiaMsgBox.Show(MessageCatalog.GetText(427, ResourceStrings.StringTable.GetString2(159272)), AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                If intResponse = MsgBoxResult.Cancel Then
                    ConfirmDiscardChanges = 3
                    Exit Try
                ElseIf intResponse = MsgBoxResult.Yes Then
                    ConfirmDiscardChanges = 1
                    Exit Try
                Else
                    ConfirmDiscardChanges = 2 ' The user pressed no
                    Exit Try
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(159276), ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' A positive _addressMode hides the plain Save button and leaves only Save-and-close, whose
    ''' caption then depends on StatusCode being 1. Otherwise both buttons show, and the caption
    ''' comes from message 447.
    ''' </summary>
    Private Sub UpdateSaveButtons()
        If _addressMode > 0 Then
            btnSave.Visible = False
            If StatusCode = 1 Then
                btnSaveClose.Text = MessageCatalog.GetText(428, ResourceStrings.StringTable.GetString2(159280))
            Else
                btnSaveClose.Text = MessageCatalog.GetText(158, ResourceStrings.StringTable.GetString2(159284))
            End If
        Else
            btnSave.Visible = True
            btnSaveClose.Text = MessageCatalog.GetText(447, ResourceStrings.StringTable.GetString2(159288))
        End If
    End Sub

#End Region

#Region "Controls"

#Region "Company"

    ''' <summary>
    ''' Runs on btnCompany's click. It passes FieldValues and the company text box to
    ''' SaveGuestNotes, and OnCompanyNameValidating passes the same pair to LoadGuestNotes.
    ''' </summary>
    Private Sub OnCompanyNameEnter(sender As Object, e As EventArgs) Handles btnCompany.Click
        Try
            GuestFormModule.SaveGuestNotes(FieldValues, txtCompanyName)
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(159292), ex.Message, "")
        End Try
    End Sub

    Private Sub OnCompanyNameValidating(sender As Object, e As CancelEventArgs) Handles txtCompanyName.Validating
        Try
            GuestFormModule.LoadGuestNotes(FieldValues, txtCompanyName)
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(159296), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Validations"

    ''' <summary>
    ''' Only the full name is checked. A blank name, or one equal to AppState.DeviceLocation
    ''' ignoring case, fails. For example, "  main desk " against a location of "MAIN DESK" trims
    ''' and upper-cases to a match.
    ''' </summary>
    Private Function ValidateRequiredFields() As Boolean
        Dim strFirstFocus As String
        Dim strInvalidFields As String = ""
        strFirstFocus = ""

        Try

            'Check for the new client name
            If Trim(txtFullName.Text) = "" Or UCase(Trim(txtFullName.Text)) = UCase(AppState.DeviceLocation) Then

                strInvalidFields = IIf(strInvalidFields = "", ResourceStrings.StringTable.GetString2(159300), strInvalidFields + ResourceStrings.StringTable.GetString2(159304))
                If strFirstFocus = "" Then strFirstFocus = ResourceStrings.StringTable.GetString2(159308)

                ' The message is shown and False returned at once, so the later block is reached
                ' only if strInvalidFields was filled before this point.
                zaldetiaMsgBox.Show(MessageCatalog.GetText(642, ResourceStrings.StringTable.GetString2(159312)) & ResourceStrings.StringTable.GetString2(159316) & strInvalidFields, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ValidateRequiredFields = False
                Exit Function
            End If

            If strInvalidFields <> "" Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(643, ResourceStrings.StringTable.GetString2(159320)) & ResourceStrings.StringTable.GetString2(159324) & strInvalidFields, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Select Case strFirstFocus
                    Case ResourceStrings.StringTable.GetString2(159328)
                        txtFullName.Focus()
                    Case ResourceStrings.StringTable.GetString2(159332)
                        txtStreet.Focus()
                    Case ResourceStrings.StringTable.GetString2(159336)
                        txtPhoneNumber.Focus()
                End Select

                ValidateRequiredFields = False
                Exit Function
            End If

            ValidateRequiredFields = True

        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(159340), ex.Message, "")
            ' After an error is reported the function still returns True, so validation does not
            ' block the caller.
            ValidateRequiredFields = True
        End Try
    End Function

    Private Sub ApplyGuestTypeLayout()
        Try
            ' For the two listed Action values the form hides the contact-category controls and
            ' shows the guest capture buttons. Any other Action shows the category controls and
            ' hides the DNR group instead.
            If Action = ResourceStrings.StringTable.GetString2(159344) Or Action = ResourceStrings.StringTable.GetString2(159348) Then

                btnContactCategory.Visible = False
                cboContactCategory.Visible = False

                hgVehicleInfo.Visible = False
                ' Both branches hide the vehicle group and stretch the document group to three
                ' times its height minus 5, for example 100 to 295. A second call would stretch it
                ' again (295 to 880), so this layout should run once per form.
                hgDocumentInfo.Height = hgDocumentInfo.Height * 3 - 5

                btnGuestSignature.Visible = True

                btnGuestScanPassport.Visible = True

                btnGuestScanID.Visible = True

                btnGuestSearchShared.Visible = True

                btnGuestSwipe.Visible = True

            Else

                btnContactCategory.Visible = True
                cboContactCategory.Visible = True
                hgVehicleInfo.Visible = False
                hgDocumentInfo.Height = hgDocumentInfo.Height * 3 - 5
                hgDNR.Visible = False
            End If

            ' Shared search stays visible only for the third Action value. For that value the DNR
            ' group is hidden even if the first branch left it shown.
            If Action <> ResourceStrings.StringTable.GetString2(159352) Then btnGuestSearchShared.Visible = False Else hgDNR.Visible = False

            If AppState.IsHighlightEnabled Then btnGuestSwipe.Enabled = ButtonEnabled.[True] Else btnGuestSwipe.Enabled = ButtonEnabled.[False]

            ' The scanner setting picks which scan buttons are usable. Values -1, 2 and 4 enable
            ' both, 1, 3 and 5 enable only ID scanning, and 0 disables both. Any other value
            ' leaves the buttons in the state set above.
            Select Case AppState.CloudScannerType
                Case -1
                    btnGuestScanID.Enabled = ButtonEnabled.[True]
                    btnGuestScanPassport.Enabled = ButtonEnabled.[True]
                Case 0
                    btnGuestScanID.Enabled = ButtonEnabled.[False]
                    btnGuestScanPassport.Enabled = ButtonEnabled.[False]
                Case 1
                    btnGuestScanID.Enabled = ButtonEnabled.[True]
                    btnGuestScanPassport.Enabled = ButtonEnabled.[False]
                Case 5
                    btnGuestScanID.Enabled = ButtonEnabled.[True]
                    btnGuestScanPassport.Enabled = ButtonEnabled.[False]
                Case 2
                    btnGuestScanID.Enabled = ButtonEnabled.[True]
                    btnGuestScanPassport.Enabled = ButtonEnabled.[True]
                Case 3
                    btnGuestScanID.Enabled = ButtonEnabled.[True]
                    btnGuestScanPassport.Enabled = ButtonEnabled.[False]
                Case 4
                    btnGuestScanID.Enabled = ButtonEnabled.[True]
                    btnGuestScanPassport.Enabled = ButtonEnabled.[True]
            End Select

            If AppState.IsAlertSticky Then btnGuestSignature.Enabled = ButtonEnabled.[True] Else btnGuestSignature.Enabled = ButtonEnabled.[False]

        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(159356), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Vehicle"

    ''' <summary>
    ''' Opens the vehicle dialog with record id 0 and -1 in the fourth argument, and reloads the
    ''' grid only when it returns True. Setting the My.Forms default instance to Nothing makes the
    ''' next access build a fresh dialog.
    ''' </summary>
    Private Sub OnDeleteClick(sender As Object, e As EventArgs) Handles btnVehicleAdd.Click
        If My.Forms.VehicleDetailsForm.ShowVehicleDialog(GuestId, Action, 0, -1, 0, 0) Then LoadVehicleDetails(False)
        My.Forms.VehicleDetailsForm = Nothing
    End Sub

    Private Sub OnDeleteVehicleClick(sender As Object, e As EventArgs) Handles btnVehicleEdit.Click
        Try
            ' The record id comes from cell 1 and the other value from cell 5 of the first
            ' selected row, each through Val, so non-numeric text gives 0. With no row selected,
            ' SelectedRows(0) throws, the error is reported, and the dialog reset below is
            ' skipped.
            If My.Forms.VehicleDetailsForm.ShowVehicleDialog(GuestId, Action, Val(dgVehicleDetail.SelectedRows(0).Cells(1).Value.ToString), Val(dgVehicleDetail.SelectedRows(0).Cells(5).Value.ToString), 0, 0) Then LoadVehicleDetails(False)
            My.Forms.VehicleDetailsForm = Nothing
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(159360), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every row ticked in column 0 of the vehicle grid. Nothing happens when no rows are
    ''' ticked or the user answers No.
    ''' </summary>
    Private Sub OnAddVehiclesClick(sender As Object, e As EventArgs) Handles btnVehicleDelete.Click
        Dim fsBulk As CustomerRecord
        Dim intCtr As Integer

        chkVehicleAll.Focus()

        Try
            If SalesHelpers.CountCheckedRows(dgVehicleDetail) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(107, ResourceStrings.StringTable.GetString2(159364)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(159368), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

            fsBulk = New CustomerRecord
            ' The CustomerRecord carries Action as its Category before any Delete call, and each
            ' Delete receives the id read from column 1 of the ticked row.
            fsBulk.Category = Action

            For intCtr = 0 To dgVehicleDetail.Rows.Count - 1
                If dgVehicleDetail.Item(0, intCtr).Value = True Then
                    fsBulk.Delete(Val(dgVehicleDetail.Item(1, intCtr).Value.ToString))
                End If
            Next

            ' The grid is reloaded once, after all deletions, so row indexes stay valid while the
            ' loop runs.
            LoadVehicleDetails(False)

            fsBulk = Nothing

        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(159372), ex.Message, "")
        End Try

    End Sub

    Private Sub OnSelectAllDocumentsClick(sender As Object, e As EventArgs) Handles chkAll.CheckedChanged
        Try
            ' Copies chkAll's state into column 0 of every document row. The cell-click handler
            ' below detaches this handler when it must clear chkAll without unticking the rows.
            Call SalesHelpers.SetColumnChecked(dgDocumentType, chkAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(159376), ex.Message, "")
        End Try
    End Sub

    Private Sub OnSelectAllVehiclesClick(sender As Object, e As EventArgs) Handles chkVehicleAll.CheckedChanged
        Try
            Call SalesHelpers.SetColumnChecked(dgVehicleDetail, chkVehicleAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(159380), ex.Message, "")
        End Try
    End Sub

#End Region

#End Region

#Region "Events"

#Region "Grids"

    ''' <summary>
    ''' Keeps chkAll in step with the rows. Header clicks (row -1) and columns other than 0 are
    ''' ignored.
    ''' </summary>
    Private Sub OnDocumentTypeCellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgDocumentType.CellClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            Select Case e.ColumnIndex
                Case 0
                    'Checked
                    If dgDocumentType.Item(0, e.RowIndex).EditedFormattedValue = True Then
                        ' The CheckedChanged handler is detached while chkAll is cleared, so the
                        ' other rows keep their ticks.
                        RemoveHandler chkAll.CheckedChanged, AddressOf OnSelectAllDocumentsClick
                        chkAll.Checked = False
                        AddHandler chkAll.CheckedChanged, AddressOf OnSelectAllDocumentsClick
                    Else
                        ' The code treats EditedFormattedValue as the state before this click, so
                        ' the clicked row is counted with +1. For example, with 5 rows and 4
                        ' already ticked, ticking the fifth gives 4+1 >= 5 and checks chkAll. That
                        ' re-ticks all rows, which are all ticked anyway.
                        If SalesHelpers.CountCheckedRows(dgDocumentType) + 1 >= dgDocumentType.Rows.Count Then
                            chkAll.Checked = True
                        Else
                            chkAll.Checked = False
                        End If
                    End If
            End Select
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(159384), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same logic as the document grid, applied to the vehicle grid and chkVehicleAll.
    ''' </summary>
    Private Sub OnVehicleDetailCellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgVehicleDetail.CellClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            Select Case e.ColumnIndex
                Case 0
                    'Checked
                    If dgVehicleDetail.Item(0, e.RowIndex).EditedFormattedValue = True Then
                        ' The handler is detached while the box is cleared so that unticking one
                        ' vehicle does not clear the ticks on every other row.
                        RemoveHandler chkVehicleAll.CheckedChanged, AddressOf OnSelectAllVehiclesClick
                        chkVehicleAll.Checked = False
                        AddHandler chkVehicleAll.CheckedChanged, AddressOf OnSelectAllVehiclesClick
                    Else
                        If SalesHelpers.CountCheckedRows(dgVehicleDetail) + 1 >= dgVehicleDetail.Rows.Count Then
                            chkVehicleAll.Checked = True
                        Else
                            chkVehicleAll.Checked = False
                        End If
                    End If
            End Select
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(159388), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Primary"

    ''' <summary>
    ''' Skipped while AppState.IsUpdatingByCode is set, so loading data into the combo does not
    ''' rerun this logic.
    ''' </summary>
    Private Sub OnPrimaryContactChanged(sender As Object, e As EventArgs) Handles cboPrimary.SelectedIndexChanged
        If AppState.IsUpdatingByCode Then Exit Sub

        ' Maps combo index 0, 1 and 2 to contact groups 1, 2 and 3. Any other index, including -1,
        ' also maps to 3.
        If cboPrimary.SelectedIndex = 0 Then
            PrimaryContactIndex = 1
        ElseIf cboPrimary.SelectedIndex = 1 Then
            PrimaryContactIndex = 2
        Else
            PrimaryContactIndex = 3
        End If

        ' Calls the phone, address and email selection handlers for the chosen group, so all three
        ' fields switch together.
        If cboPrimary.SelectedIndex = 0 Then
            OnBusinessPhone1Selected(sender, e)
            OnBusinessAddressClick(sender, e)
            OnBusinessEmailClick(sender, e)
        ElseIf cboPrimary.SelectedIndex = 1 Then
            OnHomePhone1Selected(sender, e)
            OnHomeAddressSelected(sender, e)
            OnHomeEmailClick(sender, e)
        Else
            OnOtherPhoneSelected(sender, e)
            OnOtherAddressSelected(sender, e)
            OnOtherEmailClick(sender, e)
        End If

        ' chkPrimary shows whether this group is the saved primary. While a primary is saved, only
        ' that group's box stays enabled. For example, with group 2 saved, choosing group 1
        ' unchecks and disables the box.
        If SavedPrimaryContact = PrimaryContactIndex Then chkPrimary.Checked = True Else chkPrimary.Checked = False

        If SavedPrimaryContact = 0 Then chkPrimary.Enabled = True Else chkPrimary.Enabled = chkPrimary.Checked
        txtPhoneNumber.Focus()
    End Sub

    ''' <summary>
    ''' Runs on Click, so setting Checked in code does not trigger it. Each sub-checkbox is set
    ''' before its Apply method is called, because that method reads the new Checked value.
    ''' </summary>
    Private Sub OnPrimaryCheckedChanged(sender As Object, e As EventArgs) Handles chkPrimary.Click
        If Not chkPrimary.Enabled Then Exit Sub
        chkPrimaryPhoneNo.Checked = chkPrimary.Checked
        ApplyPrimaryPhone(sender, e)
        chkPrimaryAddress.Checked = chkPrimary.Checked
        ApplyPrimaryAddress(sender, e)
        chkPrimaryEmail.Checked = chkPrimary.Checked
        ApplyPrimaryEmail(sender, e)

        ' The saved primary becomes the current group, or 0 when unchecked. A value of 0
        ' re-enables chkPrimary for every group.
        If chkPrimary.Checked Then
            SavedPrimaryContact = PrimaryContactIndex
        Else
            SavedPrimaryContact = 0
        End If
    End Sub

    ''' <summary>
    ''' Stores the current phone choice as primary, or 0 when cleared, in FieldValues slot 70. A
    ''' disabled checkbox makes it return without changing anything.
    ''' </summary>
    Private Sub ApplyPrimaryPhone(sender As Object, e As EventArgs) Handles chkPrimaryPhoneNo.Click

        Try
            If Not chkPrimaryPhoneNo.Enabled Then Exit Sub
            If chkPrimaryPhoneNo.Checked Then _
                SavedPrimaryPhone = PrimaryPhoneChoice _
            Else _
                SavedPrimaryPhone = 0
            FieldValues(70) = SavedPrimaryPhone

        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(159392), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Same rule for email: PrimaryEmailChoice or 0 goes into FieldValues slot 74.
    ''' </summary>
    Private Sub ApplyPrimaryEmail(sender As Object, e As EventArgs) Handles chkPrimaryEmail.Click

        Try
            If Not chkPrimaryEmail.Enabled Then Exit Sub
            If chkPrimaryEmail.Checked Then _
                SavedPrimaryEmail = PrimaryEmailChoice _
            Else _
                SavedPrimaryEmail = 0
            FieldValues(74) = SavedPrimaryEmail

        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(159396), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Same rule for address: PrimaryAddressChoice or 0 goes into FieldValues slot 69.
    ''' </summary>
    Private Sub ApplyPrimaryAddress(sender As Object, e As EventArgs) Handles chkPrimaryAddress.Click

        Try
            If Not chkPrimaryAddress.Enabled Then Exit Sub
            If chkPrimaryAddress.Checked Then _
                SavedPrimaryAddress = PrimaryAddressChoice _
            Else _
                SavedPrimaryAddress = 0

            FieldValues(69) = SavedPrimaryAddress

        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(159400), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "DNR"

    Private Sub OnSearchGuestClick(sender As Object, e As EventArgs) Handles lnkDNRReason.LinkClicked
        Try
            ' A name is required before do-not-rent entries can be managed. This comparison with
            ' DeviceLocation is case-sensitive, while ValidateRequiredFields ignores case.
            If Trim(txtFullName.Text) = "" Or Trim(txtFullName.Text) = AppState.DeviceLocation Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(644, ResourceStrings.StringTable.GetString2(159404)) & ResourceStrings.StringTable.GetString2(159408) & MessageCatalog.GetText(645, ResourceStrings.StringTable.GetString2(159412)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                txtFullName.Focus()
                Exit Sub
            End If

            ' The list is reloaded only when the dialog reports a change.
            If My.Forms.DoNotRentDialog.ShowForGuest(GuestId, txtFullName.Text) Then _
                LoadDoNotRentList()

            My.Forms.DoNotRentEntryDialog = Nothing
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(159416), ex.Message, "")
        End Try
    End Sub

    Private Sub LoadDoNotRentList()
        Dim strCommand As String
        Try
            ' GuestId is placed between two fixed command fragments. Column 0 is hidden after
            ' binding, and column 1 takes the width left over in the grid.
            strCommand = ResourceStrings.StringTable.GetString2(159420) & GuestId & ResourceStrings.StringTable.GetString2(159424)
            DatabaseModule.BindGridFromQuery(strCommand, dgDNR, False)
            With dgDNR
                .Columns(0).Visible = False
                .Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgDNR, 1, 1)
            End With
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(159428), ex.Message, "")
        End Try
    End Sub

    Private Sub LogActivity(ByVal strTitle As String)
        Dim strRemarks As String = ""
        Try
            ' Single quotes in the title are doubled before it is placed inside the command text.
            ' For example, "Guest's Room" becomes "Guest''s Room", which keeps the title within
            ' its quoted literal.
            strRemarks = ResourceStrings.StringTable.GetString2(159432) & Replace(strTitle, "'", "''") & ResourceStrings.StringTable.GetString2(159436)
            DatabaseModule.ExecuteCommand(strRemarks)
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(159440), ex.Message, "")
        End Try
    End Sub

    Private Sub OnManageCategoriesClick(sender As Object, e As EventArgs) Handles btnAddContactCategory.Click
        ' The item count is taken before the dialog opens so that the code can tell afterwards
        ' whether a category was added.
        Dim intItemCount As Integer = cboContactCategory.Items.Count

        My.Forms.ContactCategoryDialog.ShowDialog()

        My.Forms.ContactCategoryEditor = Nothing
        LoadContactCategories()

        ' With no new item, SelectedIndex receives Nothing, which for an Integer is 0 and so
        ' selects the first entry. Otherwise the index comes from QueryLastIndex, which is taken
        ' to be the newest item at the end of the list.
        If intItemCount = cboContactCategory.Items.Count Then
            cboContactCategory.SelectedIndex = Nothing
        Else
            cboContactCategory.SelectedIndex = DatabaseModule.QueryLastIndex(ResourceStrings.StringTable.GetString2(159444)) 'Last inserted item (At the end of the list)
        End If
    End Sub

#End Region

#Region "Guest"

    Private Sub OnBrowsePictureClick(sender As Object, e As EventArgs) Handles picGuestPicture.Click
        ' Picture selection is turned off while AppSettings.ShowParameters is set.
        If AppSettings.ShowParameters Then Exit Sub

        Try

            _pictureDialog = New OpenFileDialog()
            _pictureDialog.Filter = ResourceStrings.StringTable.GetString2(159448)
            If _pictureDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' A file that is not a valid image throws here and leaves the current picture in
                ' place. The Bitmap is a copy, so the file is not kept open.
                Dim oldBitmap As Bitmap = _guestBitmap
                Using fileImage As Image = Image.FromFile(_pictureDialog.FileName)
                    _guestBitmap = New Bitmap(fileImage)
                End Using
                picGuestPicture.Image = _guestBitmap
                ' The old bitmap is disposed only after the picture box shows the new one, so the
                ' control never shows a disposed image. HasPicture is set only after a successful
                ' load.
                If oldBitmap IsNot Nothing Then oldBitmap.Dispose()
                HasPicture = True
            End If

        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(159452), ex.Message, "")
        End Try
    End Sub
#End Region

#End Region

End Class
