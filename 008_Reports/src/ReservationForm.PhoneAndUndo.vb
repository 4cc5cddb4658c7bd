' Handles the reservation form's guest name, phone and address editing, the undo of a booking's
' status, the room change, and the check-in and check-out drop-down menus. Each phone menu item
' stores a key in PhoneFieldKey and loads that number from FieldValues; the phone button, key
' press and validating handlers later read that key to write the number back through
' GuestFormModule. btnUndo_Click runs guards and prompts, asks for a reason, may post amounts
' through a PaymentOperations batch, restores the stay length, saves the undo through the booking
' service, deletes files listed by a query and closes the form. ChangeRoom calls
' ConfirmPendingChanges before opening the unit change dialog and reloads the form afterwards.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO
Imports zaldetiaMessageBox
Imports zaldetiaMessageBox.zaldetiaMsgBox
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
  Inherits KryptonForm

#Region "Custom Msgboxes"
  ''' <summary>
  ''' Custom message box
  ''' </summary>
  Private Function ShowConfirmDialog(ByVal vStrMsg As String) As Boolean
    Dim sReturn As String
    ShowConfirmDialog = False
    sReturn = False

    Try
      ' Sets four custom button captions from catalog messages, each with a resource string as
      ' fallback. The fourth button uses message 339, the same number the result is checked
      ' against below.
      zaldetiaMsgBox.SetCustomButtons(MessageCatalog.GetMessage(338, ResourceStrings.StringTable.GetString(214504)), MessageCatalog.GetMessage(338, ResourceStrings.StringTable.GetString(214508)), MessageCatalog.GetMessage(1101, ResourceStrings.StringTable.GetString(214512)), MessageCatalog.GetMessage(339, ResourceStrings.StringTable.GetString(214516)))
      zaldetiaMsgBox.Show(vStrMsg, AppState.AppTitle, MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Information, MessageBoxTimerButton.None, 5)
      sReturn = zaldetiaMsgBox.CustomResult
      ' Only a clicked button whose text equals message 339 returns True. Any other button, or an
      ' exception in the box or the lookups, leaves the False set above.
      If sReturn.Equals(MessageCatalog.GetMessage(339, ResourceStrings.StringTable.GetString(214520))) Then
        ShowConfirmDialog = True
      Else
        ShowConfirmDialog = False
      End If
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(214524), ex.Message, "")
    End Try
  End Function
#End Region

#Region "Contact Information"
  Private Sub FullNameEnter(sender As Object, e As EventArgs) Handles txtFullName.GotFocus
    Try
      ' A name equal to AppState.DeviceLocation, compared without case, is cleared when the box
      ' gains focus, so the user types into an empty box. The text colour is then reset to black
      ' whatever the name was.
      If UCase(txtFullName.Text) = UCase(AppState.DeviceLocation) Then txtFullName.Text = ""
      txtFullName.StateCommon.Content.Color1 = Color.Black
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(214528), ex.Message, "")
    End Try
  End Sub

  Private Sub FullNameValidating(sender As Object, e As CancelEventArgs) Handles txtFullName.Validating
    Try
      ' Proper case runs before SplitNameField, so the split parts get the converted text. For
      ' example, "jOHN smith" becomes "John Smith".
      If AppState.AutoProperCase Then
        txtFullName.Text = StrConv(txtFullName.Text, VbStrConv.ProperCase)
      End If
      GuestFormModule.SplitNameField(FieldValues, txtFullName)
      ApplyFullNameHintColor()
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(214532), ex.Message, "")
    End Try
  End Sub

  Private Sub FullNameChanged(sender As Object, e As EventArgs) Handles btnFullName.Click
    Try
      ' Transfers the guest fields first, then fills the default name, then recolours, so the
      ' colour reflects the name just filled in.
      GuestFormModule.TransferGuestFields(FieldValues, txtFullName, ConfirmationNo)
      FillDefaultFullName()
      ApplyFullNameHintColor()
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(214536), ex.Message, "")
    End Try
  End Sub
#End Region

#Region "Phone Info"
  Private Sub BusinessPhone1Selected(sender As Object, e As EventArgs) Handles tsmBusinessPhoneNo1.Click
    Try
      ' Keys used by the phone menu: 1 and 2 business phones, 3 business fax, 4 and 5 home phones,
      ' 6 home fax, 7 mobile. The key persists in PhoneFieldKey and decides where
      ' ApplyPhoneSelection and PhoneNumberValidating write the number.
      PhoneFieldKey = 1
      ' The caption and number change only on the contact tab (index 0), but the check boxes below
      ' are refreshed on every tab.
      Select Case tbGuestInfo.SelectedIndex
        Case 0  'contact info
          btnPhone.Text = tsmBusinessPhoneNo1.Text & ResourceStrings.StringTable.GetString(214540)
          txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(FieldValues, PhoneFieldKey)
      End Select
      UpdatePhoneCheckBoxes(0)
      UpdatePrimaryPhoneCheck()
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(214544), ex.Message, "")
    End Try
  End Sub

  Private Sub BusinessPhone2Selected(sender As Object, e As EventArgs) Handles tsmBusinessPhoneNo2.Click
    Try
      ' Same steps as the first business phone, with key 2.
      PhoneFieldKey = 2
      Select Case tbGuestInfo.SelectedIndex
        Case 0  'contact info
          btnPhone.Text = tsmBusinessPhoneNo2.Text & ResourceStrings.StringTable.GetString(214548)
          txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(FieldValues, PhoneFieldKey)
      End Select
      UpdatePhoneCheckBoxes(0)
      UpdatePrimaryPhoneCheck()
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(214552), ex.Message, "")
    End Try
  End Sub

  Private Sub BusinessFaxSelected(sender As Object, e As EventArgs) Handles tsmBusinessFaxNo.Click
    Try
      ' Same steps with key 3 for the business fax.
      PhoneFieldKey = 3
      Select Case tbGuestInfo.SelectedIndex
        Case 0  'contact info
          btnPhone.Text = tsmBusinessFaxNo.Text & ResourceStrings.StringTable.GetString(214556)
          txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(FieldValues, PhoneFieldKey)
      End Select
      UpdatePhoneCheckBoxes(0)
      UpdatePrimaryPhoneCheck()
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(214560), ex.Message, "")
    End Try
  End Sub

  Private Sub HomePhone1Selected(sender As Object, e As EventArgs) Handles tsmHomePhoneNo1.Click
    Try
      ' Same steps with key 4.
      PhoneFieldKey = 4
      Select Case tbGuestInfo.SelectedIndex
        Case 0  'contact info
          btnPhone.Text = tsmHomePhoneNo1.Text & ResourceStrings.StringTable.GetString(214564)
          txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(FieldValues, PhoneFieldKey)
      End Select
      UpdatePhoneCheckBoxes(0)
      UpdatePrimaryPhoneCheck()
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(214568), ex.Message, "")
    End Try
  End Sub

  Private Sub HomePhone2Selected(sender As Object, e As EventArgs) Handles tsmHomePhoneNo2.Click
    Try
      ' Same steps with key 5.
      PhoneFieldKey = 5
      Select Case tbGuestInfo.SelectedIndex
        Case 0  'contact info
          btnPhone.Text = tsmHomePhoneNo2.Text & ResourceStrings.StringTable.GetString(214572)
          txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(FieldValues, PhoneFieldKey)
      End Select
      UpdatePhoneCheckBoxes(0)
      UpdatePrimaryPhoneCheck()
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(214576), ex.Message, "")
    End Try
  End Sub

  Private Sub HomeFaxSelected(sender As Object, e As EventArgs) Handles tsmHomeFaxNo.Click
    Try
      ' Same steps with key 6 for the home fax.
      PhoneFieldKey = 6
      Select Case tbGuestInfo.SelectedIndex
        Case 0  'contact info
          btnPhone.Text = tsmHomeFaxNo.Text & ResourceStrings.StringTable.GetString(214580)
          txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(FieldValues, PhoneFieldKey)
      End Select
      UpdatePhoneCheckBoxes(0)
      UpdatePrimaryPhoneCheck()
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(214584), ex.Message, "")
    End Try
  End Sub

  Private Sub MobilePhoneSelected(sender As Object, e As EventArgs) Handles tsmMobileNo.Click
    Try
      ' Same steps with key 7 for the mobile number.
      PhoneFieldKey = 7
      Select Case tbGuestInfo.SelectedIndex
        Case 0  'contact info
          btnPhone.Text = tsmMobileNo.Text & ResourceStrings.StringTable.GetString(214588)
          txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(FieldValues, PhoneFieldKey)
      End Select
      UpdatePhoneCheckBoxes(0)
      UpdatePrimaryPhoneCheck()
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(214592), ex.Message, "")
    End Try
  End Sub

  Private Sub ApplyPhoneSelection(sender As Object, e As EventArgs) Handles btnPhone.Click
    Try
      ' Writes the shown number back under the current PhoneFieldKey, then refreshes the check
      ' boxes with arguments 1 to 9, whereas the menu handlers pass only 0.
      GuestFormModule.SaveGuestDetails(FieldValues, PhoneFieldKey, btnPhone.Text, txtPhoneNumber)
      For i As Integer = 1 To 9
        UpdatePhoneCheckBoxes(i)
      Next
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(214596), ex.Message, "")
    End Try
  End Sub

  Private Sub PhoneNumberKeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPhoneNumber.KeyPress
    ' Setting Handled to True drops the typed character, so whatever IsDelimiterChar flags never
    ' reaches the box.
    e.Handled = GuestFormModule.IsDelimiterChar(e.KeyChar, txtPhoneNumber)
  End Sub

  Private Sub PhoneNumberValidating(sender As Object, e As CancelEventArgs) Handles txtPhoneNumber.Validating
    Try
      ' The typed number is parsed into FieldValues only on the contact tab; on other tabs leaving
      ' the box changes nothing.
      Select Case tbGuestInfo.SelectedIndex
        Case 0
          GuestFormModule.ParseGuestEntry(FieldValues, PhoneFieldKey, txtPhoneNumber)
          UpdatePhoneCheckBoxes(0)
      End Select

    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(214600), ex.Message, "")
    End Try
  End Sub
#End Region

#Region "Guest Address"
  ''' <summary>
  ''' One handler serves all five address boxes, so leaving any of them re-shows every address field
  ''' for the current AddressFieldKey.
  ''' </summary>
  Private Sub AddressValidating(sender As Object, e As CancelEventArgs) Handles txtStreet.Validating, txtCountry.Validating, txtState.Validating, txtCity.Validating, txtZipCode.Validating
    Try
      ' Each DoEvents lets queued window messages, including other event handlers, run between the
      ' steps of this handler.
      System.Windows.Forms.Application.DoEvents()
      GuestFormModule.ShowGuestFields(FieldValues, AddressFieldKey, txtStreet, txtCity, txtState, txtZipCode, txtCountry)
      System.Windows.Forms.Application.DoEvents()
      UpdateAddressCheckBoxes(0)
      System.Windows.Forms.Application.DoEvents()
      ApplyAddressHintColors()
      System.Windows.Forms.Application.DoEvents()
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(214604), ex.Message, "")
    End Try
  End Sub
#End Region

  Private Sub btnUndo_Click(sender As Object, e As EventArgs) Handles btnUndo.Click
    Dim sFName, sTemp, sDotRptName, sHistLogRptName As String
    sFName = ""
    sTemp = ""
    sDotRptName = ""
    sHistLogRptName = ""
    Dim iComplete As Integer = 0
    Dim dAmtPaid As Double = 0
    Dim cmd As SqlCommand, dtbl As Dictionary(Of String, String), dr As SqlDataReader
    Dim i As Integer
    Dim iVoidNch As Boolean = False
    Dim iNoOfDays_Old As Integer = 0

    cmd = Nothing : dr = Nothing

    Try
      ' A positive ChargeCodeA requires the reservation key to pass validation before anything
      ' else runs.
      If ChargeCodeA > 0 Then
        If Not (AppState.ValidateKey(_reservationNo)) Then Exit Sub
      End If

      ' For statuses 2 and 3, a locked reservation ends the undo quietly.
      If _bookingStatus = 2 Or _bookingStatus = 3 Then
        If (_bookingService.IsReservationLocked(_reservationNo, _primaryRateId)) Then Exit Sub
      End If

      ' All four conditions are evaluated, since And does not short-circuit. HasLinkedBookings is
      ' therefore called even when there is no pending note.
      If _pendingNote <> "" And _bookingService.HasLinkedBookings(GetText12()) And _primaryRateId > 0 And _bookingType = 1 Then
        zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString(214608) + AppState.AppName + ResourceStrings.StringTable.GetString(214612), AppState.AppTitle, MessageBoxIcon.Information)
        Exit Sub
      End If

      ' A result of 1 saves the edits first. Any other result, including 0 (not asked) and 2 (No),
      ' calls SnapshotControlTags instead, and the undo continues.
      i = ConfirmPendingChanges()
      If i = 1 Then
        btnUpdate_Click(sender, e)
      Else
        SnapshotControlTags()
      End If

      If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1102, ResourceStrings.StringTable.GetString(214616)), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
        Exit Sub
      End If

      ' For statuses 2 and 3, unposted charges need a second confirmation.
      If _bookingStatus = 2 Or _bookingStatus = 3 Then
        If _bookingService.HasUnpostedCharges(_primaryRateId) Then
          If zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString(214620), AppState.AppTitle, MessageBoxButtons.YesNo, _
                            MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub
        End If
      End If

      My.Forms.TextInputForm.SetMode(ResourceStrings.StringTable.GetString(214624))
      ' The reason typed here is passed to SaveRecord. Blank or whitespace input cancels, and
      ' input longer than 255 characters is refused.
      sFName = My.Forms.TextInputForm.ShowInputDialog(MessageCatalog.GetMessage(1103, ResourceStrings.StringTable.GetString(214628)), "", AppState.AppTitle, ResourceStrings.StringTable.GetString(214632), _primaryRateId)
      ' Read before the form reference is cleared on the next line, since clearing it drops that
      ' dialog instance.
      _vehicleRow = My.Forms.TextInputForm.GetSelectedStatus()
      My.Forms.TextInputForm = Nothing
      If Trim(sFName) = "" Then Exit Sub
      If Len(sFName) > 255 Then
        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1104, ResourceStrings.StringTable.GetString(214636)), AppState.AppTitle, MessageBoxIcon.Information)
        Exit Sub
      End If

      If _bookingStatus = 2 Or _bookingStatus = 3 Then
        If AppState.IsLocked Then
          With New BillingRepository
            ' Only gateway type 2 posts anything. Type 1 and any other value skip straight to the
            ' flag reset.
            Select Case AppState.PaymentGatewayType
              Case 1
              Case 2
                sTemp = ResourceStrings.StringTable.GetString(214640)
                cmd = New SqlCommand
                With cmd
                  .CommandType = CommandType.Text
                  .CommandText = sTemp
                  .Connection = AppState.DbConnection
                  .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(214644), _primaryRateId)
                  dr = .ExecuteReader
                End With

                If dr.HasRows Then
                  ' A batch is opened only when none is flagged and ConflictCount is 0 or less.
                  ' Its result is kept in ConflictCount, and a value of 0 or less makes the loop
                  ' below leave the Sub on its first row.
                  If ConflictFound = False And ConflictCount <= 0 Then
                    ConflictCount = PaymentOperations.OpenBatch()
                    If ConflictCount > 0 Then ConflictFound = False
                  End If

                  Do While dr.Read
                    If ConflictCount > 0 Then
                      ' The amount comes from two columns of the current row and the booking type.
                      ' Rows whose amount is 0 or less are skipped without posting.
                      dAmtPaid = _bookingService.CalculateRemainder(dr(ResourceStrings.StringTable.GetString(214648)), dr(ResourceStrings.StringTable.GetString(214652)), _bookingType)
                      If dAmtPaid > 0 Then
                        _errorCount = PaymentOperations.RecordRoomCharge(ConflictCount, dr(ResourceStrings.StringTable.GetString(214656)), Format(dAmtPaid, AppState.AmountFormat), 1, DateFormatting.FormatDate(FieldValues(96), False, True, True), DateFormatting.FormatDate(FieldValues(98), False, True, True), _
                                   FieldValues(100), FieldValues(178), Val(FieldValues(107)), Val(FieldValues(108)), Val(FieldValues(107)) + Val(FieldValues(107)), _
                                   Val(FieldValues(109)), Format(CDate(FieldValues(96)), ResourceStrings.StringTable.GetString(214660)), Format(CDate(FieldValues(98)), ResourceStrings.StringTable.GetString(214664)), 0, _
                                   False, dr(ResourceStrings.StringTable.GetString(214668)), False)
                        ' A charge result of 0 or less shows message 1105 and stops. Otherwise the
                        ' charge is queued, and a failed queue also stops the undo.
                        If _errorCount <= 0 Then
                          zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1105, ResourceStrings.StringTable.GetString(214672)), AppState.AppTitle, MessageBoxIcon.Information, 1)
                          Exit Sub
                        Else
                          If Not (PaymentOperations.QueueBatchProcess(ConflictCount, _errorCount, True, Nothing)) Then
                            Exit Sub
                          End If
                        End If
                      End If
                    Else
                      Exit Sub
                    End If
                  Loop
                  ' The reader is closed before the batch is processed, because processing uses
                  ' the same connection.
                  dr.Close()
                  iComplete = PaymentOperations.ProcessBatchResults(ConflictCount, sDotRptName, sHistLogRptName, True, "", "", False)

                  ' A result of -1 or 0 shows a message and stops the undo. A result of 1 shows
                  ' message 77 and continues. Any other value continues without a message.
                  If iComplete = -1 Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(213, ResourceStrings.StringTable.GetString(214676)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                    Exit Sub
                  ElseIf iComplete = 0 Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(73, ResourceStrings.StringTable.GetString(214680)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                    Exit Sub
                  ElseIf iComplete = 1 Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(77, ResourceStrings.StringTable.GetString(214684)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                  End If
                End If
                dr.Close()

            End Select
          End With
        End If
      End If

      ' These flags are cleared before the undo is saved, whether or not any payment was posted.
      ChargesPosted = False : IsMember = False : IsFlagged = False
      IsComplimentary = False : _isOverstay = False : HasChanges = False : IsCheckedOut = False

      iVoidNch = False
      ' The stay length stored in the database is read here. Val gives 0 when the query returns
      ' empty or non-numeric text.
      iNoOfDays_Old = Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString(214688) + _reservationNo + ResourceStrings.StringTable.GetString(214692)))
      ' Only status 4 with a primary rate and an edited day count restores the stored length. For
      ' example, in-date the 10th and stored length 3 sets the out-date to the 13th.
      If _bookingStatus = 4 And _primaryRateId > 0 And nduNoOfDays.Value <> iNoOfDays_Old Then
        If HasOverlappingStay() = False Then
          ' _isLoaded is kept False while the dates and day count are rewritten, and it is set
          ' back to True on both paths out of this block.
          _isLoaded = False
          dtpOutDate.Value = DateAdd(DateInterval.Day, iNoOfDays_Old, dtpInDate.Value)
          nduNoOfDays.Value = iNoOfDays_Old

          ' Chooses which id ApplyRoster gets from the booking type. For any other type, i still
          ' holds the ConfirmPendingChanges result from above.
          If _bookingType = 1 Or _bookingType = 0 Then
            i = _primaryRateId
          ElseIf _bookingType = 2 Then
            i = _reservationId
          ElseIf _bookingType = 3 Then
            i = _tertiaryRateId
          End If

          _bookingService.ApplyRoster(GetText12(), nduNoOfDays.Value, _nightCount, dtpInDate.Value, dtpInTime.Value, dtpOutDate.Value, dtpOutTime.Value, _
                  _bookingType, False, i, ChargeCodeA, False, 0, 0)
          ' If the restored stay does not validate, the dates go back to _nightCount nights and
          ' the undo stops. Otherwise iVoidNch marks the restored length to be saved after
          ' SaveRecord.
          If ValidateBooking(False, Date.MinValue) = False Then
            dtpOutDate.Value = DateAdd(DateInterval.Day, _nightCount, dtpInDate.Value)
            nduNoOfDays.Value = _nightCount
            _isLoaded = True
            Exit Sub
          End If
          iVoidNch = True
          _isLoaded = True
        End If
      End If

      Dim iCurrentPeriod, iPreviousPeriod As Integer
      ' When the reference date differs from the last business date, SystemDateText is switched to
      ' the reference date while the periods are queried, then set back to the last business date.
      If AppState.ReferenceDate.Date <> AppState.LastBusinessDate.Date Then
        AppState.SystemDateText = DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)
        iPreviousPeriod = Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString(214696) & _primaryRateId & ResourceStrings.StringTable.GetString(214700)))
        ' Val yields 0 for an empty or non-numeric result, so ChargeCodeA is used instead.
        If iPreviousPeriod = 0 Then iPreviousPeriod = ChargeCodeA
        iCurrentPeriod = My.Forms.TapeChartForm.QueryReportValue(iPreviousPeriod, 2)
        AppState.SystemDateText = DateFormatting.FormatDate(AppState.LastBusinessDate.Date, False, True, True)
      Else
        iCurrentPeriod = _bookingStatus
        iPreviousPeriod = ChargeCodeA
      End If

      ' For current period 2 or 3 with a reservation id, a stored out time on a different day from
      ' the form's out date is reported and revalidated. If that fails, a parameterised statement
      ' runs and overlap entries are written, and the undo is not saved.
      If iCurrentPeriod = 2 Or iCurrentPeriod = 3 Then
        If _reservationId > 0 Then
          sTemp = ResourceStrings.StringTable.GetString(214704) & _reservationId & ResourceStrings.StringTable.GetString(214708)
          Dim dtOutTime As Date = DatabaseModule.QueryString(sTemp)
          Dim dtMainPara As Date = DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)

          If Not dtMainPara.Date = dtOutTime.Date Then
            _bookingService.SaveDailyReport(_reservationNo, dtOutTime, dtMainPara, DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value), _primaryRateId, _reservationId)
            If ValidateBooking(False, dtpInDate.Value) = False Then
              dtbl = New Dictionary(Of String, String)
              dtbl.Add(ResourceStrings.StringTable.GetString(214712), _reservationNo)
              sTemp = ResourceStrings.StringTable.GetString(214716)
              DatabaseModule.ExecuteNonQueryWithParameters(sTemp, dtbl)
              _bookingService.WriteOverlapEntries(_reservationNo, dtpInDate.Value, dtpOutDate.Value, dtpInTime.Value, dtpOutTime.Value)
              dtbl = Nothing
              Exit Sub
            End If
          End If
        End If
      End If

      ' On success, a restored stay length is saved through btnUpdate_Click after clearing
      ' FieldValues(114). On failure, the dates shown go back to _nightCount nights.
      If _bookingService.SaveRecord(AppState.ReferenceDate, iPreviousPeriod, iCurrentPeriod, sFName, FieldValues(95), _primaryRateId, GuestCount2, _vehicleRow, _reservationNo) Then
        If iVoidNch Then
          If FieldValues(114) Then FieldValues(114) = 0
          btnUpdate_Click(sender, e)
        End If
      Else
        If iVoidNch Then
          _isLoaded = False
          dtpOutDate.Value = DateAdd(DateInterval.Day, _nightCount, dtpInDate.Value)
          nduNoOfDays.Value = _nightCount
          _isLoaded = True
        End If
      End If

      'DELETE THE CUSTOM FILE CREATED IN SIGNA PAD
      If AppState.IsCodeEnabled Then
        Dim sHtmlPg As String = ""
        Dim sOtherHtmlPage As String = ""
        Dim dtCust As DataTable = Nothing

        ' dtCust stays Nothing unless there is a primary rate, so the deletion loop below runs
        ' only in that case.
        If _primaryRateId > 0 Then
          sTemp = ResourceStrings.StringTable.GetString(214720) & _primaryRateId & ResourceStrings.StringTable.GetString(214724) & _reservationNo & ResourceStrings.StringTable.GetString(214728)
          dtCust = New DataTable
          DatabaseModule.FillDataTable(dtCust, sTemp, Nothing, "")
        End If

        sOtherHtmlPage = ""

        ' ShowParameters chooses whether the branch name is appended to the picture folder path.
        If AppSettings.ShowParameters = True Then
          sOtherHtmlPage = AppState.PictureFolder & ResourceStrings.StringTable.GetString(214732) & AppState.BranchName
        Else
          sOtherHtmlPage = AppState.PictureFolder & ResourceStrings.StringTable.GetString(214736)
        End If

        If dtCust IsNot Nothing Then
          For i = 0 To dtCust.Rows.Count - 1
            If _primaryRateId > 0 Then
              sHtmlPg = sOtherHtmlPage & ResourceStrings.StringTable.GetString(214740) & GuestCount2 & ResourceStrings.StringTable.GetString(214744)
            ElseIf _reservationId > 0 Then
              sHtmlPg = sOtherHtmlPage & ResourceStrings.StringTable.GetString(214748) & GuestCount2 & ResourceStrings.StringTable.GetString(214752)
            ElseIf _tertiaryRateId > 0 Then
              sHtmlPg = sOtherHtmlPage & ResourceStrings.StringTable.GetString(214756) & GuestCount2 & ResourceStrings.StringTable.GetString(214760)
            End If

            ' Each row adds its own column value to the path, and two file names built from it are
            ' each deleted if present.
            sHtmlPg = sHtmlPg & dtCust.Rows(i)(ResourceStrings.StringTable.GetString(214764)).ToString

            If File.Exists(sHtmlPg & ResourceStrings.StringTable.GetString(214768)) = True Then
              File.Delete(sHtmlPg & ResourceStrings.StringTable.GetString(214772))
            End If
            If File.Exists(sHtmlPg & ResourceStrings.StringTable.GetString(214776)) = True Then
              File.Delete(sHtmlPg & ResourceStrings.StringTable.GetString(214780))
            End If
          Next
          dtCust.Dispose()
        End If

      End If
      ' The tape chart is refreshed and the form closed only when every step above completes. An
      ' exception is logged and leaves the form open.
      My.Forms.TapeChartForm.RefreshByViewMode(sender, e)
      Me.Close()
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(214784), ex.Message, "")
    Finally
      ' Closes the reader on every exit, including the early Exit Sub paths inside the payment
      ' loop.
      If dr IsNot Nothing Then dr.Close()
      dr = Nothing : cmd = Nothing : dtbl = Nothing
    End Try
  End Sub
#Region "Unit"
  Private Sub ChangeRoom(sender As Object, e As EventArgs) Handles btnChangeUnit.Click
    Try
      Dim intRetStatus As Integer
      ' A positive ChargeCodeA requires the reservation key to pass validation, as in the undo.
      If ChargeCodeA > 0 Then
        If Not (AppState.ValidateKey(_reservationNo)) Then Exit Sub
      End If
      ' Only statuses 2 and 3 can change the room. For every other status, only the floor view is
      ' refreshed.
      Select Case _bookingStatus
        Case 2, 3
          intRetStatus = ConfirmPendingChanges()
          ' Yes saves the edits. No reloads the form, discarding them, and reselects the unit held
          ' in _babyOrder. A result of 0 goes on with no action.
          If intRetStatus = 1 Then
            btnUpdate_Click(sender, e)
          ElseIf intRetStatus = 2 Then
            _isLoaded = False
            LoadFormData()
            cboUnit.SelectedValue = _babyOrder
            _isLoaded = True
          ElseIf intRetStatus = 3 Then
            Exit Sub
          End If

          ' Compares the FormatDate strings as text, so the result follows the character order of
          ' that format. An out-date before the reference date only shows a message.
          If DateFormatting.FormatDate(dtpOutDate.Value, False, True, True) < DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
            zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString(214788) + AppState.AppName + ResourceStrings.StringTable.GetString(214792), AppState.AppTitle, MessageBoxButtons.OKCancel)
          Else
            ' When the dialog returns True, ChargeCodeA becomes the service's sort order and the
            ' new _babyOrder, ApplyUnitRecord runs, and the form is reloaded with _isLoaded False
            ' until OpenRecordDialog returns.
            If My.Forms.UnitChangeForm.ShowUnitDialog(_reservationNo, ChargeCodeA, ChargeCodeB, _primaryRateId, _reservationId, _checkInDate, _checkOutDate, cboBuilding.SelectedValue, cboFloor.SelectedValue, cboUnitType.SelectedValue) = True Then
              _bookingService.SortOrder = ChargeCodeA
              _babyOrder = ChargeCodeA : Call ApplyUnitRecord() : _isLoaded = False : LoadFormData()
              OpenRecordDialog(_primaryRateId, 0)
              _isLoaded = True
            End If
            ' Clearing the default instance makes the next use of the dialog create a fresh form.
            My.Forms.UnitChangeForm = Nothing
          End If
      End Select
      My.Forms.TapeChartForm.RefreshFloorView()
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(214796), ex.Message, "")
    End Try
  End Sub

  Private Sub ChangeRoomClick(sender As Object, e As EventArgs) Handles tsmChangeUnit.Click
    ChangeRoom(sender, e)
  End Sub
#End Region

#Region "CheckIn,Undo,CheckOut Context menu"
  Private Sub CheckInContextMenuOpening(sender As Object, e As ContextPositionMenuArgs) Handles btnChkIn.DropDown
    Try
      ' The menu is picked by matching the button's current caption against the menu items'
      ' captions. A caption that matches none leaves the menu as it was.
      If btnChkIn.Text = tsCheckIn.Text Or btnChkIn.Text = tsExpressCheckIn.Text Or btnChkIn.Text = tsComplimentaryCheckIn.Text Or btnChkIn.Text = tsPreviousCheckIn.Text Then
        Me.btnChkIn.ContextMenuStrip = Me.cmsCheckIn
        tsExpressCheckIn.Visible = AppState.AllowExpressCheckIn
        ' Express and complimentary check-in are enabled only when the paid amount reads as 0. Val
        ' of empty text is also 0.
        If Val(txtTotalAmtPaid.Text) = 0 Then
          tsExpressCheckIn.Enabled = True
        Else
          tsExpressCheckIn.Enabled = False
        End If
        tsComplimentaryCheckIn.Enabled = tsExpressCheckIn.Enabled

        ' A reservation id hides express check-in. Complimentary visibility is copied afterwards,
        ' so it follows this override.
        If _reservationId > 0 Then
          tsExpressCheckIn.Visible = False
        End If
        tsComplimentaryCheckIn.Visible = tsExpressCheckIn.Visible
      ElseIf btnChkIn.Text = tsCheckOut.Text Then
        Me.btnChkIn.ContextMenuStrip = Me.cmsCheckOut
        ' Mode 0 hides the vacant item. This handler never makes it visible again.
        If AppState.VacantOptionMode = 0 Then
          tsVacant.Visible = False
        End If
        tsExpressCheckOut.Visible = AppState.IsFilterable
        'IF BALANCE AMT BECOMES ZERO AFTER RECEIVING IN NIGHT AUDIT AND IF DEPARTURE DATE IS TOMORROW
        If Val(txtBalanceAmt.Text) = 0 And DateFormatting.FormatDate(dtpOutDate.Value, False, True, True) <= DateFormatting.FormatDate(DateAdd(DateInterval.Day, 1, AppState.ReferenceDate), False, True, True) Then
          tsExpressCheckOut.Enabled = True
        Else
          tsExpressCheckOut.Enabled = False
        End If
      ElseIf btnChkIn.Text = tsClean.Text Then
        ' For the clean caption, only express check-out is hidden and the button's menu is left
        ' unchanged.
        tsExpressCheckOut.Visible = False
      End If
    Catch ex As Exception
      AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(214800), ex.Message, "")
    End Try
  End Sub

#End Region

End Class
