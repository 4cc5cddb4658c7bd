' Handles the guest check-in form's events for the document and vehicle grids, the email, address
' and phone selectors, stay length and plan validation, and step navigation. Grid double-clicks
' and add/edit buttons open a GuestDocumentForm or VehicleDetailsForm dialog keyed by _bookingId
' and row ids, and reload the grid only when the dialog returns True; the bulk buttons act on rows
' whose column 0 is checked. Contact menu items store a slot selector (_buildingId,
' _addressFieldIndex, _hours) that the matching button handlers later pass to GuestFormModule
' along with the shared CheckInInfo store. _isValid stops the select-all handlers while a cell
' click syncs chkAll, and _vehicleCount holds the current wizard step, which btnNext advances
' after per-step checks and btnBack lowers.
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Ribbon
Imports ZALDETIA.Libraries
Imports PRITALOR
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Web
Imports System.Web.Services.Protocols
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Docking
Imports ComponentFactory.Krypton.Workspace

Partial Public Class GuestCheckInForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "funtion"
    Private Sub OnDocumentTypeCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDocumentType.CellClick
        Try
            ' Header clicks report RowIndex -1 and have no cell to read, and events raised before
            ' _isLoaded is set are ignored. Or evaluates both sides, which is harmless here.
            If Not _isLoaded Or e.RowIndex = -1 Then
                Exit Sub
            End If
            If e.ColumnIndex = 0 Then
                ' _isValid is raised around the chkAll assignments so that SyncDocumentTypeChecks,
                ' which exits while _isValid is True, does not copy the select-all state back onto
                ' every row. It is lowered again afterwards so that a direct click on chkAll still
                ' propagates.
                _isValid = True
                ' A clicked cell whose edited value reads True clears the select-all box.
                If dgDocumentType(0, e.RowIndex).EditedFormattedValue = True Then
                    chkAll.Checked = False
                ElseIf SalesHelpers.CountCheckedRows(dgDocumentType) + 1 >= dgDocumentType.Rows.Count Then
                    chkAll.Checked = True
                Else
                    chkAll.Checked = False
                End If
                _isValid = False
            End If
        Catch ex As Exception
            AppState.HandleError(_errorContext + "dgDocumentType.CellClick", ex.Message, "")
        End Try
    End Sub

    Private Sub SaveDocumentTypeDetail(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDocumentType.DoubleClick
        Try
            If Not _isLoaded Or dgDocumentType.CurrentRow Is Nothing Then
                Exit Sub
            End If
            ' _childCount is passed to the dialog as the row-position argument.
            Dim tmpRowCurrentRowPosition As Integer = _childCount

            ' Column 1 and cell 4 of the current row become the two ids for the dialog. Val reads
            ' only a leading number, so "12x" gives 12 and non-numeric text gives 0. A Nothing
            ' cell value makes ToString throw, and that exception goes to HandleError.
            If My.Forms.GuestDocumentForm.ShowPaymentDialog(_bookingId, _
                                                            Resources2.StringTable.GetString2(223940), _
                                                            CInt(Val(dgDocumentType(1, dgDocumentType.CurrentRow.Index).Value.ToString)), _
                                                            CInt(Val(dgDocumentType.Rows(dgDocumentType.CurrentRow.Index).Cells(4).Value.ToString)), _
                                                            tmpRowCurrentRowPosition, _
                                                            0, _
                                                            0, _
                                                            Nothing, Nothing, Nothing, _
                                                            0) Then
                ' The grid is reloaded only when the dialog reports success, so a cancelled dialog
                ' leaves the rows as they were.
                Call LoadDocumentGrid(False)
            End If

            My.Forms.DocumentTypeForm = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorContext + "dgDocumentType.DoubleClick", ex.Message, "")
        End Try
    End Sub


    Private Sub SyncDocumentTypeChecks(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            ' _isValid is True only while OnDocumentTypeCellClick is adjusting chkAll. In that
            ' case the rows already hold the intended state and must not be overwritten.
            If _isValid Then
                Exit Sub
            End If
            ' Every row's column 0 is set to chkAll's state, checking or clearing all documents at
            ' once.
            SalesHelpers.SetColumnChecked(dgDocumentType, chkAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(_errorContext + "chkAll.CheckedChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub SetBusinessEmail(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmBusinessEmail.Click
        Try
            ' The email slots map to CheckInInfo indices 71, 72 and 73. The same selector is kept
            ' in _buildingId for the later email handlers.
            _buildingId = 1
            btnEmail.Text = tsmBusinessEmail.Text & ":"
            txtEmail.Text = CheckInInfo(71)
            ' When the chosen slot has no stored address, the cursor is moved into the box so the
            ' user can type one straight away.
            If txtEmail.Text = "" Then txtEmail.Focus()
            Call ShowEmailAddress(0)
            Call UpdatePrimaryEmailCheck()
        Catch ex As Exception
            AppState.HandleError(_errorContext + "tsmBusinessEmail.Click", ex.Message, "")
        End Try
    End Sub

    Private Sub SetHomeEmail(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmHomeEmail.Click
        Try
            ' This is slot 2, which reads CheckInInfo(72). It otherwise follows the same steps as
            ' SetBusinessEmail.
            _buildingId = 2
            btnEmail.Text = tsmHomeEmail.Text & ":"
            txtEmail.Text = CheckInInfo(72)
            If txtEmail.Text = "" Then txtEmail.Focus()
            Call ShowEmailAddress(0)
            Call UpdatePrimaryEmailCheck()
        Catch ex As Exception
            AppState.HandleError(_errorContext + "tsmHomeEmail.Click", ex.Message, "")
        End Try
    End Sub

    Private Sub SetOtherEmail(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOtherEmail.Click
        Try
            ' This is slot 3, which reads CheckInInfo(73). It otherwise follows the same steps as
            ' SetBusinessEmail.
            _buildingId = 3
            btnEmail.Text = tsmOtherEmail.Text & ":"
            txtEmail.Text = CheckInInfo(73)
            If txtEmail.Text = "" Then txtEmail.Focus()
            Call ShowEmailAddress(0)
            Call UpdatePrimaryEmailCheck()
        Catch ex As Exception
            AppState.HandleError(_errorContext + "tsmOtherEmail.Click", ex.Message, "")
        End Try
    End Sub

    Private Sub SetBusinessAddress(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmBusinessAdd.Click
        Try
            ' _addressFieldIndex chooses which stored address set ShowAddressFields loads from
            ' CheckInInfo. LookupAddresses later saves to that same index, so it must be set
            ' before the fields are filled.
            _addressFieldIndex = 1
            btnAddress.Text = tsmBusinessAdd.Text & ":"
            Call ShowAddressFields(CheckInInfo, _addressFieldIndex)
            ' This fills blanks, recolours the fields and updates the menu checks and the primary
            ' check for the newly selected set. The order is the same as in the Home and Other
            ' handlers.
            Call FillEmptyAddressFields()
            Call UpdateAddressMenuChecks(0)
            Call UpdateAddressColors()
            Call UpdatePrimaryAddressCheck()
        Catch ex As Exception
            AppState.HandleError(_errorContext + "tsmBusinessAdd.Click", ex.Message, "")
        End Try
    End Sub

    Private Sub SetHomeAddress(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmHomeAdd.Click
        Try
            ' This is address set 2. The sequence is identical to SetBusinessAddress.
            _addressFieldIndex = 2
            btnAddress.Text = tsmHomeAdd.Text & ":"
            Call ShowAddressFields(CheckInInfo, _addressFieldIndex)
            Call FillEmptyAddressFields()
            Call UpdateAddressMenuChecks(0)
            Call UpdateAddressColors()
            Call UpdatePrimaryAddressCheck()
        Catch ex As Exception
            AppState.HandleError(_errorContext + "tsmHomeAdd.Click", ex.Message, "")
        End Try
    End Sub

    Private Sub SetOtherAddress(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOtherAdd.Click
        Try
            ' This is address set 3. The sequence is identical to SetBusinessAddress.
            _addressFieldIndex = 3
            btnAddress.Text = tsmOtherAdd.Text & ":"
            Call ShowAddressFields(CheckInInfo, _addressFieldIndex)
            Call FillEmptyAddressFields()
            Call UpdateAddressMenuChecks(0)
            Call UpdateAddressColors()
            Call UpdatePrimaryAddressCheck()
        Catch ex As Exception
            AppState.HandleError(_errorContext + "tsmOtherAdd.Click", ex.Message, "")
        End Try
    End Sub

    Private Sub SetOtherPhone(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOtherPhoneNo.Click
        Try
            ' _hours selects phone slot 8 here. BuildGuestPhone composes the number from
            ' CheckInInfo for that slot, and LookupPhoneNumbers later saves against the same
            ' value.
            _hours = 8
            btnPhone.Text = tsmOtherPhoneNo.Text & ":"
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(CheckInInfo, _hours)
            Call UpdatePhoneMenuChecks(0)
            Call UpdatePrimaryPhoneCheck()
        Catch ex As Exception
            AppState.HandleError(_errorContext + "tsmOtherPhoneNo_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub SetOtherFax(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOtherFaxNo.Click
        Try
            ' Slot 9 uses the same steps as SetOtherPhone. The btnPhone caption takes the fax menu
            ' text so the saved label follows the selection.
            _hours = 9
            btnPhone.Text = tsmOtherFaxNo.Text & ":"
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(CheckInInfo, _hours)
            Call UpdatePhoneMenuChecks(0)
            Call UpdatePrimaryPhoneCheck()
        Catch ex As Exception
            AppState.HandleError(_errorContext + "tsmOtherFaxNo_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub SaveVehicleDetail(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgVehicleDetail.DoubleClick
        Try
            If Not _isLoaded Or dgVehicleDetail.CurrentRow Is Nothing Then
                Exit Sub
            End If
            ' The behaviour matches the document double-click, but cell 5 of the current row
            ' carries the second id here, and a True result reloads the vehicle grid.
            Dim tmpRowCurrentRowPosition As Integer = _childCount
            If My.Forms.VehicleDetailsForm.ShowVehicleDialog(_bookingId, Resources2.StringTable.GetString2(224016), CInt(Val(dgVehicleDetail(1, dgVehicleDetail.CurrentRow.Index).Value.ToString)), CInt(Val(dgVehicleDetail.Rows(dgVehicleDetail.CurrentRow.Index).Cells(5).Value.ToString)), tmpRowCurrentRowPosition, 0) Then
                Call LoadVehicleGrid(False)
            End If
            My.Forms.DocumentTypeForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorContext + "dgVehicleDetail_DoubleClick", ex.Message, "")
        End Try
    End Sub

    Private Sub SyncVehicleChecks(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllVehicle.CheckedChanged
        Try
            ' This uses the same _isValid guard as SyncDocumentTypeChecks, so a select-all change
            ' is pushed to the vehicle rows only when _isValid is False.
            If _isValid Then
                Exit Sub
            End If
            SalesHelpers.SetColumnChecked(dgVehicleDetail, chkAllVehicle.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(_errorContext + "chkAllVehicle.CheckedChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub UpdateOutDate(ByVal sender As Object, ByVal e As System.EventArgs) Handles nduNoOfDays.ValueChanged
        Try
            If Not _isLoaded Then
                Exit Sub
            End If
            ' The check-out date equals the check-in date plus the day count, keeping the time of
            ' day. For example, an in-date of the 10th at 14:00 plus 3 days gives the 13th at
            ' 14:00.
            dtpOutDate.Value = dtpInDate.Value.AddDays(Convert.ToDouble(nduNoOfDays.Value))
            ' The plan list is reloaded after every change to the stay length.
            LoadPlanTypes()
        Catch ex As Exception
            AppState.HandleError(_errorContext + "nduNoOfDays_ValueChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub UpdateGuestCount(ByVal sender As Object, ByVal e As System.EventArgs) Handles nduNoofGuest.ValueChanged
        Try
            If Not _isLoaded Then
                Exit Sub
            End If
            If nduNoofGuest.Enabled Then
                ' The guest count is stored as text in CheckInInfo(102), and only while the
                ' spinner is enabled. Value changes made while it is disabled are not recorded.
                CheckInInfo(102) = CStr(nduNoofGuest.Value)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorContext + "nduNoOfGuest_ValueChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub PlanTypeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPlanType.SelectedIndexChanged
        Try
            ' SuppressComboEvents skips changes raised while the list is being filled, and a
            ' Nothing SelectedValue has no plan id to convert.
            If Not _isLoaded Or AppState.SuppressComboEvents Or cboPlanType.SelectedValue Is Nothing Then
                Exit Sub
            End If

            ' ComputeRoundedAmount is called first with the plan id, and _booking.CountryCode is
            ' then read as the plan's day figure. ResolveDateRangeDays turns that figure into days
            ' from the check-in date.
            _booking.ComputeRoundedAmount(CInt(cboPlanType.SelectedValue))
            Dim noOfDayOneCombo As Integer = _booking.CountryCode

            txtPlanDays.Text = CStr(SalesHelpers.ResolveDateRangeDays(dtpInDate.Value, noOfDayOneCombo))


            ' The stay length must be a whole multiple of the plan length. For example, stay 6
            ' with plan 3 passes (6 mod 3 = 0), stay 7 with plan 3 fails with the second message,
            ' and stay 2 with plan 3 fails with the first message because the plan is longer than
            ' the stay.
            If Val(nduNoOfDays.Value) Mod Val(txtPlanDays.Text) <> 0 Then
                If Val(txtPlanDays.Text) > Convert.ToDouble(nduNoOfDays.Value) Then
                    ' A string-table token in the localized message is replaced with
                    ' AppState.ContactEmail before it is shown.
                    zaldetiaMsgBox.Show(Localizer.GetMessage(1163, Resources2.StringTable.GetString2(224036)).Replace(Resources2.StringTable.GetString2(224040), AppState.ContactEmail), AppState.AppTitle, MessageBoxIcon.Warning)
                Else
                    zaldetiaMsgBox.Show(Localizer.GetMessage(1164, Resources2.StringTable.GetString2(224044)).Replace(Resources2.StringTable.GetString2(224048), AppState.ContactEmail), AppState.AppTitle, MessageBoxIcon.Warning)
                End If
                ' A rejected choice restores the combo text to _remark, the last accepted plan,
                ' and the method leaves before ApplyPlanType runs.
                cboPlanType.Text = _remark
                Exit Sub
            End If

            ' Only a plan that passed the multiple check is applied, and its text is then
            ' remembered in _remark so that later rejections can revert to it.
            _booking.ApplyPlanType(CInt(cboPlanType.SelectedValue))
            _remark = cboPlanType.Text
        Catch ex As Exception
            AppState.HandleError(_errorContext + "cboPlanType_SelectedIndexChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub RefreshPlanSummary(ByVal sender As Object, ByVal e As System.EventArgs) Handles nduNoOfHours.ValueChanged
        Try
            If Not _isLoaded Then
                Exit Sub
            End If
            ' A change to the hour count recomputes the check-out date and time, and does nothing
            ' before _isLoaded is set.
            UpdateCheckOutDateTime()
        Catch ex As Exception
            AppState.HandleError(_errorContext + "nduNoOfHours_ValueChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub RemoveDocumentTypes(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDocumentAdd.Click
        Try
            ' This handler opens the add dialog. The rows are counted first, and the count is
            ' passed to the dialog through SetCardMode before it is shown.
            Dim tmpLastNo As Integer = _childCount
            Dim tmpTotal As Integer = 0
            For i As Integer = 0 To dgDocumentType.RowCount - 1
                ' A row is counted when its named column equals a value read from the string
                ' table.
                If dgDocumentType(Resources2.StringTable.GetString2(224060), i).Value = Resources2.StringTable.GetString2(224064) Then
                    tmpTotal = tmpTotal + 1
                End If
            Next
            My.Forms.GuestDocumentForm.SetCardMode(tmpTotal)
            ' Id 0 and -1 ask the dialog for a new entry instead of an existing row.
            If My.Forms.GuestDocumentForm.ShowPaymentDialog(_bookingId, _
                                                            Resources2.StringTable.GetString2(224068), _
                                                            0, _
                                                            -1, _
                                                            tmpLastNo, _
                                                            0, _
                                                            0, _
                                                            Nothing, Nothing, Nothing, _
                                                            0) Then
                Call LoadDocumentGrid(False)
                ' After the reload, the last row is selected, but only when rows exist, because
                ' RowCount - 1 would be -1 on an empty grid.
                If dgDocumentType.RowCount > 0 Then
                    SalesHelpers.SelectRowAndCell(dgDocumentType, dgDocumentType.RowCount - 1)
                End If
            End If
            My.Forms.DocumentTypeForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorContext + "btnDocumentAdd_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub RemoveSelectedDocumentType(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDocumentEdit.Click
        Try
            ' This is the edit path. It uses the same row count and SetCardMode call as the add
            ' handler, but it takes the ids from the first selected row.
            Dim tmpLastNo As Integer = _childCount
            Dim tmpTotal As Integer = 0
            For i As Integer = 0 To dgDocumentType.RowCount - 1
                If dgDocumentType(Resources2.StringTable.GetString2(224076), i).Value = Resources2.StringTable.GetString2(224080) Then
                    tmpTotal = tmpTotal + 1
                End If
            Next
            My.Forms.GuestDocumentForm.SetCardMode(tmpTotal)
            If My.Forms.GuestDocumentForm.ShowPaymentDialog(_bookingId, _
                                                            Resources2.StringTable.GetString2(224084), _
                                                            CInt(Val(dgDocumentType.SelectedRows(0).Cells(1).Value.ToString)), _
                                                            CInt(Val(dgDocumentType.SelectedRows(0).Cells(4).Value.ToString)), _
                                                            tmpLastNo, _
                                                            0, _
                                                            0, _
                                                            Nothing, Nothing, Nothing, _
                                                            0) Then
                Call LoadDocumentGrid(False)
                If dgDocumentType.RowCount > 0 Then
                    SalesHelpers.SelectRowAndCell(dgDocumentType, dgDocumentType.RowCount - 1)
                End If
            End If
            My.Forms.DocumentTypeForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorContext + "btnDocumentEdit_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub PrintSelectedDocumentTypes(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDocumentDelete.Click
        ' Moving focus to chkAll and pumping messages lets the grid commit a checkbox edit that is
        ' still pending, so that Value reflects the user's last click before the rows are read.
        chkAll.Focus()
        Application.DoEvents()
        Dim i As Integer
        Dim tmpTicket As PaymentRecord2
        Try
            ' When no row is checked, a warning is shown and nothing is confirmed or sent.
            If SalesHelpers.CountCheckedRows(dgDocumentType) = 0 Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(1130, Resources2.StringTable.GetString2(224092)), AppState.AppTitle, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(224096), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            ' A single PaymentRecord2 is set up once with a transaction type and then reused for
            ' every checked row.
            tmpTicket = New PaymentRecord2
            tmpTicket.SetTransactionType(Resources2.StringTable.GetString2(224100))
            For i = 0 To dgDocumentType.Rows.Count - 1
                If dgDocumentType(0, i).Value = True Then
                    ' For each checked row, the id in column 1 is passed to SendTemplateMail, and
                    ' the grid is reloaded only after the loop finishes.
                    tmpTicket.SendTemplateMail(CInt(Val(dgDocumentType(1, i).Value.ToString)))
                End If
            Next
            Call LoadDocumentGrid(False)
            tmpTicket = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorContext + "btnDocumentDelete_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub DeleteVehicleRecord(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVehicleAdd.Click
        Try
            Dim tmpLastNo As Integer = _childCount
            ' Id 0 and -1 open the vehicle dialog for a new entry. Afterwards the default instance
            ' is set to Nothing so that the next My.Forms access builds a fresh form.
            If My.Forms.VehicleDetailsForm.ShowVehicleDialog(_bookingId, Resources2.StringTable.GetString2(224108), 0, -1, tmpLastNo, 0) Then
                Call LoadVehicleGrid(False)
            End If
            My.Forms.VehicleDetailsForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorContext + "btnVehicleAdd_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub DeleteSelectedVehicle(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVehicleEdit.Click
        Try
            Dim tmpLastNo As Integer = _childCount
            ' The ids come from cells 1 and 5 of the first selected row, so at least one row must
            ' be selected. Unlike the add handler, this path keeps the form instance.
            If My.Forms.VehicleDetailsForm.ShowVehicleDialog(_bookingId, Resources2.StringTable.GetString2(224116), CInt(Val(dgVehicleDetail.SelectedRows(0).Cells(1).Value.ToString)), CInt(Val(dgVehicleDetail.SelectedRows(0).Cells(5).Value.ToString)), tmpLastNo, 0) Then
                Call LoadVehicleGrid(False)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorContext + "btnVehicleEdit_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub PrintSelectedVehicles(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVehicleDelete.Click
        ' As with the document grid, focus is moved to chkAllVehicle first so that a pending
        ' checkbox edit is committed before the checks are read.
        chkAllVehicle.Focus()
        Application.DoEvents()
        Dim i As Integer
        Dim tmpTicket As CustomerRecord
        Try
            If SalesHelpers.CountCheckedRows(dgVehicleDetail) = 0 Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(1130, Resources2.StringTable.GetString2(224124)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(224128), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            tmpTicket = New CustomerRecord
            ' One CustomerRecord is created with its Category set, and Delete is then called with
            ' the column 1 id of each checked row.
            tmpTicket.Category = Resources2.StringTable.GetString2(224132)
            For i = 0 To dgVehicleDetail.Rows.Count - 1
                If dgVehicleDetail(0, i).Value = True Then
                    tmpTicket.Delete(CInt(Val(dgVehicleDetail(1, i).Value.ToString)))
                End If
            Next
            Call LoadVehicleGrid(False)
            tmpTicket = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorContext + "btnVehicleDelete_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub GoToNextStep(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim tmpOption As Collections.Generic.Dictionary(Of String, String)
        Dim quotationRefer As Integer
        Dim tmpErrorMessage As String = ""
        Try
            tmpOption = New Generic.Dictionary(Of String, String)

            ' When btnNext's text matches this localized caption, the click saves the reservation
            ' instead of advancing a step, and the method returns before _vehicleCount changes.
            If btnNext.Text = Localizer.GetMessage(632, Resources2.StringTable.GetString2(224140)) Then
                Dim tmpRoomReservation As ReservationForm
                tmpRoomReservation = My.Forms.ReservationForm
                tmpRoomReservation.ConfirmationNo = Resources2.StringTable.GetString2(224144)
                tmpRoomReservation.SetText3(_bookingId)
                tmpRoomReservation.SetInt2(_microUnitId)

                ' The value read from TapeChartForm for _bookingId2 is the first argument of
                ' TrySaveRecord.
                quotationRefer = My.Forms.TapeChartForm.QueryReportValue(_bookingId2, 1)

                ' Only a successful save closes this form and opens the reservation at the
                ' check-in date. Whatever the result, the reference-date text is refreshed,
                ' BookingForm is released and the floor view is redrawn.
                If tmpRoomReservation.TrySaveRecord(quotationRefer, _bookingId2, _childCount, _
                     -1, -1, "system") Then
                    Me.Close()
                    tmpRoomReservation.OpenWithVisitDate(dtpInDate.Value, _bookingId2)
                End If

                AppState.ReferenceDateText = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                My.Forms.BookingForm = Nothing

                tmpRoomReservation = Nothing

                My.Forms.TapeChartForm.RefreshFloorView()
                Exit Sub
            End If

            ' _vehicleCount holds the current wizard step. Step 3 must pass ValidateCheckOutDate
            ' before the units are loaded and the unit-change handling is run.
            If _vehicleCount = 3 Then
                If Not (ValidateCheckOutDate()) Then
                    Exit Sub
                End If
                Call LoadUnits()
                Call HandleUnitChanged(sender, e)

            ElseIf _vehicleCount = 4 Then
                ' Step 4 needs a positive _bookingId2. Zero or a negative value shows a warning
                ' naming AppState.AppName and keeps the wizard on this step.
                If _bookingId2 < 1 Then

                    tmpErrorMessage = Localizer.GetMessage(1131, Resources2.StringTable.GetString2(224152))
                    tmpErrorMessage = Replace(tmpErrorMessage, Resources2.StringTable.GetString2(224156), AppState.AppName, 1, (-1))

                    zaldetiaMsgBox.Show(tmpErrorMessage, AppState.AppTitle, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                ' The reference date text and _bookingId2 become the named parameters for the
                ' scalar query that follows.
                tmpOption.Add(Resources2.StringTable.GetString2(224160), AppState.ReferenceDateText)
                tmpOption.Add(Resources2.StringTable.GetString2(224164), CStr(_bookingId2))
                ' This check runs only when no _microUnitId is set. A query result above zero
                ' blocks the step with a warning that fills in AppState.PrinterQueue and AppName.
                ' CDbl needs a numeric result, and anything else throws to HandleError.
                If _microUnitId <= 0 AndAlso CDbl(DatabaseModule.ExecuteScalarString(Resources2.StringTable.GetString2(224168) & 2 & Resources2.StringTable.GetString2(224172) & 3 & Resources2.StringTable.GetString2(224176), tmpOption)) > 0 Then
                    tmpErrorMessage = Localizer.GetMessage(1132, Resources2.StringTable.GetString2(224180))
                    tmpErrorMessage = Replace(tmpErrorMessage, Resources2.StringTable.GetString2(224184), AppState.PrinterQueue, 1, (-1))
                    tmpErrorMessage = Replace(tmpErrorMessage, Resources2.StringTable.GetString2(224188), AppState.AppName, 1, (-1))
                    zaldetiaMsgBox.Show(tmpErrorMessage, AppState.AppTitle, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                ' These three calls run in order only after both step 4 checks pass: the booking
                ' is recalculated first, the plan rate is applied to it, and the summary grid is
                ' then filled from the result.
                Call RecalculateBooking()
                Call ApplyPlanRate()
                Call FillSummaryGrid()
            End If

            ' Every step that is not stopped by a check advances by one, and steps other than 3
            ' and 4 advance without any check.
            _vehicleCount = _vehicleCount + 1
            ShowStepPanel(_vehicleCount)
            UpdateNavigationButtons()

        Catch ex As Exception
            AppState.HandleError(_errorContext + "btnNext_Click", ex.Message, "")
        Finally
            ' The parameter dictionary is released in Finally, so it is cleared on the early exits
            ' as well.
            tmpOption = Nothing
        End Try
    End Sub

    Private Sub GoToPreviousStep(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Try
            ' Step 1 is the lowest step, so Back does nothing while _vehicleCount is below 2.
            If _vehicleCount >= 2 Then
                _vehicleCount = _vehicleCount - 1
                ShowStepPanel(_vehicleCount)
                UpdateNavigationButtons()
            End If
        Catch ex As Exception
            AppState.HandleError(_errorContext + "btnBack_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub LookupFullName(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFullName.Click
        Try
            ' GuestFormModule moves the full-name parts between CheckInInfo and txtFullName, after
            ' which the name is rebuilt and its colour updated.
            Call GuestFormModule.TransferGuestFields(CheckInInfo, txtFullName, Resources2.StringTable.GetString2(224200))
            Call FillFullName()
            Call UpdateFullNameColor()
        Catch ex As Exception
            AppState.HandleError(_errorContext + "btnFullName_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub LookupCompanyName(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCompany.Click
        Try
            ' The company text box and CheckInInfo are passed to SaveGuestNotes, and nothing else
            ' on the form is refreshed.
            Call GuestFormModule.SaveGuestNotes(CheckInInfo, txtCompanyName)
        Catch ex As Exception
            AppState.HandleError(_errorContext + "btnCompany_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub LookupPhoneNumbers(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPhone.Click
        Dim i As Integer
        Try
            ' This saves against the slot held in _hours, using btnPhone's current caption.
            Call GuestFormModule.SaveGuestDetails(CheckInInfo, _hours, btnPhone.Text, txtPhoneNumber)
            ' The check marks for phone slots 1 through 9 are all refreshed, not only the current
            ' one, because the save may change what any slot holds.
            For i = 1 To 9
                UpdatePhoneMenuChecks(i)
            Next
        Catch ex As Exception
            AppState.HandleError(_errorContext + "btnPhone_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub LookupAddresses(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddress.Click
        Dim i As Integer
        Try
            ' This saves into the address set chosen by _addressFieldIndex and then reloads that
            ' same set into the fields. All three address menu checks are refreshed afterwards.
            Call GuestFormModule.SaveGuestContact(CheckInInfo, _addressFieldIndex, btnAddress)
            Call ShowAddressFields(CheckInInfo, _addressFieldIndex)
            Call FillEmptyAddressFields()
            Call UpdateAddressColors()
            For i = 1 To 3
                Call UpdateAddressMenuChecks(i)
            Next
        Catch ex As Exception
            AppState.HandleError(_errorContext + "btnAddress_Click", ex.Message, "")
        End Try
    End Sub

#End Region

End Class
