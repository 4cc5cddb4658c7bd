' Handles the reservation form's menu, button and lifecycle events. Most action handlers call
' ConfirmCheckIn first, then act on one record id picked in the order _primaryRateId,
' _reservationId, _tertiaryRateId: they queue a remote call, run a print or update plugin, or load
' a plugin assembly by reflection and invoke it. Load creates the four service objects and the
' FieldValues dictionary, fills the controls and logs the record. Closing may cancel or save.
' Closed runs the _bookingService cleanup calls before it releases that service, deletes
' per-reservation temp files and refreshes TapeChartForm. Errors go to AppState.HandleError with
' _errorPrefix and a per-handler string.
Imports ELTETIX.Libraries
Imports zaldetiaMessageBox
Imports ComponentFactory.Krypton.Toolkit
Imports System.ComponentModel
Imports System.Reflection
Imports ELTETIX.Libraries.Common

Partial Public Class ReservationForm
    Inherits KryptonForm

#Region "Properties"

#Region "Rental Charges"

    ''' <summary>
    ''' Acts as a one-shot action menu. Index 0 and index 1 queue the same remote call for the first
    ''' positive id, with the third argument True for 0 and False for 1; index 2 sends email code
    ''' 10. For example, index 1 with _primaryRateId = 0 and _reservationId = 12 queues (12, 7,
    ''' False, False).
    ''' </summary>
    Private Sub RentalChargesChanged(ByVal sender As Object, ByVal e As EventArgs) Handles kcmRentalCharges.SelectedIndexChanged
        Try
            ' The reset to -1 at the end raises this event again. This guard, and the index tests
            ' below, let that second pass do nothing.
            If (kcmRentalCharges.SelectedIndex > -1) Then
                ConfirmCheckIn(sender, e)
            End If
            If kcmRentalCharges.SelectedIndex = 0 Then
                ' Only the first positive id is used: a primary rate id takes precedence even when
                ' a reservation id is also set. Each id kind is sent with its own code (2, 7 or
                ' 0).
                If _primaryRateId > 0 Then
                    _dataAccess.QueueRemoteCall(_primaryRateId, 2, True, False)
                ElseIf _reservationId > 0 Then
                    _dataAccess.QueueRemoteCall(_reservationId, 7, True, False)
                ElseIf _tertiaryRateId > 0 Then
                    _dataAccess.QueueRemoteCall(_tertiaryRateId, 0, True, False)
                End If
            ElseIf kcmRentalCharges.SelectedIndex = 1 Then
                If _primaryRateId > 0 Then
                    _dataAccess.QueueRemoteCall(_primaryRateId, 2, False, False)
                ElseIf _reservationId > 0 Then
                    _dataAccess.QueueRemoteCall(_reservationId, 7, False, False)
                ElseIf _tertiaryRateId > 0 Then
                    _dataAccess.QueueRemoteCall(_tertiaryRateId, 0, False, False)
                End If
            ElseIf kcmRentalCharges.SelectedIndex = 2 Then
                SendReservationEmail(10, False)
            End If
            ' Clears the selection so that choosing the same item again still fires
            ' SelectedIndexChanged.
            kcmRentalCharges.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(213112), ex.ToString, "")
        End Try
    End Sub

#End Region

#Region "MBR Wristband"

    ''' <summary>
    ''' Same one-shot pattern as the rental charges menu. Index 0 runs the print plugin with True,
    ''' index 1 with False, and resetting to -1 re-enters the handler without any effect.
    ''' </summary>
    Private Sub MbrWristbandChanged(ByVal sender As Object, ByVal e As EventArgs) Handles kcmMBRWristband.SelectedIndexChanged
        Try
            If kcmMBRWristband.SelectedIndex > -1 Then
                ConfirmCheckIn(sender, e)
            End If
            If kcmMBRWristband.SelectedIndex = 0 Then
                RunPrintPlugin(True)
            ElseIf kcmMBRWristband.SelectedIndex = 1 Then
                RunPrintPlugin(False)
            End If
            kcmMBRWristband.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(213116), ex.ToString, "")
        End Try
    End Sub

#End Region

#Region "Information"

    ''' <summary>
    ''' Loads a plugin assembly from a path built from AppState.ActivationCode, creates the type
    ''' named in the string table and invokes the named method with nine arguments. The unit status
    ''' value is 2, 7 or 8, matching the id used. If no id is positive, or the file does not exist,
    ''' nothing happens and no message is shown.
    ''' </summary>
    Private Sub RunUnitStatusPlugin(ByVal sender As Object, ByVal e As EventArgs) Handles kcmMBRInformation.Click
        Dim sMessage As String = ""
        Dim oType As Type
        Dim oAssembly As Assembly
        Dim oMethodInfo As MethodInfo
        Dim oReturnVal As Object
        Dim colParams() As Object

        Try
            ConfirmCheckIn(sender, e)

            ' The full path of the plugin file is the activation code followed by a string-table
            ' suffix. It is checked with File.Exists before each load.
            sMessage = AppState.ActivationCode & ResourceStrings.StringTable.GetString2(213120)

            If _primaryRateId > 0 Then
                ' The argument order must match the parameter list of the invoked method, or
                ' MethodInfo.Invoke throws and the error is reported through HandleError.
                colParams = {AppState.DbConnection, CType(2, Enumerations.gEnumUnitStatus), _primaryRateId, False, AppState.ClientModuleId, AppState.IsTrainingMode, AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule}
                If System.IO.File.Exists(sMessage) Then
                    oAssembly = Assembly.LoadFile(sMessage)
                    oType = oAssembly.GetType(ResourceStrings.StringTable.GetString2(213124))
                    oReturnVal = Activator.CreateInstance(oType)
                    oMethodInfo = oType.GetMethod(ResourceStrings.StringTable.GetString2(213128))
                    oMethodInfo.Invoke(oReturnVal, colParams)
                End If
            ElseIf _reservationId > 0 Then
                colParams = {AppState.DbConnection, CType(7, Enumerations.gEnumUnitStatus), _reservationId, False, AppState.ClientModuleId, AppState.IsTrainingMode, AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule}
                If System.IO.File.Exists(sMessage) Then
                    oAssembly = Assembly.LoadFile(sMessage)
                    oType = oAssembly.GetType(ResourceStrings.StringTable.GetString2(213132))
                    oReturnVal = Activator.CreateInstance(oType)
                    oMethodInfo = oType.GetMethod(ResourceStrings.StringTable.GetString2(213136))
                    oMethodInfo.Invoke(oReturnVal, colParams)
                End If
            ElseIf _tertiaryRateId > 0 Then
                colParams = {AppState.DbConnection, CType(8, Enumerations.gEnumUnitStatus), _tertiaryRateId, False, AppState.ClientModuleId, AppState.IsTrainingMode, AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule}
                If System.IO.File.Exists(sMessage) Then
                    oAssembly = Assembly.LoadFile(sMessage)
                    oType = oAssembly.GetType(ResourceStrings.StringTable.GetString2(213140))
                    oReturnVal = Activator.CreateInstance(oType)
                    oMethodInfo = oType.GetMethod(ResourceStrings.StringTable.GetString2(213144))
                    oMethodInfo.Invoke(oReturnVal, colParams)
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(213148), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Baby Card"

    ''' <summary>
    ''' Confirms check-in, then runs the update plugin with False.
    ''' </summary>
    Private Sub kcmMBRBabyCard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles kcmMBRBabyCard.Click
        Try
            ConfirmCheckIn(sender, e)
            RunUpdatePlugin(False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(213152), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Print Label"

    ''' <summary>
    ''' Runs a document plugin for the primary rate id, or for the reservation id with the flag set
    ''' to True. When only a tertiary id is set, it returns after ConfirmCheckIn without doing
    ''' anything. Unlike the unit status handler, a missing plugin file is reported to the user,
    ''' with the relative path prefixed to the message.
    ''' </summary>
    Private Sub RunFolioDocument(ByVal sender As Object, ByVal e As EventArgs) Handles kcmMBRPrintLabel.Click
        Dim nUnitID As Integer

        Dim blnIsAirCraft As Boolean = False
        Dim sMessage As String = ""
        Dim sPath As String = ""
        Dim oType As Type
        Dim oAssembly As Assembly
        Dim oMethodInfo As MethodInfo
        Dim oReturnval As Object
        Dim colParams() As Object

        Try
            ConfirmCheckIn(sender, e)

            If _primaryRateId > 0 Then
                nUnitID = _primaryRateId
                blnIsAirCraft = False
            ElseIf _reservationId > 0 Then
                nUnitID = _reservationId
                blnIsAirCraft = True
            Else
                Exit Sub
            End If

            sPath = ResourceStrings.StringTable.GetString2(213156)
            sMessage = AppState.ActivationCode & sPath
            If System.IO.File.Exists(sMessage) Then
                ' Four arguments: the connection, the chosen id, True, and the flag that tells the
                ' reservation case from the primary case.
                colParams = {AppState.DbConnection, nUnitID, True, blnIsAirCraft}
                oAssembly = Assembly.LoadFile(sMessage)
                oType = oAssembly.GetType(ResourceStrings.StringTable.GetString2(213160))
                oReturnval = Activator.CreateInstance(oType)
                oMethodInfo = oType.GetMethod(ResourceStrings.StringTable.GetString2(213164))
                oMethodInfo.Invoke(oReturnval, colParams)
            Else
                zaldetiaMsgBox.Show(sPath & ResourceStrings.StringTable.GetString2(213168), AppState.AppTitle, CType(1, MessageBoxIcon))
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(213172), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Discard Changes"

    ''' <summary>
    ''' Returns True only when an edit is detected and the user answers No to the prompt. The caller
    ''' treats True as a reason to cancel the close. With no edits, or a Yes answer, it returns
    ''' False.
    ''' </summary>
    Private Function ConfirmDiscardChanges() As Boolean
        ' Each text box's Tag holds the value to compare against, and trimmed text that differs
        ' counts as an edit. Any rows in the two grids also mark the form dirty. Or evaluates
        ' every operand.
        Dim blnIsDirty As Boolean = CBool(Trim(txtFullName.Text) <> txtFullName.Tag Or Trim(txtStreet.Text) <> txtStreet.Tag Or Trim(txtCity.Text) <> txtCity.Tag Or Trim(txtState.Text) <> txtState.Tag Or Trim(txtZipCode.Text) <> txtZipCode.Tag Or Trim(txtCountry.Text) <> txtCountry.Tag Or Trim(txtTotalAmtPaid.Text) <> txtTotalAmtPaid.Tag Or dgDocumentType.RowCount > 0 Or dgShared.RowCount > 0)
        ' The prompt defaults to the second button, so pressing Enter gives No and keeps the form
        ' open.
        If blnIsDirty AndAlso zaldetiaMsgBox.Show(MessageCatalog.GetMessage(391, ResourceStrings.StringTable.GetString2(213176)) & ResourceStrings.StringTable.GetString2(213180) & MessageCatalog.GetMessage(392, ResourceStrings.StringTable.GetString2(213184)), AppState.AppTitle, MessageBoxButtons.YesNo, CType(6, MessageBoxIcon), CType(1, MessageBoxDefaultButton)) = System.Windows.Forms.DialogResult.No Then
            Return True
        End If
        Return False
    End Function

#End Region

#Region "Close"

    ''' <summary>
    ''' Pumps pending window messages before and after Close, so queued UI work runs around the
    ''' closing and closed handlers that Close triggers.
    ''' </summary>
    Private Sub CloseForm(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Try
            System.Windows.Forms.Application.DoEvents()
            Close()
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(213188), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "FormClosing"

    ''' <summary>
    ''' Validation, then an optional discard prompt, then an optional save, then name-list
    ''' bookkeeping. Only the discard prompt can set e.Cancel. The later steps run even when the
    ''' close has been cancelled.
    ''' </summary>
    Private Sub HandleFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        Try

            ' Runs the full-name validation with a new CancelEventArgs. Whatever cancel value that
            ' validation sets is not looked at here.
            FullNameValidating(sender, New CancelEventArgs)

            ' The discard prompt applies only to a record with no positive id, and only when the
            ' booking status is neither 4 nor 5.
            If _primaryRateId <= 0 And _reservationId <= 0 And _tertiaryRateId <= 0 And _
            _bookingStatus <> 4 And _bookingStatus <> 5 Then

                If ConfirmDiscardChanges() Then
                    e.Cancel = True
                End If
            End If

            ' A result of 1 picks a save path: a message box when flag 114 is set at indent level
            ' 0, booking submission for a checked-in tertiary record with no reservation id, and
            ' otherwise the normal update handler.
            Dim nPending As Integer = ConfirmPendingChanges()

            If nPending = 1 Then
                If CBool(FieldValues(114)) And AppState.IndentLevel = 0 Then
                    zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(213192), AppState.AppTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
                ElseIf chkUnitCheckIn.Checked And _tertiaryRateId > 0 And _reservationId <= 0 Then
                    SubmitBooking(sender, e)
                Else
                    btnUpdate_Click(sender, e)
                End If
            End If

            ' Resets the shared request counter, which the load handler reads to decide on unit
            ' refresh and focus.
            AppState.ActiveRequestCount = 0
            ' The name list is maintained only in mode 3 without auto-numbering. For an existing
            ' reservation or primary record it is rebuilt. Otherwise the _connectionString value
            ' is appended to the list after a separator, and only if that value is non-empty.
            If Not AppState.IsAutoNumber And Not (_bookingService Is Nothing) AndAlso AppState.ConfigValue102 = 3 Then
                If _reservationId > 0 Or _primaryRateId > 0 Then
                    AppState.NameList = _bookingService.BuildNameList(_reservationId, _primaryRateId, _connectionString)
                ElseIf _connectionString <> "" Then
                    AppState.NameList = AppState.NameList & ResourceStrings.StringTable.GetString2(213196) & _connectionString
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(213200), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Activated"

    ''' <summary>
    ''' The check-in step runs on the first activation only, and only when AlertCounter is 2 or 3.
    ''' After that, every activation just brings the form to the front.
    ''' </summary>
    Private Sub HandleFormActivated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        Try

            ' HandleFormLoad can set _isLoaded to True for booking status 0 or 1 with check-in
            ' unchecked. In that case this one-time branch is skipped.
            If _isLoaded = False Then
                If AppState.AlertCounter = 2 Or AppState.AlertCounter = 3 Then


                    OnCheckInClicked(sender, e)

                End If

                _isLoaded = True
            End If
            Me.BringToFront()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(213204), ex.Message, "")
        End Try


    End Sub

#End Region

#Region "FormClosed"

    ''' <summary>
    ''' Runs a fixed sequence of _bookingService calls keyed by _reservationNo, with two more when
    ''' cloud mode is on. The calls run in order, and an exception stops the rest of the sequence.
    ''' It returns at once if the service has already been released.
    ''' </summary>
    Private Sub ApplyFolioSettings()

        If _bookingService Is Nothing Then Return

        Try

            _bookingService.SendFailureNotice(_reservationNo)
            _bookingService.DeleteByCode(_reservationNo)
            _bookingService.RunStatement(_reservationNo)
            _bookingService.SendNotice(_reservationNo)
            _bookingService.UpdatePayments(_reservationNo, 0, Nothing, Nothing)
            _bookingService.SendSuccessNotice(_reservationNo)
            _bookingService.SendRequest(_reservationNo)
            _bookingService.DeleteByName(_reservationNo)
            _bookingService.SendStatusRequest(_reservationNo)
            ' The same request is sent twice, the second time with the extra False argument.
            _bookingService.SendStatusRequest(_reservationNo, False)
            If AppState.IsCloudEnabled Then
                _bookingService.SaveRecord(_reservationNo)
                _bookingService.RemoveRecord(_reservationNo)
            End If


            _bookingService.RunNonQuery(_reservationNo)
            _bookingService.SubmitRequest(_reservationNo)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(213208), ex.ToString, "")
        End Try

    End Sub

    ''' <summary>
    ''' Called only when the form has closed. Order matters here: ApplyFolioSettings must run before
    ''' _bookingService is set to Nothing, because it returns early when the service is Nothing.
    ''' </summary>
    Private Sub HandleFormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Dim sFile As String
        Try
            AppState.LogMessage(_reservationNo)

            ' The service cleanup, like the reset of IsCheckInOpen below, is skipped when
            ' _isChecked is set.
            If Not _isChecked Then
                ApplyFolioSettings()
            End If

            _bookingService = Nothing
            _reportBuilder = Nothing
            _emailSender = Nothing
            _dataAccess = Nothing

            ' Casting to Object makes this a late-bound property set on the shared tape chart
            ' form.
            CType(My.Forms.TapeChartForm, Object).IsReservationOpen = False
            If Not _isChecked Then
                My.Forms.TapeChartForm.IsCheckInOpen = False
            End If

            AppState.ActiveRequestCount = 0

            ' Dir with a pattern returns the first matching file name, or an empty string when
            ' there is none. Here it only tests whether any per-reservation file exists before the
            ' exact-name file is deleted.
            If AppState.IsConfigLoaded AndAlso Trim(Dir(AppState.ConfigFile & ResourceStrings.StringTable.GetString2(213212) & _reservationNo & ResourceStrings.StringTable.GetString2(213216), FileAttribute.Normal)) <> "" Then
                sFile = AppState.ConfigFile & ResourceStrings.StringTable.GetString2(213220) & _reservationNo & ResourceStrings.StringTable.GetString2(213224)
                If System.IO.File.Exists(sFile) Then
                    System.IO.File.Delete(sFile)
                End If
                ' Dir is called again with the pattern on each pass. Each file found is deleted,
                ' so the next call returns another match, and the loop ends when Dir returns an
                ' empty string. A delete that throws stops the loop and skips the rest of the
                ' cleanup.
                Do
                    sFile = Trim(Dir(AppState.ConfigFile & ResourceStrings.StringTable.GetString2(213228) & _reservationNo & ResourceStrings.StringTable.GetString2(213232), FileAttribute.Normal))
                    If sFile = "" Then Exit Do
                    ' Dir returns only a file name, so the directory part of the pattern is joined
                    ' back on before the delete.
                    System.IO.File.Delete(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(AppState.ConfigFile & ResourceStrings.StringTable.GetString2(213228) & _reservationNo & ResourceStrings.StringTable.GetString2(213232)), sFile))
                Loop
            End If

            ClearTempDocumentFiles()

            ' Picture cleanup runs only when IsCodeEnabled is set. ShowParameters picks the folder
            ' layout: off means per-reservation files directly in PictureFolder, on means files
            ' that also include BranchName.
            If AppState.IsCodeEnabled Then
                If Not AppSettings.ShowParameters Then
                    If Trim(Dir(AppState.PictureFolder & ResourceStrings.StringTable.GetString2(213236) & _reservationNo & ResourceStrings.StringTable.GetString2(213240), FileAttribute.Normal)) <> "" Then
                        sFile = AppState.PictureFolder & ResourceStrings.StringTable.GetString2(213244) & _reservationNo & ResourceStrings.StringTable.GetString2(213248)
                        If System.IO.File.Exists(sFile) Then
                            System.IO.File.Delete(sFile)
                        End If
                        Do
                            sFile = Trim(Dir(AppState.PictureFolder & ResourceStrings.StringTable.GetString2(213252) & _reservationNo & ResourceStrings.StringTable.GetString2(213256), FileAttribute.Normal))
                            If sFile = "" Then Exit Do
                            System.IO.File.Delete(AppState.PictureFolder & ResourceStrings.StringTable.GetString2(213260) & sFile)
                        Loop
                    End If
                ElseIf Trim(Dir(AppState.PictureFolder & ResourceStrings.StringTable.GetString2(213264) & AppState.BranchName & ResourceStrings.StringTable.GetString2(213268) & _reservationNo & ResourceStrings.StringTable.GetString2(213272), FileAttribute.Normal)) <> "" Then
                    sFile = AppState.PictureFolder & ResourceStrings.StringTable.GetString2(213276) & AppState.BranchName & ResourceStrings.StringTable.GetString2(213280) & _reservationNo & ResourceStrings.StringTable.GetString2(213284)
                    If System.IO.File.Exists(sFile) Then
                        System.IO.File.Delete(sFile)
                    End If
                    Do
                        sFile = Trim(Dir(AppState.PictureFolder & ResourceStrings.StringTable.GetString2(213288) & AppState.BranchName & ResourceStrings.StringTable.GetString2(213292) & _reservationNo & ResourceStrings.StringTable.GetString2(213296), FileAttribute.Normal))
                        If sFile = "" Then Exit Do
                        System.IO.File.Delete(AppState.PictureFolder & ResourceStrings.StringTable.GetString2(213300) & AppState.BranchName & ResourceStrings.StringTable.GetString2(213304) & sFile)
                    Loop
                End If
            End If

            ' Modes 1 and 2 redraw the tape chart floor view, and mode 3 applies its pending
            ' updates. DoEvents lets the repaint happen before the state below is cleared.
            If AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2 Then
                My.Forms.TapeChartForm.RefreshFloorView()
                System.Windows.Forms.Application.DoEvents()
            ElseIf AppState.ConfigValue102 = 3 Then
                My.Forms.TapeChartForm.ApplyPendingUpdates()
                System.Windows.Forms.Application.DoEvents()
            End If

            If UseDateFormat Then
                UseDateFormat = False
            End If

            ' Releases this form's cached bitmaps, dictionaries and repository, and clears the
            ' shared IsCodeEnabled flag.
            AppState.IsCodeEnabled = False
            _isEditing = False
            _guestBitmap = Nothing
            _idBitmap = Nothing
            FieldValues = Nothing
            ContactMap = Nothing
            _checkedRows = Nothing
            _recordNames = Nothing
            _pageTextByIndex = Nothing
            _editedValues = Nothing
            _dataRepository = Nothing

        Catch ex As Exception
            ' Logs the reservation number again, so the log shows that the close failed partway.
            AppState.LogMessage(_reservationNo)
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(213308), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Load"

    ''' <summary>
    ''' Copies the incoming charge codes into room fields, creates the service objects, then fills
    ''' the controls and the record. The services and FieldValues are created before any call below
    ''' that uses them, including WriteLogEntry and the reads of keys 91 in FieldValues.
    ''' </summary>
    Private Sub HandleFormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim sQuery As String = ""
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.AllowFormChrome
            ' Above 96 DPI, the secondary header padding is reduced by 3 pixels at the top and
            ' bottom.
            If GetDPI(Me) > 96.0F Then
                hgStayInfo.StateCommon.HeaderSecondary.Content.Padding = New Padding(-1, -3, -1, -3)
            End If

            ' ChargeCodeC is used only when ChargeCodeA is not positive. For example, A = 0, C = 5
            ' and B = 3 give _originalRoomId 5, _lastIndex 3 and _currentRoomCount 3, and leave
            ' _babyOrder unchanged.
            If ChargeCodeA > 0 Then
                _babyOrder = ChargeCodeA
                _originalRoomCount = ChargeCodeA
            End If
            If ChargeCodeA <= 0 AndAlso ChargeCodeC > 0 Then
                _originalRoomId = ChargeCodeC
            End If
            If ChargeCodeB > 0 Then
                _lastIndex = ChargeCodeB
                _currentRoomCount = ChargeCodeB
            End If

            _isLoaded = False
            _isEarlyCheckIn = False
            _isOverstay = True
            _isDelivered = True
            _bookingService = New CheckInInfoLoader()
            _reportBuilder = New CheckInRepository()
            _emailSender = New ELTETIX.Libraries.Email()
            _dataAccess = New SchedulerHost()
            FieldValues = New Dictionary(Of Integer, String)()
            chkIssueReceipt.Checked = True

            ApplyFormLayout()
            RefreshAllControls()
            LoadFormData()
            LoadUnitComment()
            LoadGuestPicture()

            _bookingService.WriteLogEntry(_primaryRateId, _reservationId, _tertiaryRateId, dtpInDate.Value.Date, _reservationNo, False)
            ' A record with no positive id is new, so a room record is saved from the date and
            ' time pickers. The hourly argument is True when the hourly rental button is
            ' unchecked.
            If _primaryRateId <= 0 And _reservationId <= 0 And _tertiaryRateId <= 0 Then
                _bookingService.SaveRoomRecord(_primaryRateId, GetText12(), CStr(_bookingType), CBool(IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False)), dtpInDate.Value.Date, dtpOutDate.Value.Date, False, dtpInTime.Value, dtpOutTime.Value, True)
            End If

            Me.Text = GetTitleText()
            ' Val gives 0 for an empty or non-numeric value, so the title is extended with the
            ' query result only when field 91 holds a positive number.
            If Val(FieldValues(91)) > 0 Then
                sQuery = ResourceStrings.StringTable.GetString2(213312) & CStr(Val(FieldValues(91))) & ResourceStrings.StringTable.GetString2(213316)
                Me.Text = Me.Text & ResourceStrings.StringTable.GetString2(213320) & DatabaseModule.QueryString(sQuery) & ResourceStrings.StringTable.GetString2(213324)
            End If

            LoadFolioDetails()

            ' RateAmount is read from txtRatePeriod with CDbl, which throws on non-numeric text.
            ' The exception then goes to the outer Catch, and the rest of the load is skipped.
            ' Status 0 or 1 with check-in unchecked takes the layout path instead.
            If _tertiaryRateId > 0 Then
                RateAmount = CDbl(txtRatePeriod.Text)
                UpdatePlanDaysLimits()
            ElseIf _bookingStatus = 1 Or _bookingStatus = 0 Then
                If chkUnitCheckIn.CheckState = CheckState.Unchecked Then
                    ' _isLoaded is set to True around UpdateFormLayout, and this also stops the
                    ' one-time check-in in HandleFormActivated.
                    _isLoaded = True
                    UpdateFormLayout(sender, e)
                    _isLoaded = True
                End If
            Else
                RateAmount = CDbl(txtRatePeriod.Text)
                UpdatePlanDaysLimits()
            End If

            ' Each of the three service indexes takes an id from this form only if it does not
            ' already hold a positive value.
            If _bookingService.FocusIndex <= 0 Then
                _bookingService.FocusIndex = _tertiaryRateId
            End If
            If _bookingService.HoverIndex <= 0 Then
                _bookingService.HoverIndex = _reservationId
            End If
            If _bookingService.CompanyId <= 0 Then
                _bookingService.CompanyId = _primaryRateId
            End If

            SendKeys.Send(ResourceStrings.StringTable.GetString2(213328))
            _isLateCheckOut = False

            If _isNoRoomCharge Then
                My.Forms.TapeChartForm.SetIsDirty(False)
            End If

            ApplyRemarkColours()

            If Not chkUnitCheckIn.Checked Then
                lnkUnit.Visible = False
            End If

            If _bookingService.HasUnitRecord(_primaryRateId, _reservationId) Then
                lnkUnit.LinkVisited = True
                nduHouseKeepingfrequency.Tag = nduHouseKeepingfrequency.Value
            End If

            ' Stores the built name list in _connectionString for an existing record in mode 3.
            ' HandleFormClosing appends this value when it cannot rebuild the list.
            If Not AppState.IsAutoNumber AndAlso AppState.ConfigValue102 = 3 AndAlso (_reservationId > 0 Or _primaryRateId > 0) Then
                _connectionString = _bookingService.BuildNameList(_reservationId, _primaryRateId, "")
            End If

            ' The shared request counter set by the caller picks extra steps: 9 refreshes the unit
            ' selection, and 4, 8, 1 or 5 move the focus to the update button.
            If AppState.ActiveRequestCount = 9 Then
                RefreshUnitSelection(sender, e)
            End If

            ConfigureContextMenus()

            ' The franchise folio link is shown only for booking type 3 with a CRS licence and the
            ' default enabled, and it is aligned with its label.
            If _bookingType = 3 And AppState.IsCrsLicensed And _isEnabledDefault Then
                lnkFranchiseFolioNo.Visible = True
                lnkFranchiseFolioNo.Left = lblFranchiesFolinNo.Left
            End If

            If AppState.ActiveRequestCount = 4 Or AppState.ActiveRequestCount = 8 Or AppState.ActiveRequestCount = 1 Or AppState.ActiveRequestCount = 5 Then
                btnUpdate.Focus()
                System.Windows.Forms.Application.DoEvents()
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(213332), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Context Menus"

    ''' <summary>
    ''' Gives each of the 13 context menus the shared toolbar icon list with the same settings:
    ''' image indexes 0 to 2 and three line items.
    ''' </summary>
    Private Sub ConfigureContextMenus()
        Try
            With kcmFolio
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmFolio1
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmFolio2
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmFolioConfirmation
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmFolioCancellation
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmFolioRegistration
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmPayments
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmOtherCharges
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmRentalCharges
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmMBRWristband
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmBusinessSourceFolio
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmBusinessSourceFolio1
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmBusinessSourceFolio2
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(213336), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "mnuBusinessEmail - Click"

    ''' <summary>
    ''' Sets the email field key to 1 for the business address. Only on the first guest tab (index
    ''' 0) does it relabel the email button and load stored field 71 into the text box, moving focus
    ''' there when that value is empty. The email check refresh runs on every tab.
    ''' </summary>
    Private Sub tsmBusinessEmail_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmBusinessEmail.Click
        Try
            EmailFieldKey = 1
            Dim nEmail As Integer = tbGuestInfo.SelectedIndex
            If nEmail = 0 Then
                btnEmail.Text = tsmBusinessEmail.Text & ResourceStrings.StringTable.GetString2(213340)
                txtEmail.Text = FieldValues(71)
                If txtEmail.Text = "" Then
                    txtEmail.Focus()
                End If
            End If
            RefreshEmailChecks(0)
            UpdatePrimaryEmailCheck()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(213344), ex.Message, "")
        End Try
    End Sub
#End Region

#End Region

End Class
