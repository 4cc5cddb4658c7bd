' Handles the tape chart's report, folio and utility menu events. The three folio handlers share
' one path: they resolve IDs from _bookingStatus, using a database scalar for statuses 2, 3 and 4
' or the chart cell under the cursor for status 7. They then override those IDs when
' AppState.ConfigValue102 is 2 and _groupId is positive, and dispatch on the combo's selected
' index to a _currentUser call or to the ReservationForm send path. Each folio handler then sets
' the combo back to -1. The report and dialog handlers show a form, then release or dispose it,
' and most route exceptions to AppState.HandleError with _errorPrefix plus a resource string.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Variables Additionnelle"

    'Units Tab
    'Booking Control Rule Notice

#End Region


    ''' <summary>
    ''' Resolves a reservation ID and dispatches on kcmFolioReport's index. Indexes 0 and 1 call
    ''' InvokeExternalSecondary and differ only in the fourth argument (True or False). Index 2
    ''' fills the default ReservationForm and sends with mode 0. Setting the index back to -1 at the
    ''' end can raise this event again; with -1 no dispatch case matches.
    ''' </summary>
    Private Sub RunFolioReport(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmFolioReport.SelectedIndexChanged


        Dim lsSQL As String = ""
        Dim liReservationID As Integer = 0
        Dim lsResNumber As String = ""
        ' Created inside the Try, reused for both queries below, and released in Finally.
        Dim moDBParam As Generic.Dictionary(Of String, String) = Nothing
        Dim othfFolioSelect As CheckInInfoLoader = Nothing

        Try

            'Si nous sommes en mode auberge alors il faut voir si le réimprime est de toute la reservation
            moDBParam = New Generic.Dictionary(Of String, String)
            ' For statuses 2, 3 and 4 the ID comes from a scalar query with the user name and
            ' ActiveDay as parameters. Val turns an empty or non-numeric result into 0, so "no
            ' row" ends up as liReservationID = 0.
            Select Case _bookingStatus
                Case 2, 3, 4
                    lsSQL = Resources2.StringTable.GetString2(186756)

                    moDBParam.Add(Resources2.StringTable.GetString2(186760), AppState.UserName)
                    moDBParam.Add(Resources2.StringTable.GetString2(186764), ActiveDay)

                    liReservationID = Val(DatabaseModule.ExecuteScalarString(lsSQL, moDBParam))
                ' Status 7 writes the field _reservationId, not the local, from _fieldValues item
                ' 89. This happens only when LoadGuestBilling succeeds; otherwise _reservationId
                ' keeps its earlier value and liReservationID stays 0.
                Case 7
                    'Si c'est un calendrier, il faut prendre le réservation sous le curseur
                    If LoadGuestBilling() Then
                        _reservationId = Val(_fieldValues.Item(89))
                    End If
            End Select

            ' The group override runs only when the printer is ready, ConfigValue102 is 2 and
            ' _groupId is positive. When it runs, it replaces the ID found above with one keyed on
            ' _groupId.
            If AppState.IsPrinterReady AndAlso (AppState.ConfigValue102 = 2 And _groupId > 0) Then
                'Si l'auberge permet d'utiliser la fonctionnalité de grouper les folios ensemble, dans ce cas, on doit vérifier si on est capable de tous les réimprimer ensembles
                Select Case _bookingStatus
                    Case 2, 3, 4

                        'Si c'est en vue auberge, il faut alors utilisé le groupfolioid pour savoir les réservations/folio à réimprimer
                        lsSQL = Resources2.StringTable.GetString2(186768)

                        ' The dictionary still holds the first query's two parameters, so it is
                        ' cleared and the group query receives only its own.
                        moDBParam.Clear()
                        moDBParam.Add(Resources2.StringTable.GetString2(186772), AppState.UserName)
                        moDBParam.Add(Resources2.StringTable.GetString2(186776), _groupId)

                        ' As above, an empty or non-numeric result gives 0 through Val.
                        liReservationID = Val(DatabaseModule.ExecuteScalarString(lsSQL, moDBParam))
                    Case 7
                        'Si on est en mode Calendrier, il faut prendre le réservation sous le curseur
                        If LoadGuestBilling() Then
                            _reservationId = Val(_fieldValues.Item(89))
                        End If
                End Select
            End If

            ' Indexes not listed here, including -1, fall through with no action.
            Select Case kcmFolioReport.SelectedIndex
                Case 0 'Parfait 
                    Call _currentUser.InvokeExternalSecondary(liReservationID, _reservationId, _extraDays, True, False, 1)

                Case 1 'Parfait
                    Call _currentUser.InvokeExternalSecondary(liReservationID, _reservationId, _extraDays, False, False, 1)
                Case 2
                    ' The loader fills zaldetiaFol.FieldValues in place. The branches below choose
                    ' the key: liReservationID if positive, else _reservationId through
                    ' LoadCheckInInfo2, else LoadCheckInInfo with 0. Example: status 7 with item
                    ' 89 = "57" and no group override gives liReservationID 0 and _reservationId
                    ' 57, so LoadCheckInInfo2(57, ...) runs.
                    othfFolioSelect = New CheckInInfoLoader
                    Dim zaldetiaFol As ReservationForm = My.Forms.ReservationForm

                    ' A new dictionary, so the loader starts with no entries.
                    zaldetiaFol.FieldValues = New Generic.Dictionary(Of Integer, String)

                    If liReservationID > 0 Then
                        Call othfFolioSelect.LoadCheckInInfo(liReservationID, zaldetiaFol.FieldValues)
                    Else
                        If _reservationId > 0 Then
                            Call othfFolioSelect.LoadCheckInInfo2(_reservationId, zaldetiaFol.FieldValues)
                        Else
                            Call othfFolioSelect.LoadCheckInInfo(liReservationID, zaldetiaFol.FieldValues)
                        End If
                    End If


                    ' The form's row, reservation and extra-days values are set before
                    ' SendReservationEmail, which is called with mode 0 here, 1 in
                    ' RunFolioOneReport and 2 in RunFolioTwoReport.
                    Call zaldetiaFol.SetSelectedRow(liReservationID)
                    Call zaldetiaFol.SetInt3(_reservationId)
                    Call zaldetiaFol.SetInt5(_extraDays)
                    Call zaldetiaFol.SendReservationEmail(0, False)

                    zaldetiaFol = Nothing

            End Select

            ' Resetting to -1 lets the user pick the same entry again and still raise
            ' SelectedIndexChanged.
            kcmFolioReport.SelectedIndex = -1


        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186780), ex.Message, "")
        Finally
            moDBParam = Nothing
            othfFolioSelect = Nothing
            ' Assigning Nothing to a My.Forms property disposes the default instance, so the next
            ' access builds a fresh ReservationForm. This runs even when an exception was handled.
            My.Forms.ReservationForm = Nothing
        End Try


    End Sub

    ''' <summary>
    ''' Same shape as RunFolioReport, but status 7 resolves a folio ID (liFolioID) instead of
    ''' setting _reservationId. Indexes 0 and 1 call InvokeExternalPrimary with 0 as the third
    ''' argument; index 2 sends with mode 1.
    ''' </summary>
    Private Sub RunFolioOneReport(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmFolio1Report.SelectedIndexChanged

        Dim lsSQL As String = ""
        Dim lsResNumber As String = ""
        Dim liFolioID As Integer = 0
        Dim liResNumber As Integer = 0
        Dim moDBParam As Generic.Dictionary(Of String, String) = Nothing
        Dim checkInLoader As CheckInInfoLoader = Nothing

        Try

            moDBParam = New Generic.Dictionary(Of String, String)

            Select Case _bookingStatus
                Case 2, 3, 4
                    lsSQL = Resources2.StringTable.GetString2(186784)

                    moDBParam.Add(Resources2.StringTable.GetString2(186788), AppState.UserName)
                    moDBParam.Add(Resources2.StringTable.GetString2(186792), ActiveDay)

                    liResNumber = Val(DatabaseModule.ExecuteScalarString(lsSQL, moDBParam))

                Case 7
                    ' With ConfigValue102 = 3 the folio ID is read from the active cell's Tag.
                    ' With 1 or 2 it is read from item 89 after LoadGuestBilling; any other value
                    ' leaves liFolioID at 0.
                    If AppState.ConfigValue102 = 3 Then
                        ' Declared with 11 elements, so Length is greater than 0 even when the tag
                        ' is blank. lsValue(2) is then Nothing, and Convert.ToInt32(Nothing) gives
                        ' 0.
                        Dim lsValue(10) As Object
                        Dim lsReturn As String = _flexGrid.Cell(_activeRow, _activeCol).Tag

                        ' For either of these two tag values the handler leaves at once. Finally
                        ' still runs, but kcmFolio1Report is not reset to -1.
                        If lsReturn = Resources2.StringTable.GetString2(186796) Or lsReturn = Resources2.StringTable.GetString2(186800) Then Exit Sub

                        If Trim(lsReturn) <> "" Then
                            ' The third field of the split tag is the folio ID. Example: a tag
                            ' holding fields A, B and 42 joined by the separator gives 42. A tag
                            ' with fewer than three fields, or a non-numeric third field, throws
                            ' and goes to the Catch.
                            lsValue = Split(lsReturn, Resources2.StringTable.GetString2(186804))
                        End If

                        If lsValue.Length > 0 Then
                            liFolioID = Convert.ToInt32(lsValue(2))
                        End If

                    ElseIf AppState.ConfigValue102 = 2 Or AppState.ConfigValue102 = 1 Then
                        'Si c'est un calendrier, il faut prendre le réservation sous le curseur
                        If LoadGuestBilling() Then
                            liFolioID = Val(_fieldValues.Item(89))
                        End If
                    End If
            End Select

            ' Same group override as RunFolioReport. For status 7 it re-reads the folio ID exactly
            ' as the first block did.
            If AppState.IsPrinterReady AndAlso (AppState.ConfigValue102 = 2 And _groupId > 0) Then
                'Si l'auberge permet d'utiliser la fonctionnalité de grouper les folios ensemble, dans ce cas, on doit vérifier si on est capable de tous les réimprimer ensembles
                Select Case _bookingStatus
                    Case 2, 3, 4

                        'Si c'est en vue auberge, il faut alors utilisé le groupfolioid pour savoir les réservations/folio à réimprimer
                        lsSQL = Resources2.StringTable.GetString2(186808)

                        moDBParam.Clear()
                        moDBParam.Add(Resources2.StringTable.GetString2(186812), AppState.UserName)
                        moDBParam.Add(Resources2.StringTable.GetString2(186816), _groupId)

                        liResNumber = Val(DatabaseModule.ExecuteScalarString(lsSQL, moDBParam))
                    Case 7
                        'Si on est en mode Calendrier, il faut prendre le réservation sous le curseur
                        If AppState.ConfigValue102 = 3 Then
                            ' No size is given here, but the conversion sits inside the non-blank
                            ' branch. A blank tag therefore keeps the liFolioID found earlier.
                            Dim lsValue() As Object
                            Dim lsReturn As String = _flexGrid.Cell(_activeRow, _activeCol).Tag

                            If lsReturn = Resources2.StringTable.GetString2(186820) Or lsReturn = Resources2.StringTable.GetString2(186824) Then Exit Sub

                            If Trim(lsReturn) <> "" Then
                                lsValue = Split(lsReturn, Resources2.StringTable.GetString2(186828))
                                liFolioID = Convert.ToInt32(lsValue(2))
                            End If


                        ElseIf AppState.ConfigValue102 = 2 Or AppState.ConfigValue102 = 1 Then
                            'Si c'est un calendrier, il faut prendre le réservation sous le curseur
                            If LoadGuestBilling() Then
                                liFolioID = Val(_fieldValues.Item(89))
                            End If
                        End If
                End Select
            End If

            Select Case kcmFolio1Report.SelectedIndex
                Case 0
                    Call _currentUser.InvokeExternalPrimary(liResNumber, liFolioID, 0, True, False, 1)

                Case 1
                    Call _currentUser.InvokeExternalPrimary(liResNumber, liFolioID, 0, False, False, 1)

                ' Index 2 keys the load on liResNumber and _reservationId, not on liFolioID. The
                ' choice order matches RunFolioReport.
                Case 2
                    checkInLoader = New CheckInInfoLoader
                    Dim zaldetiaFol1 As ReservationForm = My.Forms.ReservationForm
                    zaldetiaFol1.FieldValues = New Generic.Dictionary(Of Integer, String)

                    If liResNumber > 0 Then
                        Call checkInLoader.LoadCheckInInfo(liResNumber, zaldetiaFol1.FieldValues)
                    Else
                        If _reservationId > 0 Then
                            Call checkInLoader.LoadCheckInInfo2(_reservationId, zaldetiaFol1.FieldValues)
                        Else
                            Call checkInLoader.LoadCheckInInfo(liResNumber, zaldetiaFol1.FieldValues)
                        End If
                    End If

                    Call zaldetiaFol1.SetSelectedRow(liResNumber)
                    Call zaldetiaFol1.SetInt3(_reservationId)
                    Call zaldetiaFol1.SetInt5(_extraDays)
                    Call zaldetiaFol1.SendReservationEmail(1, False)

                    zaldetiaFol1 = Nothing

            End Select

            kcmFolio1Report.SelectedIndex = -1


        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186832), ex.Message, "")
        Finally
            moDBParam = Nothing
            checkInLoader = Nothing
            My.Forms.ReservationForm = Nothing
        End Try

    End Sub


    ''' <summary>
    ''' Everything here depends on LoadGuestBilling returning True. If it returns False, only the
    ''' reset to -1 happens. All arguments come from _fieldValues: items 96 and 98 through CDate,
    ''' the rest through Val or CBool.
    ''' </summary>
    Private Sub RunFolioTwoReport(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmFolio2Report.SelectedIndexChanged

        Dim zaldetia2LF As CheckInInfoLoader = Nothing

        Try

            If LoadGuestBilling() Then

                'Faire une information message pour afficher que la fonction prend du temps à activer
                Call My.Forms.StatusMessageForm.ShowMessage(Resources2.StringTable.GetString2(186836))

                If kcmFolio2Report.SelectedIndex = 0 Then
                    ' CDate and CBool throw on text they cannot convert, which sends control to
                    ' the Catch. Indexes 0 and 1 differ only in the twelfth argument (True or
                    ' False).
                    _currentUser.InvokeExternalWithDates( _
                    Val(_fieldValues.Item(1)), Val(_fieldValues.Item(89)), Val(_fieldValues.Item(90)), CDate(_fieldValues.Item(96)), CDate(_fieldValues.Item(98)), Val(_fieldValues.Item(172)), Val(_fieldValues.Item(112)), Val( _
                    _fieldValues.Item(111)), CBool(_fieldValues.Item(163)), False, CBool(_fieldValues.Item(157)), True, False, 1 _
                    )
                ElseIf kcmFolio2Report.SelectedIndex = 1 Then
                    _currentUser.InvokeExternalWithDates( _
                    Val(_fieldValues.Item(1)), Val(_fieldValues.Item(89)), Val(_fieldValues.Item(90)), CDate(_fieldValues.Item(96)), CDate(_fieldValues.Item(98)), Val(_fieldValues.Item(172)), Val(_fieldValues.Item(112)), Val( _
                    _fieldValues.Item(111)), CBool(_fieldValues.Item(163)), False, CBool(_fieldValues.Item(157)), False, False, 1 _
                    )

                ElseIf kcmFolio2Report.SelectedIndex = 2 Then
                    zaldetia2LF = New CheckInInfoLoader
                    Dim zaldetiaF2 As ReservationForm = My.Forms.ReservationForm
                    zaldetiaF2.FieldValues = New Generic.Dictionary(Of Integer, String)

                    ' The key choice mirrors the other handlers: item 1 if positive, else item 89
                    ' through LoadCheckInInfo2, else LoadCheckInInfo with item 1's value.
                    If Val(_fieldValues.Item(1)) > 0 Then
                        Call zaldetia2LF.LoadCheckInInfo(Val(_fieldValues.Item(1)), zaldetiaF2.FieldValues)
                    Else
                        If Val(_fieldValues.Item(89)) > 0 Then
                            Call zaldetia2LF.LoadCheckInInfo2(Val(_fieldValues.Item(89)), zaldetiaF2.FieldValues)
                        Else
                            Call zaldetia2LF.LoadCheckInInfo(Val(_fieldValues.Item(1)), zaldetiaF2.FieldValues)
                        End If
                    End If

                    Call zaldetiaF2.SetSelectedRow(Val(_fieldValues.Item(1)))
                    Call zaldetiaF2.SetInt3(_reservationId)
                    Call zaldetiaF2.SetInt5(_extraDays)
                    ' The form's in and out dates, rate period and hourly-rental button are set
                    ' from the same items passed to InvokeExternalWithDates, before sending with
                    ' mode 2.
                    zaldetiaF2.dtpInDate.Value = CDate(_fieldValues.Item(96))
                    zaldetiaF2.dtpOutDate.Value = CDate(_fieldValues.Item(98))
                    zaldetiaF2.txtRatePeriod.Text = Val(_fieldValues.Item(172))
                    zaldetiaF2.btnHourlyRental.Checked = ButtonCheckState.Checked
                    Call zaldetiaF2.SendReservationEmail(2, False)

                    zaldetiaF2 = Nothing

                End If

            End If

            kcmFolio2Report.SelectedIndex = -1


        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186840), ex.Message, "")
        Finally
            zaldetia2LF = Nothing
            My.Forms.ReservationForm = Nothing

        End Try

    End Sub


    ''' <summary>
    ''' Runs when the unit menu opens. The check applies only when ConfigValue102 is 3,
    ''' LastBusinessDate is before ReferenceDate and item 1 is positive. It then passes the active
    ''' row's column-1 Tag, item 1 and _groupId to AppState.CheckDuplicateEntry.
    ''' </summary>
    Private Sub ValidateRateChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmUnitFunction.Opened

        Try
            If AppState.ConfigValue102 = 3 And AppState.LastBusinessDate < AppState.ReferenceDate Then
                'Validation
                'Must be able to change the room/add a new reservation on that unit only if it's before the business date

                If Val(_fieldValues.Item(1)) > 0 Then
                    Dim lllResID As Integer = 0
                    ' The Tag is converted to Integer implicitly. A blank or non-numeric tag
                    ' throws and is reported through HandleError.
                    lllResID = _flexGrid.Cell(_activeRow, 1).Tag

                    If AppState.CheckDuplicateEntry(lllResID, Val(_fieldValues.Item(1)), _groupId) Then Exit Sub

                End If
            End If

        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186844), ex.Message, "")
        End Try

    End Sub

    Private Sub mnuGuestComplementaryReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGuestComplementaryReport.Click
        Try

            ' The default instance is disposed right after ShowReport returns.
            My.Forms.ComplimentarySheetForm.ShowReport()
            My.Forms.ComplimentarySheetForm = Nothing

        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186848), ex.Message, "")
        End Try

    End Sub


    Private Sub mnuDailyUnitStatusReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDailyUnitStatusReport.Click

        Try
            ' ShowDialog is modal, so disposing the default instance afterwards happens only once
            ' the dialog is closed.
            My.Forms.DailyUnitStatusForm.ShowDialog()
            My.Forms.DailyUnitStatusForm = Nothing

        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186852), ex.Message, "")
        End Try

    End Sub


    Private Sub mnuMultiCurrencyReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiCurrencyReport.Click

        Try
            My.Forms.ReportForm6.ShowReport(False, False)
            My.Forms.ReportForm6 = Nothing


        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186856), ex.Message, "")
        Finally
            ' Finally disposes the default instance again, so the report form is released even
            ' when ShowReport throws.
            My.Forms.ReportForm6 = Nothing
        End Try

    End Sub


    ''' <summary>
    ''' Refreshes both flash-view grids when the transaction-status filter changes. Events raised
    ''' before _isInitialized is set do nothing.
    ''' </summary>
    Private Sub RefreshFlashView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFlashViewTranStatus.SelectedIndexChanged

        If _isInitialized = False Then Exit Sub

        With Me

            Try
                .Cursor = Cursors.WaitCursor

                ' FillReportGrid receives flxFlashView after FillGridValues has just filled it,
                ' together with the same date and checkbox state.
                Call _availabilityLoader.FillGridValues(.flxFlashView, .dtpFlashUnitTypeInvDate.Value, .chkCurrentStatusInventory.Checked, .cboFlashViewTranStatus.SelectedIndex)
                Call _availabilityLoader.FillReportGrid(.flxChartGrid, .flxFlashView, .dtpFlashUnitTypeInvDate.Value, .chkCurrentStatusInventory.Checked)

                'To display only the confirmed reservation, you need to deactivate the use of the current status inventory subtotal as they are two differents thing
                'Only the Confirmed Reservation is counted when 'Current Status Inventory' is checked. By opposition when it's unchecked, the current status inventory is inventory connected to the cash

                If .cboFlashViewTranStatus.SelectedIndex = 1 Then
                    ' The grids above were filled with the checkbox value read before this line.
                    ' Index 1 then forces the box off and locks it, and any other index unlocks it
                    ' without changing its value.
                    .chkCurrentStatusInventory.Checked = False
                    .chkCurrentStatusInventory.Enabled = False
                Else
                    .chkCurrentStatusInventory.Enabled = True
                End If

            Catch ex As Exception
                Call AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186860), ex.Message, "")
            Finally
                ' The cursor is restored in Finally, so an error does not leave the wait cursor
                ' showing.
                .Cursor = Cursors.Default
            End Try
        End With

    End Sub

    Private Sub btnLadgerSummaryReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLadgerSummaryReport.Click

        Try

            ' A new DailyReportForm6 is created each time and shown for AppState.LastBusinessDate.
            ' The local reference is then dropped.
            Dim aylSum As New DailyReportForm6
            Call aylSum.ShowReport(False, AppState.LastBusinessDate, False)
            If aylSum IsNot Nothing Then
                aylSum = Nothing
            End If

        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186864), ex.Message, "")
        End Try

    End Sub

    Private Sub mnuGuestLedger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGuestLedger.Click

        Try

            ' Same pattern as the ledger summary, using a new GuestReportForm for
            ' LastBusinessDate.
            Dim guestReport As New GuestReportForm
            Call guestReport.ShowReport(False, AppState.LastBusinessDate, False)
            If guestReport IsNot Nothing Then
                guestReport = Nothing
            End If
        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186868), ex.Message, "")
        End Try

    End Sub

    Private Sub mnuAccountsReceivableLedger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccountsReceivableLedger.Click


        Try

            ' Same pattern, using a new ReportForm for LastBusinessDate.
            Dim aclCompagnie As New ReportForm
            Call aclCompagnie.ShowReport(False, AppState.LastBusinessDate, False)
            If aclCompagnie IsNot Nothing Then
                aclCompagnie = Nothing
            End If
        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186872), ex.Message, "")
        End Try

    End Sub

    Private Sub mnuAdvanceDepositLedger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdvanceDepositLedger.Click


        Try

            ' Same pattern, using a new DateReportForm for LastBusinessDate.
            Dim adpt As New DateReportForm
            Call adpt.ShowReport(False, AppState.LastBusinessDate, False)
            If adpt IsNot Nothing Then
                adpt = Nothing
            End If
        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186876), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' There is no Try here, so an exception from the dialog propagates out of the handler. The
    ''' default instance is disposed after the dialog closes.
    ''' </summary>
    Private Sub btnTechnicalSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTechnicalSupport.Click

        My.Forms.SupportForm.ShowDialog()
        My.Forms.SupportForm = Nothing

    End Sub


    Private Sub btnFacebook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFacebook.Click

        ' When AppSettings.ShowParameters is True the click does nothing. Otherwise the resource
        ' string is handed to Process.Start.
        If AppSettings.ShowParameters Then Exit Sub
        System.Diagnostics.Process.Start(Resources2.StringTable.GetString2(186880))

    End Sub

    Private Sub btnReservationAuthorization_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReservationAuthorization.Click


        ' The dialog is modal, and its default instance is disposed once it closes.
        My.Forms.ReservationAuthorizationForm.ShowDialog()
        My.Forms.ReservationAuthorizationForm = Nothing

    End Sub


    Private Sub mnuBusinessSourceActivityReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBusinessSourceActivityReport.Click


        ' The dialog is modal, and its default instance is disposed once it closes.
        My.Forms.BusinessSourceActivityForm.ShowDialog()
        My.Forms.BusinessSourceActivityForm = Nothing

    End Sub

    Private Sub ToggleRuleNotice(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBookingControlRuleNotice.Click

        ' The button's arrow records the panel state. ArrowUp means expanded, so a click collapses
        ' the panel to 23 and shows ArrowDown. ArrowDown or any other type expands it to 200 and
        ' shows ArrowUp.
        If btnBookingControlRuleNotice.Type = PaletteButtonSpecStyle.ArrowUp Then
            hgBookingControlRuleNotice.Height = 23
            btnBookingControlRuleNotice.Type = PaletteButtonSpecStyle.ArrowDown
        Else
            hgBookingControlRuleNotice.Height = 200
            btnBookingControlRuleNotice.Type = PaletteButtonSpecStyle.ArrowUp
        End If

    End Sub

    Private Sub LoadRuleNoticeText()
        Dim llsRule As String = ""

        Try

            ' Five resource strings are joined in this order into the notice text box.
            llsRule = Resources2.StringTable.GetString2(186884)
            llsRule &= Resources2.StringTable.GetString2(186888)
            llsRule &= Resources2.StringTable.GetString2(186892)
            llsRule &= Resources2.StringTable.GetString2(186896)
            llsRule &= Resources2.StringTable.GetString2(186900)

            txtBookingControlRuleNotice.Text = llsRule


        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186904), ex.Message, "")
        End Try

    End Sub

    Private Sub mnuCRSLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCRSLog.Click
        Try

            My.Forms.CrsLogForm.ShowDialog()

        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(186908), ex.Message, "")
        Finally
            ' Disposing the default instance in Finally means a failed dialog still leaves a fresh
            ' CrsLogForm for the next click.
            My.Forms.CrsLogForm = Nothing
        End Try
    End Sub

End Class
