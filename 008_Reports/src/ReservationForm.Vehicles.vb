' Handles the vehicle grid and a few neighbouring parts of the reservation form. It adds, edits
' and deletes vehicle rows through a modal detail dialog, reloads the vehicle and newspaper grids,
' keeps a select-all checkbox in step with the row checkboxes, refreshes the guest-info tabs and
' opens the DNR reason dialog. Every vehicle action and both loaders pick the same key by
' _bookingType: types 0 and 1 use _primaryRateId and type 3 uses _tertiaryRateId. Type 2 uses
' _tertiaryRateId only when it is positive and _reservationId is negative, and otherwise uses
' _reservationId. After a dialog reports a save, the handler calls LoadVehicles to rebind the grid
' and sets HasChanges, while exceptions go to AppState.HandleError with _errorPrefix plus a
' per-handler resource string.
Imports ZALDETIA.Libraries
Imports ComponentFactory.Krypton.Toolkit


Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " Varibales "

#End Region

#Region "lnkDNRReason_LinkClicked"
    ''' <summary>
    ''' Opens the DNR reason dialog for the current reservation and, when the dialog returns True,
    ''' reloads DnrGrid through _bookingService.LoadPaymentGrid so the grid reflects what was
    ''' entered.
    ''' </summary>
    Private Sub lnkDNRReason_LinkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkDNRReason.LinkClicked
        Dim ex As Exception
        Try
            ' A blank name, or one equal to AppState.DeviceLocation, is rejected with a warning
            ' before the dialog opens; the message joins two catalog messages with a resource
            ' string between them.
            If Trim(txtFullName.Text) = "" Or Trim(txtFullName.Text) = AppState.DeviceLocation Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(644, ResourceStrings.StringTable.GetString(216052)) + ResourceStrings.StringTable.GetString(216056) + MessageCatalog.GetMessage(645, ResourceStrings.StringTable.GetString(216060)), AppState.AppTitle, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If My.Forms.DnrReasonForm.ShowDnrReason(_reservationNo, txtFullName.Text) = True Then
                _bookingService.LoadPaymentGrid(_reservationNo, DnrGrid)
            End If
            ' Assigning Nothing to a My.Forms default instance disposes it, so the next access
            ' builds a fresh dialog instead of reusing old state; this step is skipped if the
            ' dialog throws.
            My.Forms.DnrReasonForm = Nothing

        Catch ex
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(216064), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "OnGuestTabChanged"
    ''' <summary>
    ''' Reacts to the guest-info tab changing; each index gets its own refresh, and index 0 also
    ''' re-derives the phone, address and email checkbox states.
    ''' </summary>
    Private Sub OnGuestTabChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbGuestInfo.SelectedPageChanged
        Try

            ' Tab changes raised while the form is still loading are ignored until _isLoaded is
            ' set.
            If _isLoaded = False Then
                Exit Sub
            End If
            If tbGuestInfo.SelectedIndex = 1 Then
                OnRemarkTabChanged(sender, e)
                RefreshSharedGuests()
            ElseIf tbGuestInfo.SelectedIndex = 2 Then
                ' Tab 2 loads its grids only when AppState.IsCloudEnabled; otherwise selecting it
                ' does nothing beyond the remark colouring at the end.
                If AppState.IsCloudEnabled Then
                    ' The wait cursor covers the five loads, which run in order with
                    ' InitializeGrids first, before the four Load calls fill the grids.
                    Me.Cursor = Cursors.WaitCursor
                    InitializeGrids()
                    LoadMotherDetails()
                    LoadBabyNames()
                    LoadMohilNames()
                    LoadBabyDetails()
                    Me.Cursor = Cursors.Default
                End If
            Else
                ' Index 0 and any index above 2 repopulate the form.
                PopulateForm()
            End If
            If tbGuestInfo.SelectedIndex = 0 Then
                CaptureGuestInfoOnTabSelect()

                ' Phone checkboxes are refreshed for slots 1 through 9, addresses and emails for
                ' slots 1 through 3, each group followed by the matching primary-flag update.
                For i As Integer = 1 To 9
                    UpdatePhoneCheckBoxes(i)
                Next

                UpdatePrimaryPhoneCheck()

                For i As Integer = 1 To 3
                    UpdateAddressCheckBoxes(i)
                Next

                RefreshPrimaryAddressState()

                For i As Integer = 1 To 3
                    RefreshEmailChecks(i)
                Next
                UpdatePrimaryEmailCheck()

            End If
            ' Runs for every tab index, including tab 2 when cloud loading is off.
            ApplyRemarkColours()


        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(216068), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "btnVehicleAdd_Click"
    ''' <summary>
    ''' Opens the vehicle dialog to add a row; the 0 and -1 arguments take the place of the column 1
    ''' and column 5 values that the edit paths pass from the selected row.
    ''' </summary>
    Private Sub btnVehicleAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVehicleAdd.Click
        Dim masterAID As Integer = 0
        Dim ex As Exception

        Try

            ' Example: with _bookingType 2, _tertiaryRateId 7 and _reservationId -1, the dialog
            ' gets key 7 and type 3; with _reservationId 12 it gets key 12 and type 2. A
            ' _bookingType outside 0 to 3 opens no dialog.
            If _bookingType = 0 Or _bookingType = 1 Then
                masterAID = _primaryRateId
                If My.Forms.VehicleDetailsForm.ShowVehicleDialog(_reservationNo, ResourceStrings.StringTable.GetString(216072), 0, -1, masterAID, _bookingType) Then
                    LoadVehicles(False)
                    ' Selects the last row of the rebound grid; the guard keeps RowCount - 1 from
                    ' becoming -1 on an empty grid.
                    If dgVehicleDetail.RowCount > 0 Then
                        SalesHelpers.SelectRowAndCell(dgVehicleDetail, dgVehicleDetail.RowCount - 1)
                    End If
                    HasChanges = True
                End If

            ElseIf _bookingType = 2 Then
                If _tertiaryRateId > 0 And _reservationId < 0 Then
                    masterAID = _tertiaryRateId
                    If My.Forms.VehicleDetailsForm.ShowVehicleDialog(_reservationNo, ResourceStrings.StringTable.GetString(216076), 0, -1, masterAID, 3) Then
                        LoadVehicles(False)
                        If dgVehicleDetail.RowCount > 0 Then
                            SalesHelpers.SelectRowAndCell(dgVehicleDetail, dgVehicleDetail.RowCount - 1)
                        End If
                        HasChanges = True
                    End If
                Else
                    masterAID = _reservationId
                    If My.Forms.VehicleDetailsForm.ShowVehicleDialog(_reservationNo, ResourceStrings.StringTable.GetString(216080), 0, -1, masterAID, 2) Then
                        LoadVehicles(False)
                        HasChanges = True
                        If dgVehicleDetail.RowCount > 0 Then
                            SalesHelpers.SelectRowAndCell(dgVehicleDetail, dgVehicleDetail.RowCount - 1)
                        End If
                    End If
                End If

            ElseIf _bookingType = 3 Then
                masterAID = _tertiaryRateId
                If My.Forms.VehicleDetailsForm.ShowVehicleDialog(_reservationNo, ResourceStrings.StringTable.GetString(216084), 0, -1, masterAID, _bookingType) Then
                    LoadVehicles(False)
                    HasChanges = True
                    If dgVehicleDetail.RowCount > 0 Then
                        SalesHelpers.SelectRowAndCell(dgVehicleDetail, dgVehicleDetail.RowCount - 1)
                    End If
                End If
            End If

            ' Disposes the default dialog instance so the next add or edit starts with a new form.
            My.Forms.VehicleDetailsForm = Nothing

        Catch ex
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(216088), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "btnVehicleDelete_Click"
    ''' <summary>
    ''' Deletes every checked vehicle row after a Yes confirmation, then reloads the grid; with
    ''' nothing checked it only warns.
    ''' </summary>
    Private Sub btnVehicleDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVehicleDelete.Click
        ' Moving focus to the select-all box and pumping messages takes focus off the grid, so a
        ' checkbox edit still in progress is committed before the cell values are read.
        chkAllVehicle.Focus()
        Application.DoEvents()
        Dim intRow As Integer = 0
        Dim oCustomerData As CustomerRecord
        Dim ex As Exception
        Try

            If SalesHelpers.CountCheckedRows(dgVehicleDetail) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(107, ResourceStrings.StringTable.GetString(216092)), AppState.AppTitle, MessageBoxIcon.Warning)
                Exit Sub
            Else
                If zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString(216096), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
                ' One CustomerRecord, with its Category set from a resource string, performs all
                ' deletes; each checked row is deleted by the id in column 1, converted with Val
                ' so non-numeric text becomes 0.
                oCustomerData = New CustomerRecord
                oCustomerData.Category = ResourceStrings.StringTable.GetString(216100)
                For intRow = 0 To dgVehicleDetail.RowCount - 1
                    If dgVehicleDetail.Item(0, intRow).Value = True Then
                        oCustomerData.Delete(CInt(Val(dgVehicleDetail.Item(1, intRow).Value.ToString)))
                    End If
                Next
                ' HasChanges is set and the grid rebound once, after the loop, rather than per
                ' row.
                HasChanges = True
                LoadVehicles(False)
                oCustomerData = Nothing
            End If

        Catch ex
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(216104), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "LoadNewsPapers"
    ''' <summary>
    ''' Rebinds dgNewsPaper from a query built from resource string fragments, the reservation
    ''' number with single quotes doubled, and the key chosen by _bookingType.
    ''' </summary>
    Public Sub LoadNewsPapers(Optional ByVal _bIsRemoved As Boolean = False)
        Dim sWhere As String = ""
        Dim ex As Exception

        Try
            sWhere = ResourceStrings.StringTable.GetString(216128) & Replace(_reservationNo, "'", "''") & ResourceStrings.StringTable.GetString(216132)
            ' Same key choice as the vehicle handlers; type 3 appends one more fragment after the
            ' key.
            If _bookingType = 1 Or _bookingType = 0 Then
                sWhere = sWhere & ResourceStrings.StringTable.GetString(216136) & _primaryRateId
            ElseIf _bookingType = 2 Then
                If _tertiaryRateId > 0 And _reservationId < 0 Then
                    sWhere = sWhere & ResourceStrings.StringTable.GetString(216140) & _tertiaryRateId
                Else
                    sWhere = sWhere & ResourceStrings.StringTable.GetString(216144) & _reservationId
                End If
            ElseIf _bookingType = 3 Then
                sWhere = sWhere & ResourceStrings.StringTable.GetString(216148) & _tertiaryRateId & ResourceStrings.StringTable.GetString(216152)
            End If
            ' Clears the select-all box before rebinding so it does not stay checked over freshly
            ' loaded rows.
            chkAllNewsPaper.Checked = False
            If sWhere <> "" Then
                DatabaseModule.BindGridFromQuery(sWhere, dgNewsPaper, True)
                ' Passing True rebinds the data but leaves the column layout, chkAllNewsPaper and
                ' btnNewsPaperRemove as they were.
                If _bIsRemoved = False Then
                    ' Columns 1 and 4 are hidden; column 2 is fixed at 90 and column 3 takes the
                    ' width CalculateGridRemainingWidth returns.
                    dgNewsPaper.Columns(4).Visible = False
                    dgNewsPaper.Columns(1).Visible = False
                    dgNewsPaper.Columns(2).HeaderText = MessageCatalog.GetMessage(1120, ResourceStrings.StringTable.GetString(216156))
                    dgNewsPaper.Columns(3).HeaderText = MessageCatalog.GetMessage(275, ResourceStrings.StringTable.GetString(216160))
                    dgNewsPaper.Columns(2).Width = 90
                    dgNewsPaper.Columns(3).Width = SalesHelpers.CalculateGridRemainingWidth(dgNewsPaper, 3, 3)
                    ' Select-all and remove are enabled only when the grid has rows.
                    chkAllNewsPaper.Enabled = Not (dgNewsPaper.RowCount = 0)
                    If dgNewsPaper.Rows.Count > 0 Then
                        btnNewsPaperRemove.Enabled = ButtonEnabled.True
                    Else
                        btnNewsPaperRemove.Enabled = ButtonEnabled.False
                    End If
                End If

            End If
        Catch ex
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(216164), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "LoadVehicles"
    ''' <summary>
    ''' Rebinds dgVehicleDetail using the _bookingType key; the add, edit, delete and double-click
    ''' paths call it with False after a change.
    ''' </summary>
    Public Sub LoadVehicles(Optional ByVal _bIsRemoved As Boolean = False)
        Dim sWhere As String
        Dim ex As Exception
        Try
            sWhere = ""
            ' Each branch builds the whole query text, so a _bookingType outside 0 to 3 leaves
            ' sWhere empty and the grid keeps its previous rows.
            If _bookingType = 1 Or _bookingType = 0 Then
                sWhere = ResourceStrings.StringTable.GetString(216168) & Replace(_reservationNo, "'", "''") & ResourceStrings.StringTable.GetString(216172) & _primaryRateId & ResourceStrings.StringTable.GetString(216176)
            ElseIf _bookingType = 2 Then
                If _tertiaryRateId > 0 And _reservationId < 0 Then
                    sWhere = ResourceStrings.StringTable.GetString(216180) & Replace(_reservationNo, "'", "''") & ResourceStrings.StringTable.GetString(216184) & _tertiaryRateId & ResourceStrings.StringTable.GetString(216188)
                Else
                    sWhere = ResourceStrings.StringTable.GetString(216192) & Replace(_reservationNo, "'", "''") & ResourceStrings.StringTable.GetString(216196) & _reservationId & ResourceStrings.StringTable.GetString(216200)
                End If
            ElseIf _bookingType = 3 Then
                sWhere = ResourceStrings.StringTable.GetString(216204) & Replace(_reservationNo, "'", "''") & ResourceStrings.StringTable.GetString(216208) & _tertiaryRateId & ResourceStrings.StringTable.GetString(216212)
            End If
            ' Cleared before binding; if this changes its state, OnSelectAllVehiclesChanged runs
            ' and passes the cleared state to column 0.
            chkAllVehicle.Checked = False
            If sWhere <> "" Then
                DatabaseModule.BindGridFromQuery(sWhere, dgVehicleDetail, True)

                If _bIsRemoved = False Then
                    ' Column 5 is hidden but its value is still read by the edit paths and passed
                    ' to the dialog; column 1 supplies the row id used by edit and delete.
                    dgVehicleDetail.Columns(5).Visible = False
                    dgVehicleDetail.Columns(2).HeaderText = MessageCatalog.GetMessage(634, ResourceStrings.StringTable.GetString(216216))
                    dgVehicleDetail.Columns(3).HeaderText = MessageCatalog.GetMessage(635, ResourceStrings.StringTable.GetString(216220))
                    dgVehicleDetail.Columns(4).HeaderText = MessageCatalog.GetMessage(636, ResourceStrings.StringTable.GetString(216224))
                    dgVehicleDetail.Columns(2).Width = 90
                    dgVehicleDetail.Columns(3).Width = 90
                    dgVehicleDetail.Columns(4).Width = SalesHelpers.CalculateGridRemainingWidth(dgVehicleDetail, 4, 3)
                    chkAllVehicle.Enabled = Not (dgVehicleDetail.RowCount = 0)
                    ' Edit and delete share one enabled state, so both are off on an empty grid.
                    If dgVehicleDetail.RowCount = 0 Then
                        btnVehicleEdit.Enabled = ButtonEnabled.False
                    Else
                        btnVehicleEdit.Enabled = ButtonEnabled.True
                    End If
                    btnVehicleDelete.Enabled = btnVehicleEdit.Enabled
                End If
            End If
        Catch ex
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(216228), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "EditVehicle"
    ''' <summary>
    ''' Opens the vehicle dialog for the first selected row, passing its column 1 and column 5
    ''' values, and reselects a row after the reload.
    ''' </summary>
    Private Sub EditVehicle(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVehicleEdit.Click
        Dim masterAID As Integer
        Dim ex As Exception
        Try
            If dgVehicleDetail.SelectedRows.Count > 0 Then
                ' The index is saved first so the same position can be reselected after
                ' LoadVehicles rebinds the grid.
                _selectedRowIndex = dgVehicleDetail.SelectedRows(0).Index
            End If
            If _bookingType = 0 Or _bookingType = 1 Then
                masterAID = _primaryRateId
                If My.Forms.VehicleDetailsForm.ShowVehicleDialog(_reservationNo, ResourceStrings.StringTable.GetString(216108), CInt(Val(dgVehicleDetail.SelectedRows(0).Cells(1).Value.ToString)), CInt(Val(dgVehicleDetail.SelectedRows(0).Cells(5).Value.ToString)), masterAID, _bookingType) Then
                    LoadVehicles(False)
                    HasChanges = True
                End If
            ElseIf _bookingType = 2 Then
                ' As in the add handler, type 2 with a positive _tertiaryRateId and negative
                ' _reservationId is passed to the dialog as type 3.
                If _tertiaryRateId > 0 And _reservationId < 0 Then
                    masterAID = _tertiaryRateId
                    If My.Forms.VehicleDetailsForm.ShowVehicleDialog(_reservationNo, ResourceStrings.StringTable.GetString(216112), CInt(Val(dgVehicleDetail.SelectedRows(0).Cells(1).Value.ToString)), CInt(Val(dgVehicleDetail.SelectedRows(0).Cells(5).Value.ToString)), masterAID, 3) Then
                        LoadVehicles(False)
                        HasChanges = True
                    End If
                Else
                    masterAID = _reservationId
                    If My.Forms.VehicleDetailsForm.ShowVehicleDialog(_reservationNo, ResourceStrings.StringTable.GetString(216116), CInt(Val(dgVehicleDetail.SelectedRows(0).Cells(1).Value.ToString)), CInt(Val(dgVehicleDetail.SelectedRows(0).Cells(5).Value.ToString)), masterAID, 2) Then
                        LoadVehicles(False)
                        HasChanges = True
                    End If
                End If

            ElseIf _bookingType = 3 Then
                masterAID = _tertiaryRateId
                If My.Forms.VehicleDetailsForm.ShowVehicleDialog(_reservationNo, ResourceStrings.StringTable.GetString(216120), CInt(Val(dgVehicleDetail.SelectedRows(0).Cells(1).Value.ToString)), CInt(Val(dgVehicleDetail.SelectedRows(0).Cells(5).Value.ToString)), masterAID, _bookingType) Then
                    LoadVehicles(False)
                    HasChanges = True
                End If
            End If
            My.Forms.VehicleDetailsForm = Nothing
            ' Reselects by saved index, not by id, so whichever row sits at that position after
            ' the reload becomes selected.
            If dgVehicleDetail.Rows.Count > 0 Then
                SalesHelpers.SelectRowAndCell(dgVehicleDetail, _selectedRowIndex)
            End If

        Catch ex
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(216124), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "OnVehicleCellClick"
    ''' <summary>
    ''' Keeps the select-all box in step when a row checkbox in column 0 is clicked; header clicks
    ''' (row -1) and clicks before loading finishes are ignored.
    ''' </summary>
    Private Sub OnVehicleCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgVehicleDetail.CellClick
        Dim ex As Exception
        Try
            If _isLoaded = False Or e.RowIndex = -1 Then
                Exit Sub
            End If
            Dim iCol As Integer = e.ColumnIndex
            If iCol = 0 Then
                ' The flag makes OnSelectAllVehiclesChanged return early, so setting chkAllVehicle
                ' here updates only the header box and does not rewrite the row checkboxes.
                _isLateCheckOut = True
                ' EditedFormattedValue includes the uncommitted edit from this click, unlike
                ' Value; when it is True the header box is cleared.
                If Me.dgVehicleDetail.Item(0, e.RowIndex).EditedFormattedValue = True Then
                    chkAllVehicle.Checked = False
                Else
                    ' Otherwise the committed checked count plus this row is compared with the row
                    ' count. Example: 4 rows with 3 counted gives 3 + 1 >= 4, so the box is
                    ' checked; with 2 counted it stays clear.
                    If SalesHelpers.CountCheckedRows(dgVehicleDetail) + 1 >= dgVehicleDetail.RowCount Then
                        chkAllVehicle.Checked = True
                    Else
                        chkAllVehicle.Checked = False
                    End If
                End If
                ' Reset after the header update so later user clicks on chkAllVehicle reach the
                ' grid again.
                _isLateCheckOut = False
            End If
        Catch ex
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(216232), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "ApplyCurrentVehicle"
    ''' <summary>
    ''' Double-clicking the grid opens the vehicle dialog for CurrentRow, passing its column 1 and
    ''' column 5 values; unlike EditVehicle it uses the current row rather than the selection and
    ''' does not restore the position afterwards.
    ''' </summary>
    Private Sub ApplyCurrentVehicle(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgVehicleDetail.DoubleClick
        Dim iListIndex As Integer
        Try

            ' Nothing happens before loading finishes or when no row is current.
            If _isLoaded = False Or dgVehicleDetail.CurrentRow Is Nothing Then
                Exit Sub
            End If
            If _bookingType = 0 Or _bookingType = 1 Then
                iListIndex = _primaryRateId
                If My.Forms.VehicleDetailsForm.ShowVehicleDialog(_reservationNo, ResourceStrings.StringTable.GetString(216236), _
                                                             CInt(Val(dgVehicleDetail.Item(1, _
                                                            dgVehicleDetail.CurrentRow.Index).Value.ToString)), _
                                                             CInt(Val(dgVehicleDetail.Item(5, _
                                                            dgVehicleDetail.CurrentRow.Index).Value.ToString)), iListIndex, _bookingType) Then
                    LoadVehicles(False)
                    HasChanges = True
                End If

            ElseIf _bookingType = 2 Then
                If _tertiaryRateId > 0 And _reservationId < 0 Then
                    iListIndex = _tertiaryRateId
                    If My.Forms.VehicleDetailsForm.ShowVehicleDialog(_reservationNo, ResourceStrings.StringTable.GetString(216240), _
                             CInt(Val(dgVehicleDetail.Item(1, _
                             dgVehicleDetail.CurrentRow.Index).Value.ToString)), _
                             CInt(Val(dgVehicleDetail.Item(5, _
                             dgVehicleDetail.CurrentRow.Index).Value.ToString)), iListIndex, 3) Then
                        LoadVehicles(False)
                        HasChanges = True
                    End If
                Else
                    iListIndex = _reservationId
                    If My.Forms.VehicleDetailsForm.ShowVehicleDialog(_reservationNo, ResourceStrings.StringTable.GetString(216244), _
                             CInt(Val(dgVehicleDetail.Item(1, _
                             dgVehicleDetail.CurrentRow.Index).Value.ToString)), _
                             CInt(Val(dgVehicleDetail.Item(5, _
                             dgVehicleDetail.CurrentRow.Index).Value.ToString)), iListIndex, 2) Then
                        LoadVehicles(False)
                        HasChanges = True
                    End If
                End If

            ElseIf _bookingType = 3 Then
                iListIndex = _tertiaryRateId
                If My.Forms.VehicleDetailsForm.ShowVehicleDialog(_reservationNo, ResourceStrings.StringTable.GetString(216248), _
                             CInt(Val(dgVehicleDetail.Item(1, _
                             dgVehicleDetail.CurrentRow.Index).Value.ToString)), _
                             CInt(Val(dgVehicleDetail.Item(5, _
                             dgVehicleDetail.CurrentRow.Index).Value.ToString)), iListIndex, 3) Then
                    LoadVehicles(False)
                    HasChanges = True
                End If
            End If

            ' Disposed here too so the next double-click or button press opens a fresh dialog.
            My.Forms.VehicleDetailsForm = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(216252), ex.Message, "")
        End Try

    End Sub
#End Region

#Region "OnSelectAllVehiclesChanged"
    ''' <summary>
    ''' Copies the select-all box's CheckState into column 0 of the vehicle grid through
    ''' SalesHelpers.SetColumnChecked, unless the change was made by OnVehicleCellClick while
    ''' _isLateCheckOut was set.
    ''' </summary>
    Private Sub OnSelectAllVehiclesChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllVehicle.CheckedChanged

        Dim ex As Exception

        Try
            If _isLateCheckOut = True Then
                Exit Sub
            End If
            SalesHelpers.SetColumnChecked(dgVehicleDetail, chkAllVehicle.CheckState, 0)
        Catch ex
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(216256), ex.Message, "")
        End Try
    End Sub
#End Region

End Class
