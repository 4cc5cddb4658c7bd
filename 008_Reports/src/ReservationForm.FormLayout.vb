' Sets up the reservation form from application-wide settings and the booking's own fields, and
' fills its document grid. ApplyFormLayout works out _bookingStatus from the confirmation number,
' the business dates and tape chart queries. It then maps that status to _bookingType, which
' RefreshDocumentList and the visibility routines read to choose queries and to show or hide
' controls. RefreshDocumentList binds a query chosen by _bookingType to dgDocumentType, shows card
' numbers fetched from the payment gateway, and sets the edit, delete and test-card buttons. Each
' routine reports exceptions through AppState.HandleError with its own message suffix instead of
' letting them propagate.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
    Inherits KryptonForm

#Region "Procedures/Function"

    ''' <summary>
    ''' With isRefreshOnly True the grid is only rebound: the column layout, the gateway card
    ''' lookups and the edit/delete button states are skipped, but the test-card button is still
    ''' re-evaluated at the end.
    ''' </summary>
    Public Sub RefreshDocumentList(Optional ByVal isRefreshOnly As Boolean = False)
        Dim strSql As String = ""
        Dim paymentGateway As ZALDETIAPaymentGateway.ASIPG
        Dim paymentResponse As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim rowIndex As Integer
        Dim errorMessage As String
        Dim processorId As Nullable(Of Integer)
        ' Single quotes are doubled because the reservation number is concatenated straight into
        ' the query text below.
        Dim safeReservationNo As String = Replace(_reservationNo, "'", "''")

        Try
            ' The query form depends on _bookingType. Types 0 and 1 key on _primaryRateId, type 2
            ' keys on a rate id or a reservation id, and type 3 keys on the reservation number
            ' plus an extra clause. Any other type leaves strSql empty, so nothing is bound and
            ' only the test-card check runs.
            If _bookingType = 1 Or _bookingType = 0 Then
                strSql = ResourceStrings.StringTable.GetString2(209776) & safeReservationNo & ResourceStrings.StringTable.GetString2(209780) & CStr(_primaryRateId) & ResourceStrings.StringTable.GetString2(209784)
            ElseIf _bookingType = 2 Then
                ' For example, _tertiaryRateId 12 with _reservationId -1 takes this branch;
                ' _reservationId 5 takes the Else branch whatever the tertiary id is.
                If _tertiaryRateId > 0 And _reservationId < 0 Then
                    strSql = ResourceStrings.StringTable.GetString2(209788) & safeReservationNo & ResourceStrings.StringTable.GetString2(209792) & CStr(_tertiaryRateId) & ResourceStrings.StringTable.GetString2(209796)
                Else
                    strSql = ResourceStrings.StringTable.GetString2(209800) & safeReservationNo & ResourceStrings.StringTable.GetString2(209804) & CStr(_reservationId) & ResourceStrings.StringTable.GetString2(209808)
                End If
            ElseIf _bookingType = 3 Then
                strSql = ResourceStrings.StringTable.GetString2(209812) & safeReservationNo & ResourceStrings.StringTable.GetString2(209816)
                ' A particular ConfirmationNo value makes the extra clause use _extendedDays; any
                ' other value uses _tertiaryRateId.
                If ConfirmationNo = ResourceStrings.StringTable.GetString2(209820) Then
                    strSql = strSql & ResourceStrings.StringTable.GetString2(209824) & CStr(_extendedDays) & ResourceStrings.StringTable.GetString2(209828)
                Else
                    strSql = strSql & ResourceStrings.StringTable.GetString2(209832) & CStr(_tertiaryRateId) & ResourceStrings.StringTable.GetString2(209836)
                End If
            End If

            ' Cleared on every call, including when no query is built.
            chkAll.Checked = False

            If strSql <> "" Then
                DatabaseModule.BindGridFromQuery(strSql, dgDocumentType, True)

                ' Records are saved only if at least one of the three ids is positive and
                ' _isLoaded is still False; ids of -1, -1, -1 skip saving.
                If (_primaryRateId > 0 Or _reservationId > 0 Or _tertiaryRateId > 0) AndAlso Not _isLoaded Then
                    SaveDocumentRecords()
                End If

                If Not isRefreshOnly Then
                    With dgDocumentType
                        ' The hidden columns still carry data read below: column 8 is the payment
                        ' id, and columns 6 and 9 drive the test-card check. Changing the query's
                        ' column order breaks these indices.
                        .Columns(4).Visible = False
                        .Columns(5).Visible = False
                        .Columns(6).Visible = False
                        .Columns(7).Visible = False
                        .Columns(8).Visible = False
                        .Columns(9).Visible = False
                        ' Column 2 is fixed at 125 pixels, and column 3 takes the width that
                        ' SalesHelpers.CalculateGridRemainingWidth returns for the grid.
                        .Columns(2).Width = 125
                        .Columns(3).Width = SalesHelpers.CalculateGridRemainingWidth(dgDocumentType, 3, 2)
                    End With

                    chkAll.Enabled = Not (dgDocumentType.RowCount = 0)

                    ' One gateway object is built per refresh from the AppState connection
                    ' settings, reused for every row, and dropped after the loop.
                    paymentGateway = New ZALDETIAPaymentGateway.ASIPG(AppState.BranchName, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

                    For rowIndex = 0 To dgDocumentType.RowCount - 1
                        ' Val yields 0 for an empty or non-numeric cell, so such rows make no
                        ' gateway call; only a positive column-8 value is sent to GetPaymentID.
                        If Val(dgDocumentType(8, rowIndex).Value) > 0 Then
                            paymentResponse = paymentGateway.GetPaymentID(CInt(dgDocumentType(8, rowIndex).Value), processorId)
                            If paymentResponse.ErrorCode = 0 Then
                                ' On ErrorCode 0 the displayed column-3 value is replaced by the
                                ' card number as formatted by SalesHelpers.FormatInGroupsOfFour.
                                dgDocumentType(3, rowIndex).Value = SalesHelpers.FormatInGroupsOfFour(paymentResponse.CardNumber)
                            Else
                                errorMessage = ""
                                ' A failed lookup shows a dialog and the loop goes on, so three
                                ' failing rows produce three dialogs.
                                errorMessage = SalesHelpers.GetErrorMessage(paymentResponse.ErrorCode)
                                zaldetiaMsgBox.Show(errorMessage, AppState.AppTitle, MessageBoxIcon.Error)
                            End If
                        End If
                    Next

                    paymentGateway = Nothing

                    ' Edit is enabled exactly when the grid has rows, and delete copies edit's
                    ' state on the next line.
                    If dgDocumentType.RowCount = 0 Then
                        btnDocumentEdit.Enabled = ButtonEnabled.False
                    Else
                        btnDocumentEdit.Enabled = ButtonEnabled.True
                    End If
                    btnDocumentDelete.Enabled = btnDocumentEdit.Enabled
                End If
            End If

            ' The test-card button is enabled only when three things hold: the selected row's
            ' column 6 converts to 1, its column-9 code is a key of AppState.CodeNames, and at
            ' least one payment device exists. Because the operator is And rather than AndAlso,
            ' all three operands are evaluated. With no selected row the button keeps its previous
            ' state.
            If dgDocumentType.SelectedRows.Count > 0 Then
                If CDbl(dgDocumentType.SelectedRows(0).Cells(6).Value.ToString()) = 1 And AppState.CodeNames.ContainsKey(CInt(dgDocumentType.SelectedRows(0).Cells(9).Value)) And AppState.PaymentDeviceCount > 0 Then
                    btnTestCard.Enabled = ButtonEnabled.True
                Else
                    btnTestCard.Enabled = ButtonEnabled.False
                End If
            End If

        Catch ex As Exception
            ' The grid may already be partly updated when an exception is reported here.
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(209840), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Picks the caption by _bookingStatus. Each MessageCatalog.GetText call passes a catalog id
    ''' and a fallback string. Status 6, or any status not listed, yields an empty title.
    ''' </summary>
    Private Function GetTitleText() As String
        Try
            Select Case _bookingStatus
                Case 0
                    Return MessageCatalog.GetText(583, ResourceStrings.StringTable.GetString2(209844))
                Case 1
                    ' For status 1 the tape chart's history mode is checked first, then whether
                    ' the last business date is past the reference date. Both of those cases use
                    ' catalog id 486 with different fallbacks; otherwise id 95 is used.
                    If My.Forms.TapeChartForm.IsHistoryMode Then
                        Return MessageCatalog.GetText(486, ResourceStrings.StringTable.GetString2(209848))
                    End If
                    If AppState.LastBusinessDate.Date > AppState.ReferenceDate.Date Then
                        Return MessageCatalog.GetText(486, ResourceStrings.StringTable.GetString2(209852))
                    End If
                    Return MessageCatalog.GetText(95, ResourceStrings.StringTable.GetString2(209856))
                Case 2, 3
                    Return MessageCatalog.GetText(487, ResourceStrings.StringTable.GetString2(209860))
                Case 4
                    Return MessageCatalog.GetText(930, ResourceStrings.StringTable.GetString2(209864))
                Case 5
                    Return MessageCatalog.GetText(931, ResourceStrings.StringTable.GetString2(209868))
                Case 7
                    Return MessageCatalog.GetText(584, ResourceStrings.StringTable.GetString2(209872))
                Case Else
                    Return ""
            End Select
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(209876), ex.Message, "")
            ' The caller then sets an empty title.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The order of steps matters here. The title is set only after _bookingStatus has been
    ''' recomputed, and _bookingType is derived from that status before the folio rules and
    ''' ApplyDetailVisibility read it.
    ''' </summary>
    Private Sub ApplyFormLayout()
        Try
            tbGuestInfo.Enabled = True

            ' Full-name casing is left alone when mixed case is allowed; every address box copies
            ' the company name's casing.
            If Not AppState.IsFullNameMixedCase Then
                txtFullName.CharacterCasing = IIf(AppState.IsUpperCaseInput, CharacterCasing.Upper, CharacterCasing.Normal)
            End If
            txtCompanyName.CharacterCasing = IIf(AppState.IsUpperCaseInput, CharacterCasing.Upper, CharacterCasing.Normal)
            txtStreet.CharacterCasing = txtCompanyName.CharacterCasing
            txtCity.CharacterCasing = txtCompanyName.CharacterCasing
            txtState.CharacterCasing = txtCompanyName.CharacterCasing
            txtZipCode.CharacterCasing = txtCompanyName.CharacterCasing
            txtCountry.CharacterCasing = txtCompanyName.CharacterCasing

            ' Status is recomputed only when _tertiaryRateId is 0 or less. A particular
            ' ConfirmationNo forces status 1, and history mode keeps the current status.
            If _tertiaryRateId <= 0 Then
                If ConfirmationNo = ResourceStrings.StringTable.GetString2(209880) Then
                    _bookingStatus = 1
                ElseIf Not My.Forms.TapeChartForm.IsHistoryMode Then
                    ' These comparisons are between strings from DateFormatting.FormatDate, so
                    ' they follow text order. This branch applies when the business date is not
                    ' past _birthDate and there are no active requests, and it still requires the
                    ' business date to be no later than the reference date.
                    If AppState.BusinessDateText <= DateFormatting.FormatDate(CStr(_birthDate), False, True, True) Then
                        If AppState.ActiveRequestCount = 0 Then
                            If ChargeCodeB > 0 Then
                                If AppState.BusinessDateText <= DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                                    ' When ChargeCodeB is positive, the status comes from the tape
                                    ' chart total for ChargeCodeB; otherwise it comes from
                                    ' QueryReportValue for ChargeCodeA. Val turns an empty total
                                    ' into status 0.
                                    _bookingStatus = CInt(Val(My.Forms.TapeChartForm.QueryReportTotal(ChargeCodeB, 2)))
                                End If
                            ElseIf AppState.BusinessDateText <= DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                                _bookingStatus = My.Forms.TapeChartForm.QueryReportValue(ChargeCodeA, 2)
                            End If
                        End If
                    ElseIf _bookingStatus = 0 Then
                        If ChargeCodeB > 0 Then
                            _bookingStatus = CInt(Val(My.Forms.TapeChartForm.QueryReportTotal(ChargeCodeB, 2)))
                        Else
                            _bookingStatus = My.Forms.TapeChartForm.QueryReportValue(ChargeCodeA, 2)
                        End If
                    ElseIf AppState.BusinessDateText <= DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) And _primaryRateId <= -1 And _reservationId <= -1 And _tertiaryRateId <= -1 Then
                        If ChargeCodeB > 0 Then
                            _bookingStatus = CInt(Val(My.Forms.TapeChartForm.QueryReportTotal(ChargeCodeB, 2)))
                        Else
                            _bookingStatus = My.Forms.TapeChartForm.QueryReportValue(ChargeCodeA, 2)
                        End If
                    End If
                End If
            End If

            Me.Text = GetTitleText()

            ' ChargeCodeC is looked up from ChargeCodeA only when it is unset (0 or less), and the
            ' result is also kept in _originalRoomId. An empty lookup result leaves it at 0.
            If ChargeCodeC <= 0 Then
                ChargeCodeC = CInt(Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(209884) & CStr(ChargeCodeA))))
                _originalRoomId = ChargeCodeC
            End If

            ' The booking service gets the codes only after ChargeCodeC has been resolved.
            _bookingService.SortOrder = ChargeCodeA
            _bookingService.GroupId = ChargeCodeB
            _bookingService.StatusCode = ChargeCodeC

            ' Status maps to type as follows: 1 becomes 0, statuses 2 through 5 become 1, and 7
            ' becomes 2. Status 0, 6 or any other value leaves _bookingType as it was.
            If _bookingStatus = 1 Then
                _bookingType = 0
            ElseIf _bookingStatus = 2 Or _bookingStatus = 3 Then
                _bookingType = 1
            ElseIf _bookingStatus = 7 Then
                _bookingType = 2
            ElseIf _bookingStatus = 4 Then
                _bookingType = 1
            ElseIf _bookingStatus = 5 Then
                _bookingType = 1
            End If

            ' Request counts come in pairs that differ by 4. The pairs 4/8 and 1/5 also lock the
            ' guest tab and the folio fields, while 3/7 and 2/6 only change the caption. Count 0,
            ' or anything above 8, leaves the caption unchanged.
            If AppState.ActiveRequestCount = 4 Or AppState.ActiveRequestCount = 8 Then
                btnUpdate.Text = MessageCatalog.GetText(209, ResourceStrings.StringTable.GetString2(209888))
                tbGuestInfo.Enabled = False
                txtFranchiesFolioNo.Enabled = False
                txtFolioNumber.Enabled = False
                lnkFranchiseFolioNo.Enabled = False
            ElseIf AppState.ActiveRequestCount = 3 Or AppState.ActiveRequestCount = 7 Then
                btnUpdate.Text = MessageCatalog.GetText(495, ResourceStrings.StringTable.GetString2(209892))
            ElseIf AppState.ActiveRequestCount = 1 Or AppState.ActiveRequestCount = 5 Then
                btnUpdate.Text = MessageCatalog.GetText(399, ResourceStrings.StringTable.GetString2(209896))
                tbGuestInfo.Enabled = False
                txtFranchiesFolioNo.Enabled = False
                txtFolioNumber.Enabled = False
                lnkFranchiseFolioNo.Enabled = False
            ElseIf AppState.ActiveRequestCount = 2 Or AppState.ActiveRequestCount = 6 Then
                btnUpdate.Text = MessageCatalog.GetText(400, ResourceStrings.StringTable.GetString2(209900))
            End If

            ' This compares the full date and time values, unlike the date-only check in
            ' GetTitleText.
            If AppState.LastBusinessDate < AppState.ReferenceDate Then
                btnChkIn.Enabled = False
                btnUndo.Enabled = False
                btnChangeUnit.Enabled = False
            End If

            ' The hours spinner sits exactly on top of the days spinner.
            nduNoOfHours.Top = nduNoOfDays.Top
            nduNoOfHours.Left = nduNoOfDays.Left

            ' Each of the first four characters of ViewFilter is read as one digit. Mid returns an
            ' empty string past the end and Val turns that into 0, so "12" gives 1, 2, 0, 0.
            SelectedRoomIds(0) = CInt(Val(Mid(AppState.ViewFilter, 1, 1)))
            SelectedRoomIds(1) = CInt(Val(Mid(AppState.ViewFilter, 2, 1)))
            SelectedRoomIds(2) = CInt(Val(Mid(AppState.ViewFilter, 3, 1)))
            SelectedRoomIds(3) = CInt(Val(Mid(AppState.ViewFilter, 4, 1)))

            LoadPlanTypes(Date.MinValue)
            LoadBusinessSourceCategories()

            ' Each header check box is centred on its grid's header row. For example, a grid at Y
            ' 100 with a 30-pixel header puts the box at 100 + 15 - 7 = 108, and 3 pixels in from
            ' the grid's left edge.
            chkAll.Top = CInt(dgDocumentType.Location.Y + dgDocumentType.ColumnHeadersHeight / 2 - 7)
            chkAll.Left = dgDocumentType.Location.X + 3
            chkAllShared.Top = CInt(dgShared.Location.Y + dgShared.ColumnHeadersHeight / 2 - 7)
            chkAllShared.Left = dgShared.Location.X + 3
            chkAllVehicle.Top = CInt(dgVehicleDetail.Location.Y + dgVehicleDetail.ColumnHeadersHeight / 2 - 7)
            chkAllVehicle.Left = dgVehicleDetail.Location.X + 3
            chkAllNewsPaper.Top = CInt(dgNewsPaper.Location.Y + dgNewsPaper.ColumnHeadersHeight / 2 - 7)
            chkAllNewsPaper.Left = dgNewsPaper.Location.X + 3

            If AppState.IsHighlightEnabled Then
                btnGuestSwipe.Enabled = ButtonEnabled.True
            Else
                btnGuestSwipe.Enabled = ButtonEnabled.False
            End If

            ' Scanner types -1, 2 and 4 enable both buttons, 1, 3 and 5 enable ID only, and 0
            ' enables neither. Any other value leaves both buttons as they were.
            Select Case AppState.CloudScannerType
                Case -1
                    btnGuestScanID.Enabled = ButtonEnabled.True
                    btnGuestScanPassport.Enabled = ButtonEnabled.True
                Case 0
                    btnGuestScanID.Enabled = ButtonEnabled.False
                    btnGuestScanPassport.Enabled = ButtonEnabled.False
                Case 1
                    btnGuestScanID.Enabled = ButtonEnabled.True
                    btnGuestScanPassport.Enabled = ButtonEnabled.False
                Case 5
                    btnGuestScanID.Enabled = ButtonEnabled.True
                    btnGuestScanPassport.Enabled = ButtonEnabled.False
                Case 2
                    btnGuestScanID.Enabled = ButtonEnabled.True
                    btnGuestScanPassport.Enabled = ButtonEnabled.True
                Case 3
                    btnGuestScanID.Enabled = ButtonEnabled.True
                    btnGuestScanPassport.Enabled = ButtonEnabled.False
                Case 4
                    btnGuestScanID.Enabled = ButtonEnabled.True
                    btnGuestScanPassport.Enabled = ButtonEnabled.True
            End Select

            If AppState.IsAlertSticky Then
                btnGuestSignature.Enabled = ButtonEnabled.True
            Else
                btnGuestSignature.Enabled = ButtonEnabled.False
            End If

            txtFolioNumber.TextAlign = HorizontalAlignment.Right

            ' For types 0 and -1, auto numbering disables the folio box outright; otherwise the
            ' box is editable only when AllowFolioEdit is 1. For other types the box stays enabled
            ' but becomes read-only unless auto numbering is off and editing is allowed.
            If _bookingType = 0 Or _bookingType = -1 Then
                If AppState.AutoFolioNumbering = 1 Then
                    txtFolioNumber.Enabled = False
                ElseIf AppState.AllowFolioEdit = 1 Then
                    txtFolioNumber.ReadOnly = False
                Else
                    txtFolioNumber.ReadOnly = True
                End If
                lblFolioNumber.Visible = txtFolioNumber.Visible
            ElseIf AppState.AutoFolioNumbering = 1 Then
                txtFolioNumber.ReadOnly = True
            ElseIf AppState.AllowFolioEdit <> 1 Then
                txtFolioNumber.ReadOnly = True
            End If

            ' A type-3 booking with this particular ConfirmationNo gets the type-0 folio rules and
            ' also clears _isEnabledDefault.
            If _bookingType = 3 And ConfirmationNo = ResourceStrings.StringTable.GetString2(209904) Then
                If AppState.AutoFolioNumbering = 1 Then
                    txtFolioNumber.Enabled = False
                ElseIf AppState.AllowFolioEdit = 1 Then
                    txtFolioNumber.ReadOnly = False
                Else
                    txtFolioNumber.ReadOnly = True
                End If
                lblFolioNumber.Visible = txtFolioNumber.Visible
                _isEnabledDefault = False
            End If

            ' Called after _bookingType has its final value for this pass.
            ApplyDetailVisibility()

            txtFranchiesFolioNo.TextAlign = HorizontalAlignment.Right

            ' Items are appended rather than replaced, and index 1 selects the second of the three
            ' entries.
            With cboPrimary
                .Items.Add(MessageCatalog.GetText(372, ResourceStrings.StringTable.GetString2(209908)))
                .Items.Add(MessageCatalog.GetText(371, ResourceStrings.StringTable.GetString2(209912)))
                .Items.Add(MessageCatalog.GetText(369, ResourceStrings.StringTable.GetString2(209916)))
                .SelectedIndex = 1
            End With

            ' When the unit type label is not shown, the unit link moves into its place.
            If Not AppState.ShowUnitTypeLabel Then
                lnkUnit.Left = lblUnitType.Left
            End If
            lnkUnit.Visible = AppState.IsLogEnabled
            lnkFranchiseFolioNo.Visible = AppState.IsCrsLicensed
            If AppState.IsCrsLicensed Then
                lnkFranchiseFolioNo.Left = lblFranchiesFolinNo.Left
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(209920), ex.Message, "")
        End Try
    End Sub

    Private Sub RefreshAllControls()
        Try
            ' Event handlers are wired first, then captions are applied, then visibility is
            ' updated.
            WireUpEventHandlers()
            ApplyLocalizedCaptions()
            UpdateGuestControlVisibility()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(209924), ex.Message, "")
        End Try
    End Sub

    Private Sub UpdatePinUsedVisibility()
        Try
            txtPINnumberUsed.Visible = False
            ' The used-PIN box shows only in view 2 for bookings whose type is not 3, and its
            ' label mirrors the box.
            If AppState.ViewIndex = 2 AndAlso _bookingType <> 3 Then
                txtPINnumberUsed.Visible = True
            End If
            lblPINNumberUsed.Visible = txtPINnumberUsed.Visible
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(209928), ex.Message, "")
        End Try
    End Sub

    Private Sub UpdateGuestControlVisibility()
        Try
            ' All PIN fields start hidden. View 2 shows the PIN box for statuses 2, 3 and 4, and
            ' status 7 hides it again afterwards. The label is set last so it matches the final
            ' state.
            lblPINnumber.Visible = False
            txtPINnumber.Visible = False
            txtPINnumberUsed.Visible = False

            If AppState.ViewIndex = 2 Then
                nduNoofGuest.Visible = False
                lnkNoOfGuest.Visible = False
                If _bookingStatus = 2 Or _bookingStatus = 3 Or _bookingStatus = 4 Then
                    txtPINnumber.Visible = True
                Else
                    txtPINnumber.Visible = False
                End If
            End If

            UpdatePinUsedVisibility()

            If _bookingStatus = 7 Then
                txtPINnumber.Visible = False
            End If
            lblPINnumber.Visible = txtPINnumber.Visible

            ' A ready printer shows the micro-unit combo and shrinks the comment box to 22 pixels;
            ' otherwise the box is 49 pixels and the combo's visibility is not touched here. The
            ' check box always copies the combo's visibility.
            If AppState.IsPrinterReady Then
                cboMicroUnit.Visible = True
                chkIsMicroUnitAvailable.Text = AppState.PrinterQueue
                txtUnitComment.Height = 22
            Else
                txtUnitComment.Height = 49
            End If
            chkIsMicroUnitAvailable.Visible = cboMicroUnit.Visible

            lnkOtherCharges.Enabled = SalesHelpers.ValidateAccessDate()

            ' Type 2 shows the housekeeping controls; other types do not hide them here.
            If _bookingType = 2 Then
                lnkHKFreq.Visible = True
                nduHouseKeepingfrequency.Visible = True
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(209932), ex.Message, "")
        End Try
    End Sub

#End Region

End Class
