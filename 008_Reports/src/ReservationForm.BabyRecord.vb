' Saves edits from the baby-details grid to the BookingBabyDetails table, and handles the form's
' folio, report and payment menus. Editor controls such as txtMBRPhoneno and cboBloodGroup are
' shared by the mother and baby panels. Each control's Parent decides which grid it serves. Its
' Validating handler copies its text into column 2 of a grid row, then calls UpdateBabyRecord or
' SaveMotherCell to save it. Each menu handler calls ConfirmCheckIn, dispatches on SelectedIndex
' using the form's three ids, then resets the selection to -1 so the same item can be chosen
' again.
#Region " Imports "

Imports System.Data.SqlClient
Imports ZALDETIA.LanguageCapabilities.ServerSide
Imports ZALDETIA.LanguageCapabilities.SystemCapabilities
Imports ComponentFactory.Krypton.Toolkit

#End Region

Partial Public Class ReservationForm
  Inherits KryptonForm

#Region " Private Methods "

#Region " Data Grid related Methods "

  ''' <summary>
  ''' Runs when the baby grid validates and saves only the grid's active cell, and only when that
  ''' cell is in column 2. The row number picks the database column, so a row of 14 writes
  ''' BBD_BloodGroup. Row 3 (gender) is saved by its own direct statement. Rows with no mapping,
  ''' such as 4, 11, 16 or 29, leave _FieldName empty and nothing is saved.
  ''' </summary>
  Private Sub UpdateBabyRecord(sender As Object, e As System.EventArgs) Handles dgBaby.Validated
    Dim _Columnindex As Integer = 1
    Dim _Rowindex As Integer = 1
    Dim _FieldName As String = ""
    Dim _sSQl As String = ""
    Dim _dtConYN As Int32
    Dim _cmd As SqlCommand = Nothing
    Try
      ' With no baby in cboBabyNames there is no BBD_MBRCode to match, so nothing is saved.
      If cboBabyNames.Items.Count = 0 Then Exit Sub
      _Columnindex = dgBaby.ActiveCell.Col
      _Rowindex = dgBaby.ActiveCell.Row
      If _Columnindex = 2 Then
        Select Case _Rowindex

          Case 3
            ' Empty gender text leaves the stored value alone. "Male" becomes YesNoValue.Yes and
            ' any other text becomes No. The statement is concatenated, with quotes doubled, and
            ' matches on BBD_MBRCode alone. Because _FieldName stays empty here, the parameterized
            ' update below is skipped.
            If dgBaby.Cell(_Rowindex, _Columnindex).Text <> "" Then
              _dtConYN = IIf(dgBaby.Cell(_Rowindex, _Columnindex).Text = "Male", YesNoValue.Yes, YesNoValue.No)
              Call DatabaseModule.ExecuteCommand("Update BookingBabyDetails Set BBD_Gender=" & _dtConYN & " where BBD_MBRCode='" & Replace(Convert.ToString(cboBabyNames.SelectedValue), "'", "''") & "'")
            End If
          ' Row 4 has no column mapping, so it is never saved.
          Case 4

          Case 5
            _FieldName = "BBD_BirthWeight"
          Case 6
            _FieldName = "BBD_BirthDateTime"
          Case 9
            _FieldName = "BBD_DoctorName"
          Case 8
            _FieldName = "BBD_HospitalName"
          Case 12
            _FieldName = "BBD_BirthCertificateNumber"
          Case 13
            _FieldName = "BBD_TypeofFeeding"
          Case 14
            _FieldName = "BBD_BloodGroup"
          Case 15
            _FieldName = "BBD_Remarks"
          Case 17
            _FieldName = "BBD_MBRAddressLine1"
          Case 18
            _FieldName = "BBD_MBRAddressLine2"
          Case 19
            _FieldName = "BBD_MBRPinCode"
          Case 20
            _FieldName = "BBD_MBRCityTown"
          Case 21
            _FieldName = "BBD_MBRState"
          Case 22
            _FieldName = "BBD_MBRCountry"
          Case 23
            _FieldName = "BBD_MBRTelephoneNo"
          Case 24
            _FieldName = "BBD_MBRMobileNo"
          Case 25
            _FieldName = "BBD_MBREmailID"
          Case 26
            _FieldName = "BBD_HouseNo"
          Case 27
            _FieldName = "BBD_BuildingName"
          Case 28
            _FieldName = "BBD_CrossRoadName"
          Case 30
            _FieldName = "BBD_StreetName"
          Case 31
            _FieldName = "BBD_LocalityName"
          Case 32
            _FieldName = "BBD_KoodiNo"
          Case 33
            _FieldName = "BBD_NakshatraNo"
          Case 7
            _FieldName = "BBD_NameofImmJewishSect"
          Case 10
            _FieldName = "BBD_NameofJewishMohel"
        End Select


        ' Only the column name is concatenated into the SQL, and it always comes from the fixed
        ' list above. The value, change flag, baby code and record id are passed as parameters.
        If _FieldName <> "" Then
          _sSQl = "Update" & ASIPH & "BookingBabyDetails Set " & _
                _FieldName & " = @" & g_ValueParam & ", BBD_BookingChangedYN = @BBD_BookingChangedYN" & _
                " Where BBD_MBRCode = @BBD_MBRCode" & " And BBD_RecordID = @BBD_RecordID"

          _cmd = New SqlCommand
          With _cmd
            .Parameters.Clear()
            .CommandType = CommandType.Text
            .CommandText = _sSQl
            .Connection = AppState.DbConnection

            ' For the birth date row, non-empty text is normalised through
            ' DateFormatting.FormatDate. An empty cell stores DBNull, which clears the column
            ' instead of writing an empty string.
            If _Rowindex = 6 Then
              If dgBaby.Cell(_Rowindex, _Columnindex).Text <> "" Then
                .Parameters.AddWithValue(g_ValueParam, DateFormatting.FormatDate(dgBaby.Cell(_Rowindex, _Columnindex).Text, False, True, True))
              Else
                .Parameters.AddWithValue(g_ValueParam, System.DBNull.Value)
              End If
            ElseIf _Rowindex = 9 Then
              ' Row 9 takes its value from the selected value of cboMohilName, not from the cell
              ' text.
              .Parameters.AddWithValue(g_ValueParam, cboMohilName.SelectedValue)
            Else
              .Parameters.AddWithValue(g_ValueParam, dgBaby.Cell(_Rowindex, _Columnindex).Text)
            End If
            ' The change flag is true only when the form holds a positive id and row 0 of the
            ' column holds a positive number. Val returns 0 for text that is not a number. For
            ' example, _reservationId 5 with row 0 "2" sets g_True, while row 0 "" sets g_False.
            If _tertiaryRateId > 0 Or _reservationId > 0 Or _primaryRateId > 0 Then
              If Val(dgBaby.Cell(0, _Columnindex).Text) > 0 Then
                .Parameters.AddWithValue("@BBD_BookingChangedYN", g_True)
              Else
                .Parameters.AddWithValue("@BBD_BookingChangedYN", g_False)

              End If
            Else
              .Parameters.AddWithValue("@BBD_BookingChangedYN", g_False)
            End If
            .Parameters.AddWithValue("@BBD_MBRCode", Convert.ToString(cboBabyNames.SelectedValue))
            ' The record id is the current reservation number sent as a string.
            .Parameters.AddWithValue("@BBD_RecordID", CStr(_reservationNo) & "")
            .ExecuteNonQuery()
          End With
        End If
      End If
    Catch ex As Exception
      ' Errors are reported and swallowed, so a failed save does not stop the grid's validation.
      AppState.HandleError(_errorPrefix + ": To Save Baby Details ", ex.Message, "")
    Finally
      ' Runs on success and on failure alike, clearing the parameters and dropping the command
      ' reference.
      If Not _cmd Is Nothing Then
        _cmd.Parameters.Clear()
        _cmd = Nothing
      End If
    End Try
  End Sub


  ''' <summary>
  ''' Enter moves focus back to whichever grid currently hosts the shared phone textbox, then sends
  ''' g_Tab to move on from there.
  ''' </summary>
  Private Sub OnPhoneNumberKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMBRPhoneno.KeyDown

    If e.KeyCode = Keys.Return Then
      If txtMBRPhoneno.Parent Is hgMother.Panel Then
        Me.dgMonther.Focus()
      Else
        Me.dgBaby.Focus()

      End If
      System.Windows.Forms.SendKeys.Send(g_Tab)
    End If

  End Sub

  ''' <summary>
  ''' Copies the phone text into column 2 of the owning grid's active row, but only for the rows
  ''' listed. Empty text or an unlisted row leaves the cell as it was, but the save below still
  ''' runs.
  ''' </summary>
  Private Sub OnPhoneNumberValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMBRPhoneno.Validating

    If txtMBRPhoneno.Parent Is hgMother.Panel Then
      If txtMBRPhoneno.Text <> "" Then
        Select Case dgMonther.ActiveCell.Row
          Case 13
            dgMonther.Cell(13, 2).Text = txtMBRPhoneno.Text
          Case 12
            dgMonther.Cell(12, 2).Text = txtMBRPhoneno.Text
          Case 24
            dgMonther.Cell(24, 2).Text = txtMBRPhoneno.Text
          Case 20
            dgMonther.Cell(20, 2).Text = txtMBRPhoneno.Text
          Case 14
            dgMonther.Cell(14, 2).Text = txtMBRPhoneno.Text
          Case 38
            dgMonther.Cell(38, 2).Text = txtMBRPhoneno.Text
          Case 37
            dgMonther.Cell(37, 2).Text = txtMBRPhoneno.Text
        End Select
      End If
      ' SaveMotherCell runs whether or not a cell was written above.
      Call SaveMotherCell(sender, e)
    Else
      If txtMBRPhoneno.Text <> "" Then
        Select Case dgBaby.ActiveCell.Row
          Case 8
            dgBaby.Cell(8, 2).Text = txtMBRPhoneno.Text
          Case 13
            dgBaby.Cell(13, 2).Text = txtMBRPhoneno.Text
          Case 15
            dgBaby.Cell(15, 2).Text = txtMBRPhoneno.Text
          Case 32
            dgBaby.Cell(32, 2).Text = txtMBRPhoneno.Text
          Case 33
            dgBaby.Cell(33, 2).Text = txtMBRPhoneno.Text
          Case 10
            dgBaby.Cell(10, 2).Text = txtMBRPhoneno.Text

        End Select
      End If
      ' UpdateBabyRecord saves according to the baby grid's active cell. The rows copied here map
      ' there to the hospital, feeding type, remarks, Koodi, Nakshatra and Mohel name columns.
      Call UpdateBabyRecord(sender, e)
    End If

  End Sub

  ''' <summary>
  ''' The _isLoaded guard stops writes while the form is still loading. Gender reaches the database
  ''' only when the baby grid's active cell is row 3, column 2, because UpdateBabyRecord saves by
  ''' active cell.
  ''' </summary>
  Private Sub OnGenderValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboMBRGender.Validating
    If Not _isLoaded Then Exit Sub
    dgBaby.Cell(3, 2).Text = cboMBRGender.Text
    Call UpdateBabyRecord(sender, e)
  End Sub

  ''' <summary>
  ''' Selection changes only update the grid cell: row 29 on the mother panel, row 21 on the baby
  ''' panel. Saving is left to OnBloodGroupValidating. The "Select" placeholder is stored as empty
  ''' text.
  ''' </summary>
  Private Sub OnBloodGroupChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboBloodGroup.SelectedIndexChanged

    If cboBloodGroup.Parent Is hgMother.Panel Then
      dgMonther.Cell(29, 2).Text = IIf(cboBloodGroup.Text = "Select", "", cboBloodGroup.Text)
    Else
      dgBaby.Cell(21, 2).Text = IIf(cboBloodGroup.Text = "Select", "", cboBloodGroup.Text)
    End If

  End Sub

  ''' <summary>
  ''' Both _isLoaded and AppState.SuppressEvents are checked, so list changes made by code do not
  ''' overwrite mother row 28.
  ''' </summary>
  Private Sub OnDeliveryTypeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboTypeOfDelivery.SelectedIndexChanged
    If Not _isLoaded Or AppState.SuppressEvents Then Exit Sub
    dgMonther.Cell(28, 2).Text = IIf(cboTypeOfDelivery.Text = "Select", "", cboTypeOfDelivery.Text)
  End Sub

  ''' <summary>
  ''' Mirrors the feeding type into baby row 23 and does not save.
  ''' </summary>
  Private Sub OnFeedingTypeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboTypeofFeeding.SelectedIndexChanged
    If Not _isLoaded Or AppState.SuppressEvents Then Exit Sub
    dgBaby.Cell(23, 2).Text = IIf(cboTypeofFeeding.Text = "Select", "", cboTypeofFeeding.Text)
  End Sub

  ''' <summary>
  ''' Writes row 23 again before saving, in case no selection-change event ran. The save still
  ''' follows the grid's active cell.
  ''' </summary>
  Private Sub OnFeedingTypeValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboTypeofFeeding.Validating
    If Not _isLoaded Then Exit Sub
    dgBaby.Cell(23, 2).Text = IIf(cboTypeofFeeding.Text = "Select", "", cboTypeofFeeding.Text)
    Call UpdateBabyRecord(sender, e)
  End Sub
  ''' <summary>
  ''' Delivery type always lives in mother row 28 and is saved through SaveMotherCell.
  ''' </summary>
  Private Sub OnDeliveryTypeValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboTypeOfDelivery.Validating
    If Not _isLoaded Then Exit Sub
    dgMonther.Cell(28, 2).Text = IIf(cboTypeOfDelivery.Text = "Select", "", cboTypeOfDelivery.Text)
    Call SaveMotherCell(sender, e)
  End Sub

  ''' <summary>
  ''' The combo's Parent decides the target, just as in OnBloodGroupChanged, and the matching grid's
  ''' save routine follows.
  ''' </summary>
  Private Sub OnBloodGroupValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboBloodGroup.Validating
    If Not _isLoaded Then Exit Sub
    If cboBloodGroup.Parent Is hgMother.Panel Then
      dgMonther.Cell(29, 2).Text = IIf(cboBloodGroup.Text = "Select", "", cboBloodGroup.Text)
      Call SaveMotherCell(sender, e)
    Else
      dgBaby.Cell(21, 2).Text = IIf(cboBloodGroup.Text = "Select", "", cboBloodGroup.Text)
      Call UpdateBabyRecord(sender, e)
    End If

  End Sub

  ''' <summary>
  ''' The sect combo only serves mother rows 16 and 25. On any other active row the selection is
  ''' ignored.
  ''' </summary>
  Private Sub OnJewishSectChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboJewishSects.SelectedIndexChanged
    If Not _isLoaded Or AppState.SuppressEvents Then Exit Sub

    Select Case dgMonther.ActiveCell.Row
      Case 16
        dgMonther.Cell(16, 2).Text = IIf(cboJewishSects.Text = "Select", "", cboJewishSects.Text)
      Case 25
        dgMonther.Cell(25, 2).Text = IIf(cboJewishSects.Text = "Select", "", cboJewishSects.Text)
    End Select

  End Sub

  ''' <summary>
  ''' SaveMotherCell runs even when the active row is neither 16 nor 25.
  ''' </summary>
  Private Sub OnJewishSectValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboJewishSects.Validating
    If Not _isLoaded Then Exit Sub

    Select Case dgMonther.ActiveCell.Row
      Case 16
        dgMonther.Cell(16, 2).Text = IIf(cboJewishSects.Text = "Select", "", cboJewishSects.Text)
      Case 25
        dgMonther.Cell(25, 2).Text = IIf(cboJewishSects.Text = "Select", "", cboJewishSects.Text)
    End Select

    Call SaveMotherCell(sender, e)

  End Sub


  ''' <summary>
  ''' Items 0 and 1 call InvokeExternalSecondary and differ only in the boolean after the ids. Item
  ''' 2 emails folio type 0. Setting SelectedIndex back to -1 raises this event again, and with -1
  ''' the handler skips ConfirmCheckIn and every branch.
  ''' </summary>
  Private Sub OnFolioPageChanged(ByVal sender As Object, ByVal e As EventArgs) Handles kcmFolio.SelectedIndexChanged
    Try

      If kcmFolio.SelectedIndex > -1 Then ConfirmCheckIn(sender, e)

      If kcmFolio.SelectedIndex = 0 Then
        _dataAccess.InvokeExternalSecondary(_primaryRateId, _reservationId, _tertiaryRateId, True, False, 1)
      ElseIf kcmFolio.SelectedIndex = 1 Then
        _dataAccess.InvokeExternalSecondary(_primaryRateId, _reservationId, _tertiaryRateId, False, False, 1)
      ElseIf kcmFolio.SelectedIndex = 2 Then
        SendReservationEmail(0, False)
      End If

      kcmFolio.SelectedIndex = -1

    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ": Get From Email", ex.ToString, "")
    End Try
  End Sub

  ''' <summary>
  ''' Follows the same pattern as the secondary folio menu, using InvokeExternalPrimary and email
  ''' folio type 1.
  ''' </summary>
  Private Sub OnFolio1PageChanged(ByVal sender As Object, ByVal e As EventArgs) Handles kcmFolio1.SelectedIndexChanged
    Try

      If kcmFolio1.SelectedIndex > -1 Then ConfirmCheckIn(sender, e)

      If kcmFolio1.SelectedIndex = 0 Then
        _dataAccess.InvokeExternalPrimary(_primaryRateId, _reservationId, _tertiaryRateId, True, False, 1)
      ElseIf kcmFolio1.SelectedIndex = 1 Then
        _dataAccess.InvokeExternalPrimary(_primaryRateId, _reservationId, _tertiaryRateId, False, False, 1)
      ElseIf kcmFolio1.SelectedIndex = 2 Then
        SendReservationEmail(1, False)
      End If

      kcmFolio1.SelectedIndex = -1

    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ": Get From Email", ex.ToString, "")
    End Try
  End Sub

  ''' <summary>
  ''' Items 0 and 1 act only if at least one id is positive. For hourly rentals only the in and out
  ''' dates are passed. Otherwise each date is combined with its time picker through FormatDateRange
  ''' and CDate. In the hourly branch the IIf argument always evaluates to False.
  ''' </summary>
  Private Sub OnFolio2PageChanged(ByVal sender As Object, ByVal e As EventArgs) Handles kcmFolio2.SelectedIndexChanged
    Try
      If kcmFolio2.SelectedIndex > -1 Then ConfirmCheckIn(sender, e)

      If kcmFolio2.SelectedIndex = 0 Then
        If _primaryRateId > 0 Or _reservationId > 0 Or _tertiaryRateId > 0 Then
          If btnHourlyRental.Checked = ButtonCheckState.Checked Then
            _dataAccess.InvokeExternalWithDates(_primaryRateId, _reservationId, _tertiaryRateId, dtpInDate.Value.Date, dtpOutDate.Value.Date, Val(txtRatePeriod.Text), Val(FieldValues(112)), Val(FieldValues(111)), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), False, FieldValues(157), True, False, 1)
          Else
            _dataAccess.InvokeExternalWithDates(_primaryRateId, _reservationId, _tertiaryRateId, CDate(DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)), CDate(DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)), Val(txtRatePeriod.Text), Val(FieldValues(112)), Val(FieldValues(111)), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), False, FieldValues(157), True, False, 1)
          End If
        End If
      ElseIf kcmFolio2.SelectedIndex = 1 Then
        If _primaryRateId > 0 Or _reservationId > 0 Or _tertiaryRateId > 0 Then
          If btnHourlyRental.Checked = ButtonCheckState.Checked Then
            _dataAccess.InvokeExternalWithDates(_primaryRateId, _reservationId, _tertiaryRateId, dtpInDate.Value.Date, dtpOutDate.Value.Date, Val(txtRatePeriod.Text), Val(FieldValues(112)), Val(FieldValues(111)), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), False, FieldValues(157), False, False, 1)
          Else
            _dataAccess.InvokeExternalWithDates(_primaryRateId, _reservationId, _tertiaryRateId, CDate(DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)), CDate(DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)), Val(txtRatePeriod.Text), Val(FieldValues(112)), Val(FieldValues(111)), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), False, FieldValues(157), False, False, 1)
          End If
        End If
      ElseIf kcmFolio2.SelectedIndex = 2 Then
        SendReservationEmail(2, False)
      End If

      kcmFolio2.SelectedIndex = -1

    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ": Get From Email", ex.ToString, "")
    End Try
  End Sub

  ''' <summary>
  ''' Items 0 and 1 export only when the reservation or tertiary id is positive. Clearing
  ''' My.Forms.HotelConfirmation makes the next use create a fresh default instance. The email uses
  ''' -1 with True in place of a folio type.
  ''' </summary>
  Private Sub OnConfirmationFolioChanged(ByVal sender As Object, ByVal e As EventArgs) Handles kcmFolioConfirmation.SelectedIndexChanged
    Try
      If kcmFolioConfirmation.SelectedIndex > -1 Then ConfirmCheckIn(sender, e)

      If kcmFolioConfirmation.SelectedIndex = 0 Then
        If _reservationId > 0 Or _tertiaryRateId > 0 Then _dataAccess.ExportReportFile(_reservationId, _tertiaryRateId, True, False, "")
        My.Forms.HotelConfirmation = Nothing
      ElseIf kcmFolioConfirmation.SelectedIndex = 1 Then
        If _reservationId > 0 Or _tertiaryRateId > 0 Then _dataAccess.ExportReportFile(_reservationId, _tertiaryRateId, False, False, "")
        My.Forms.HotelConfirmation = Nothing
      ElseIf kcmFolioConfirmation.SelectedIndex = 2 Then
        If _reservationId > 0 Or _tertiaryRateId > 0 Then SendReservationEmail(-1, True)
      End If

      kcmFolioConfirmation.SelectedIndex = -1

    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ": Get From Email", ex.ToString, "")
    End Try
  End Sub

  ''' <summary>
  ''' The first positive id wins, in the order primary (kind 1), reservation (2), tertiary (3). For
  ''' example, primary 0 and reservation 12 gives ShowStayDetails(12, 2, ...). The Finally block
  ''' drops the default form instance even after an error.
  ''' </summary>
  Private Sub OnRoomAssignClicked(ByVal sender As Object, ByVal e As EventArgs)
    Try
      Call ConfirmCheckIn(sender, e)

      If _primaryRateId > 0 Then
        My.Forms.GuestStayDetails.ShowStayDetails(_primaryRateId, 1, False, False)
      ElseIf _reservationId > 0 Then
        My.Forms.GuestStayDetails.ShowStayDetails(_reservationId, 2, False, False)
      ElseIf _tertiaryRateId > 0 Then
        My.Forms.GuestStayDetails.ShowStayDetails(_tertiaryRateId, 3, False, False)
      End If
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ": Get From Email", ex.Message, "")
    Finally
      My.Forms.GuestStayDetails = Nothing
    End Try
  End Sub

  ''' <summary>
  ''' Only the primary id is passed. A unit value that is not numeric becomes 0 through Val and
  ''' CInt.
  ''' </summary>
  Private Sub kcmSplitFolio_Click(ByVal sender As Object, ByVal e As EventArgs) Handles kcmSplitFolio.Click
    Try
      Call ConfirmCheckIn(sender, e)
      My.Forms.SplitFolio.SplitGuestFolio(_primaryRateId, GuestCount2, txtFullName.Text, CInt(Val(Me.cboUnit.SelectedValue)), Me.cboUnit.Text, txtFolioNumber.Text, CInt(nduNoofGuest.Value), dtpInDate.Value.Date, dtpInTime.Value, dtpOutDate.Value.Date, dtpOutTime.Value)
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ": Split Folio", ex.Message, "")
    Finally
      My.Forms.SplitFolio = Nothing
    End Try
  End Sub

  ''' <summary>
  ''' Passes the text of cboMicroUnit along with the three ids. The email uses folio type 7.
  ''' </summary>
  Private Sub OnRegistrationFolioChanged(ByVal sender As Object, ByVal e As EventArgs) Handles kcmFolioRegistration.SelectedIndexChanged
    Try
      If kcmFolioRegistration.SelectedIndex > -1 Then ConfirmCheckIn(sender, e)

      If kcmFolioRegistration.SelectedIndex = 0 Then
        _dataAccess.RunExternalWithText(_primaryRateId, _reservationId, _tertiaryRateId, cboMicroUnit.Text, True, False)
      ElseIf kcmFolioRegistration.SelectedIndex = 1 Then
        _dataAccess.RunExternalWithText(_primaryRateId, _reservationId, _tertiaryRateId, cboMicroUnit.Text, False, False)
      ElseIf kcmFolioRegistration.SelectedIndex = 2 Then
        SendReservationEmail(7, False)
      End If

      kcmFolioRegistration.SelectedIndex = -1

    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ": Get From Email", ex.ToString, "")
    End Try
  End Sub

  ''' <summary>
  ''' Passes the guest's full name to ForwardRequest. The email uses folio type 8.
  ''' </summary>
  Private Sub OnPaymentsFolioChanged(ByVal sender As Object, ByVal e As EventArgs) Handles kcmPayments.SelectedIndexChanged
    Try

      If kcmPayments.SelectedIndex > -1 Then ConfirmCheckIn(sender, e)

      If kcmPayments.SelectedIndex = 0 Then
        _dataAccess.ForwardRequest(_primaryRateId, _reservationId, _tertiaryRateId, txtFullName.Text, True, False)
      ElseIf kcmPayments.SelectedIndex = 1 Then
        _dataAccess.ForwardRequest(_primaryRateId, _reservationId, _tertiaryRateId, txtFullName.Text, False, False)
      ElseIf kcmPayments.SelectedIndex = 2 Then
        SendReservationEmail(8, False)
      End If

      kcmPayments.SelectedIndex = -1

    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ": Get From Email", ex.ToString, "")
    End Try
  End Sub

  ''' <summary>
  ''' The first positive id wins, with kind codes 2 for primary, 7 for reservation and 0 for
  ''' tertiary. The FrontPayments default instance is cleared afterwards.
  ''' </summary>
  Private Sub kcmPaymentReceipt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles kcmPaymentReceipt.Click
    Try
      Call ConfirmCheckIn(sender, e)
      If _primaryRateId > 0 Then
        My.Forms.FrontPayments.ShowPaymentReceipt(_primaryRateId, 2, False)
      ElseIf _reservationId > 0 Then
        My.Forms.FrontPayments.ShowPaymentReceipt(_reservationId, 7, False)
      ElseIf _tertiaryRateId > 0 Then
        My.Forms.FrontPayments.ShowPaymentReceipt(_tertiaryRateId, 0, False)
      End If
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ": Get From Email", ex.ToString, "")
    Finally
      My.Forms.FrontPayments = Nothing
    End Try
  End Sub

  ''' <summary>
  ''' Item 0 passes FieldValues(4) &amp; " of " &amp; FieldValues(6) as its text, while item 1
  ''' passes the trimmed full name. The email uses folio type 9.
  ''' </summary>
  Private Sub OnOtherChargesFolioChanged(ByVal sender As Object, ByVal e As EventArgs) Handles kcmOtherCharges.SelectedIndexChanged
    Try

      If kcmOtherCharges.SelectedIndex > -1 Then ConfirmCheckIn(sender, e)

      If kcmOtherCharges.SelectedIndex = 0 Then
        _dataAccess.ExecuteExternalRequest(_primaryRateId, _reservationId, _tertiaryRateId, FieldValues(4) + " of " + FieldValues(6), True, False)
      ElseIf kcmOtherCharges.SelectedIndex = 1 Then
        _dataAccess.ExecuteExternalRequest(_primaryRateId, _reservationId, _tertiaryRateId, Trim(txtFullName.Text), False, False)
      ElseIf kcmOtherCharges.SelectedIndex = 2 Then
        SendReservationEmail(9, False)
      End If

      kcmOtherCharges.SelectedIndex = -1

    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ": Get from Email", ex.ToString, "")
    End Try
  End Sub

#End Region

#End Region

End Class
