' Handles events for a guest search form with two result grids, a main grid and a shared grid,
' plus several folio drop-down menus. Grid selection, tab changes and double clicks copy the
' reservation id (cell 10) and group id (cell 11) of the highlighted row into the form fields
' _reservationId and _groupId. Every folio menu and the double-click handler then read those two
' fields, with a positive reservation id always taking precedence over the group id. Each menu
' either hands the ids to _folioService or fills a fresh ReservationForm through
' CheckInInfoLoader, then resets its index to -1. The double-click path changes
' AppState.LastBusinessDate to the row's arrival date and restores it in its Finally block.
Imports System.Data.SqlClient

Partial Public Class GuestFolioForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Runs the guest export when btnExport is clicked; any exception is passed to
    ''' AppState.HandleError, titled with _captionPrefix plus a text specific to this handler,
    ''' instead of escaping the event.
    ''' </summary>
    Private Sub OnRefreshClick(e As Object, as_ As EventArgs) Handles btnExport.Click
        Try
            Call ExportGuestList()
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & Resources2.StringTable.GetString2(108068), ex.Message, "")
        End Try
    End Sub

    Private Sub OnCloseClick(e As Object, as_ As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Searches on btnFind. A Date Out filter without a Date In is refused: the user is told, Date
    ''' Out is unchecked, and the handler returns before the grids refresh, so a searched range
    ''' never has an end without a start.
    ''' </summary>
    Private Sub OnSaveClick(e As Object, as_ As EventArgs) Handles btnFind.Click
        Try
            'check if Date Out and class check in
            If dtpDateIn.Checked = False And dtpDateOut.Checked = True Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(108072), AppState.AppTitle, MessageBoxIcon.Information)
                dtpDateOut.Checked = False
                Exit Sub
            End If

            ' Both grids are reloaded before the empty-result check below, so RowCount reflects
            ' the new search.
            Call RefreshGuestGrids()

            ' The no-results message appears only when _hasMainSelection is set, and it checks
            ' only the grid on the visible tab. It informs the user and changes nothing else.
            If _hasMainSelection Then
                If Me.tabGrid.SelectedPage.Name = Me.pgMainPage.Name Then
                    If dgMainGuest.RowCount = 0 Then
                        zaldetiaMsgBox.Show(Localizer.GetMessage(307, Resources2.StringTable.GetString2(108076)), AppState.AppTitle, MessageBoxIcon.Information)
                    End If
                Else
                    If dgSharedGuest.RowCount = 0 Then
                        zaldetiaMsgBox.Show(Localizer.GetMessage(307, Resources2.StringTable.GetString2(108080)), AppState.AppTitle, MessageBoxIcon.Information)
                    End If
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & Resources2.StringTable.GetString2(108084), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the search fields on btnReset, and reports any failure the same way as the other
    ''' buttons.
    ''' </summary>
    Private Sub OnLoadClick(e As Object, as_ As EventArgs) Handles btnReset.Click
        Try
            Call ResetFormFields()
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & Resources2.StringTable.GetString2(108088), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the vehicle model list for the chosen make. Nothing happens while _isDirty is False
    ''' or the make text is empty, so cboVehicleModel keeps its current items in those cases.
    ''' </summary>
    Private Sub OnVehicleMakeChanged(e As Object, as_ As EventArgs) Handles cboVehicleMake.SelectedIndexChanged
        Dim sql As String = "", parameters As Dictionary(Of String, String) = Nothing

        Try
            If Not _isDirty Then Return
            If cboVehicleMake.Text = "" Then Return

            'load alternate vehicle model accord to its vehicle make
            parameters = New Dictionary(Of String, String)
            sql = Resources2.StringTable.GetString2(108092)
            parameters.Add(Resources2.StringTable.GetString2(108096), cboVehicleMake.Text)
            ' The make text is the only query parameter; the two False flags are passed through
            ' unchanged to the binding helper.
            DatabaseModule.BindLookupWithParameters(sql, Me.cboVehicleModel, parameters, False, False)
        Catch ex As SqlException
            AppState.HandleError(_captionPrefix & Resources2.StringTable.GetString2(108100), ex.Message, sql)
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & Resources2.StringTable.GetString2(108104), ex.Message, "")
        Finally
            parameters = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Index 1 shows txtDocumentNoCC, and any other index, including -1 for no selection, shows
    ''' DocNoTextBox. Both boxes are cleared on every change, so a number typed for one ID type
    ''' never carries over to another.
    ''' </summary>
    Private Sub OnIdTypeChanged(e As Object, as_ As EventArgs) Handles cboIDType.SelectedIndexChanged
        If cboIDType.SelectedIndex = 1 Then
            Me.txtDocumentNoCC.Visible = True
            Me.txtDocumentNoCC.Text = ""

            Me.DocNoTextBox.Visible = False
            Me.DocNoTextBox.Text = ""
        Else
            Me.DocNoTextBox.Visible = True
            Me.DocNoTextBox.Text = ""

            Me.txtDocumentNoCC.Visible = False
            Me.txtDocumentNoCC.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Opens the selected main-grid row on the tape chart. Both guards sit outside the Try, so
    ''' these early exits skip the Finally block that restores the business date. Because the
    ''' condition uses Or rather than OrElse, both of its parts are always evaluated.
    ''' </summary>
    Private Sub OnCheckInClick(e As Object, as_ As EventArgs) Handles dgMainGuest.DoubleClick
        If Not _isDirty Or AppState.IsNoneSelected Then Exit Sub
        If dgMainGuest.SelectedRows.Count = 0 Then Exit Sub

        Dim arrivalDate, departureDate As Date
        Dim extraValue, resolvedId, endValue, startValue As Integer
        ' savedDate stays empty until the current business date is captured inside the Try. The
        ' Finally block restores the date only when savedDate is non-empty.
        Dim savedDate As String = ""
        Dim message As String = ""

        Try
            'have to change DB date to business date
            savedDate = CStr(AppState.LastBusinessDate)
            ' Val turns an empty or non-numeric cell into 0, so such a row counts as having no
            ' reservation and no group. Cells 5 and 6 go through CDate, which throws on
            ' unconvertible values, and that exception lands in the Catch block.
            _reservationId = Val(dgMainGuest.SelectedRows(0).Cells(10).Value)
            _groupId = Val(dgMainGuest.SelectedRows(0).Cells(11).Value)
            arrivalDate = CDate(dgMainGuest.SelectedRows(0).Cells(5).Value).Date
            departureDate = CDate(dgMainGuest.SelectedRows(0).Cells(6).Value).Date
            ' With AccessPastDatesRight at 0, a stay that both arrived and departed before
            ' ReferenceDate is refused. With ReferenceDate on the 10th, a stay from the 5th to the
            ' 8th is refused; one from the 5th to the 12th goes ahead.
            If AppState.AccessPastDatesRight = 0 And arrivalDate.Date < AppState.ReferenceDate.Date And departureDate.Date < AppState.ReferenceDate.Date Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(1029, Resources2.StringTable.GetString2(108108)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            'resign to business date if the selected item belong to different accounting date
            If _reservationId > 0 Then
                AppState.LastBusinessDate = CDate(dgMainGuest.SelectedRows(0).Cells(5).Value).Date
                AppState.BusinessDateText = DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)
                SalesHelpers.LoadRangeValues(_reservationId, startValue, endValue, _groupId, extraValue)
                resolvedId = DatabaseModule.ExecuteStoredProcedure(startValue, endValue)
                If _reservationId <> resolvedId Then
                    message = Resources2.StringTable.GetString2(108112)
                    message &= Resources2.StringTable.GetString2(108116)
                    ' The message joins two table strings, then replaces three tokens with
                    ' AppState.AppName, AppState.MessageTokenOne and AppState.MessageTokenTwo.
                    message = message.Replace(Resources2.StringTable.GetString2(108120), AppState.AppName)
                    message = message.Replace(Resources2.StringTable.GetString2(108124), AppState.MessageTokenOne)
                    message = message.Replace(Resources2.StringTable.GetString2(108128), AppState.MessageTokenTwo)

                    zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            ElseIf _groupId > 0 Then
                ' This group-only branch runs only when the reservation id is 0 or less. It sets
                ' the tape chart's row count to 7 and ActiveRequestCount to 3, and the Finally
                ' block sets that count back to 0.
                SalesHelpers.LoadRangeBounds(_groupId, startValue, endValue, extraValue)
                My.Forms.TapeChartForm.SetRowCount(7)
                AppState.ActiveRequestCount = 3
            End If

            'open dialog regardless Res Id (reserved/ check-in room)
            If _groupId > 0 Or _reservationId > 0 Then
                AppState.LastBusinessDate = CDate(dgMainGuest.SelectedRows(0).Cells(5).Value).Date
                AppState.BusinessDateText = DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)

                My.Forms.TapeChartForm.ActiveDay = startValue
                My.Forms.TapeChartForm.SetPageSize(_groupId)
                My.Forms.TapeChartForm.SetColumnCount(extraValue)
                My.Forms.TapeChartForm.SetTimeoutSeconds(endValue)
                ' The event sender, named e here, gets one of its properties set by late binding
                ' to startValue. It is then forwarded with the event args to ApplyFloorSelection.
                CallByName(e, Resources2.StringTable.GetString2(108132), CallType.Let, startValue)
                My.Forms.TapeChartForm.ApplyFloorSelection(e, as_)
            End If

        Catch ex As Exception
            AppState.HandleError(_captionPrefix & Resources2.StringTable.GetString2(108136), ex.Message, "")
        Finally
            ' Runs after success, after the early Exit Subs and after errors alike. It puts back
            ' the captured date and its display text and zeroes ActiveRequestCount, so the
            ' business date change and the count of 3 last only for this handler.
            If savedDate <> "" Then
                AppState.LastBusinessDate = CDate(savedDate)
                AppState.BusinessDateText = DateFormatting.FormatDate(savedDate, False, True, True)
                AppState.ActiveRequestCount = 0
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the shared id fields in step with the highlighted main-grid row, using the same guards
    ''' as the double-click handler.
    ''' </summary>
    Private Sub OnMainSelectionChanged(e As Object, as_ As EventArgs) Handles dgMainGuest.SelectionChanged
        Try
            If Not _isDirty Or AppState.IsNoneSelected Then Exit Sub
            If dgMainGuest.SelectedRows.Count = 0 Then Exit Sub

            _reservationId = Val(dgMainGuest.SelectedRows(0).Cells(10).Value)
            _groupId = Val(dgMainGuest.SelectedRows(0).Cells(11).Value)
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & Resources2.StringTable.GetString2(108140), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Recolours the rows after a sort. A non-empty cell 9 makes the row red, whatever the ids are.
    ''' Otherwise a positive reservation id takes the tape chart's check-in label colour, and a
    ''' positive group id takes its reserved label colour. A row that matches none of these keeps
    ''' its current style, so a row with cell 9 blank, reservation 12 and group 3 gets the check-in
    ''' colour.
    ''' </summary>
    Private Sub ColorMainGuestRows(e As Object, as_ As EventArgs) Handles dgMainGuest.Sorted
        Dim rowIndex As Integer

        Try
            With dgMainGuest
                For rowIndex = 0 To .RowCount - 1
                    If .Item(9, rowIndex).Value <> "" Then
                        .Rows(rowIndex).DefaultCellStyle.ForeColor = Color.Red
                        .Rows(rowIndex).DefaultCellStyle.SelectionForeColor = Color.Red
                    ElseIf Val(.Item(10, rowIndex).Value) > 0 Then
                        .Rows(rowIndex).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblCheckIn.ForeColor
                        .Rows(rowIndex).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblCheckIn.ForeColor
                    ElseIf Val(.Item(11, rowIndex).Value) > 0 Then
                        .Rows(rowIndex).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblReserved.ForeColor
                        .Rows(rowIndex).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblReserved.ForeColor
                    End If
                Next
            End With
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & Resources2.StringTable.GetString2(108144), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the main-grid handler for the shared grid, so whichever grid changed selection last
    ''' sets the ids the menus use.
    ''' </summary>
    Private Sub OnSharedSelectionChanged(e As Object, as_ As EventArgs) Handles dgSharedGuest.SelectionChanged
        Try
            If Not _isDirty Or AppState.IsNoneSelected Then Exit Sub
            If dgSharedGuest.SelectedRows.Count = 0 Then Exit Sub

            _reservationId = Val(dgSharedGuest.SelectedRows(0).Cells(10).Value)
            _groupId = Val(dgSharedGuest.SelectedRows(0).Cells(11).Value)
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & Resources2.StringTable.GetString2(108148), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same three colour rules, in the same order of precedence, to the shared grid
    ''' after it is sorted.
    ''' </summary>
    Private Sub ColorSharedGuestRows(e As Object, as_ As EventArgs) Handles dgSharedGuest.Sorted
        Dim rowIndex As Integer

        Try
            With dgSharedGuest
                For rowIndex = 0 To .RowCount - 1
                    If .Item(9, rowIndex).Value <> "" Then
                        .Rows(rowIndex).DefaultCellStyle.ForeColor = Color.Red
                        .Rows(rowIndex).DefaultCellStyle.SelectionForeColor = Color.Red
                    ElseIf Val(.Item(10, rowIndex).Value) > 0 Then
                        .Rows(rowIndex).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblCheckIn.ForeColor
                        .Rows(rowIndex).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblCheckIn.ForeColor
                    ElseIf Val(.Item(11, rowIndex).Value) > 0 Then
                        .Rows(rowIndex).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblReserved.ForeColor
                        .Rows(rowIndex).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblReserved.ForeColor
                    End If
                Next
            End With
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & Resources2.StringTable.GetString2(108152), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' btnGuestHistory is not touched in this early exit and keeps its previous state.
    ''' </summary>
    Private Sub OnTabSelectionChanged(e As Object, as_ As EventArgs) Handles tabGrid.SelectedPageChanged
        Try
            ' With PrintGuestDataRight at 0, printing and export stay off on every tab, and the
            ' selected ids are left as they were.
            If AppState.PrintGuestDataRight = 0 Then
                btnPrint.Enabled = False
                btnExport.Enabled = False
                Exit Sub
            End If

            ' On the visible tab, the first row is selected when nothing is selected yet, so the
            ' ids are read from a real row. Print and history are enabled only when the grid has
            ' rows. A page that is neither named page leaves both buttons as they were.
            If Me.tabGrid.SelectedPage.Name = Me.pgMainPage.Name Then
                If dgMainGuest.RowCount > 0 Then
                    If dgMainGuest.SelectedRows.Count = 0 Then
                        dgMainGuest.Rows(0).Selected = True
                    End If
                    _reservationId = Val(dgMainGuest.SelectedRows(0).Cells(10).Value)
                    _groupId = Val(dgMainGuest.SelectedRows(0).Cells(11).Value)
                    btnPrint.Enabled = True
                    btnGuestHistory.Enabled = True
                Else
                    btnPrint.Enabled = False
                    btnGuestHistory.Enabled = False
                End If
            ElseIf Me.tabGrid.SelectedPage.Name = Me.pgSharedPage.Name Then
                If dgSharedGuest.RowCount > 0 Then
                    If dgSharedGuest.SelectedRows.Count = 0 Then
                        dgSharedGuest.Rows(0).Selected = True
                    End If
                    _reservationId = Val(dgSharedGuest.SelectedRows(0).Cells(10).Value)
                    _groupId = Val(dgSharedGuest.SelectedRows(0).Cells(11).Value)
                    btnPrint.Enabled = True
                    btnGuestHistory.Enabled = True
                Else
                    btnPrint.Enabled = False
                    btnGuestHistory.Enabled = False
                End If
            End If
            ' Export always follows Print, so both are on exactly when the visible grid has rows.
            btnExport.Enabled = btnPrint.Enabled

        Catch ex As Exception
            AppState.HandleError(_captionPrefix & Resources2.StringTable.GetString2(108156), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Index 0 and index 1 call InvokeExternalSecondary with the same ids and differ only in the
    ''' fourth argument, True or False. Index 2 fills ReservationForm instead, and any other index
    ''' does nothing before the reset.
    ''' </summary>
    Private Sub OnFolioMenuOneSelected(e As Object, as_ As EventArgs) Handles kcmFolio.SelectedIndexChanged
        Dim loader As CheckInInfoLoader

        loader = Nothing

        Try
            If kcmFolio.SelectedIndex = 0 Then
                _folioService.InvokeExternalSecondary(_reservationId, _groupId, 0, True, False, 1)
            ElseIf kcmFolio.SelectedIndex = 1 Then
                _folioService.InvokeExternalSecondary(_reservationId, _groupId, 0, False, False, 1)
            ElseIf kcmFolio.SelectedIndex = 2 Then
                'initiate form
                loader = New CheckInInfoLoader()

                ' A positive reservation id loads check-in data by reservation. Otherwise a
                ' positive group id loads by group and passes the group to SetInt3. With both ids
                ' at 0, FieldValues stays empty and neither setter is called.
                With My.Forms.ReservationForm
                    .FieldValues = New Dictionary(Of Integer, String)

                    If _reservationId > 0 Then
                        loader.LoadCheckInInfo(_reservationId, .FieldValues)
                        .SetSelectedRow(_reservationId)
                        .SetInt3(0)
                    ElseIf _groupId > 0 Then
                        loader.LoadCheckInInfo2(_groupId, .FieldValues)
                        .SetSelectedRow(0)
                        .SetInt3(_groupId)
                    End If

                    .SetInt5(0)
                    ' The first argument of SendReservationEmail tells the menus apart: 0 here,
                    ' and 1 to 4 in the other menus.
                    .SendReservationEmail(0, False)
                End With
            End If

            'set folio index change to -1 so user can choose same index more than 1 time
            kcmFolio.SelectedIndex = -1

        Catch ex As Exception
            AppState.HandleError(_captionPrefix & Resources2.StringTable.GetString2(108160), ex.Message, "")
        Finally
            loader = Nothing
            ' Assigning Nothing to the My.Forms default instance discards it, so the next use of
            ' My.Forms.ReservationForm gets a fresh form with empty state.
            My.Forms.ReservationForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the first folio menu, but indexes 0 and 1 go to InvokeExternalPrimary and index
    ''' 2 sends code 1.
    ''' </summary>
    Private Sub OnFolioMenuTwoSelected(e As Object, as_ As EventArgs) Handles kcmFolio1.SelectedIndexChanged
        Dim loader As CheckInInfoLoader

        loader = Nothing

        Try
            If kcmFolio1.SelectedIndex = 0 Then
                _folioService.InvokeExternalPrimary(_reservationId, _groupId, 0, True, False, 1)
            ElseIf kcmFolio1.SelectedIndex = 1 Then
                _folioService.InvokeExternalPrimary(_reservationId, _groupId, 0, False, False, 1)
            ElseIf kcmFolio1.SelectedIndex = 2 Then
                'initiate form
                loader = New CheckInInfoLoader()

                With My.Forms.ReservationForm
                    .FieldValues = New Dictionary(Of Integer, String)

                    If _reservationId > 0 Then
                        loader.LoadCheckInInfo(_reservationId, .FieldValues)
                        .SetSelectedRow(_reservationId)
                        .SetInt3(0)
                    ElseIf _groupId > 0 Then
                        loader.LoadCheckInInfo2(_groupId, .FieldValues)
                        .SetSelectedRow(0)
                        .SetInt3(_groupId)
                    End If

                    .SetInt5(0)
                    .SendReservationEmail(1, False)
                End With
            End If

            'set folio index change to -1 so user can choose same index more than 1 time
            kcmFolio1.SelectedIndex = -1

        Catch ex As Exception
            AppState.HandleError(_captionPrefix & Resources2.StringTable.GetString2(108164), ex.Message, "")
        Finally
            loader = Nothing
            My.Forms.ReservationForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reads the stay's dates, rates and flags before acting, because every option of this menu
    ''' needs them.
    ''' </summary>
    Private Sub OnFolioMenuThreeSelected(e As Object, as_ As EventArgs) Handles kcmFolio2.SelectedIndexChanged
        Dim command As SqlCommand, reader As SqlDataReader
        Dim sql As String = "", rateValue, extraRate, taxValue As Double, inDate As Date, outDate As Date, includeFlag As Boolean
        Dim isHourly As Boolean = False, loader As CheckInInfoLoader

        command = Nothing : reader = Nothing : loader = Nothing
        rateValue = 0 : extraRate = 0 : taxValue = 0

        Try
            ' The status text is set on every entry, including the re-entry caused by the reset to
            ' -1.
            My.Forms.TapeChartForm.SetStatusText(Resources2.StringTable.GetString2(108168))
            ' Returns on the re-entry caused by resetting the index to -1 below, so the reset
            ' runs no query.
            If kcmFolio2.SelectedIndex = -1 Then Exit Sub

            ' The query is chosen by which id is positive. With neither id set, sql stays empty,
            ' and executing an empty command throws into the Catch block.
            If _reservationId > 0 Then
                sql = Resources2.StringTable.GetString2(108172)
            ElseIf _groupId > 0 Then
                sql = Resources2.StringTable.GetString2(108176)
            End If

            'get hourly rental info
            command = New SqlCommand
            With command
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' The single parameter carries the reservation id when it is positive and the
                ' group id otherwise, matching the query chosen above.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(108180), IIf(_reservationId > 0, _reservationId, _groupId))
                reader = .ExecuteReader
                ' Only the first row is read. With no rows, isHourly and includeFlag stay False,
                ' the rates and tax stay 0, and the dates keep their default value; these values
                ' are still passed on below.
                If reader.HasRows Then
                    reader.Read()

                    isHourly = CBool(reader.Item(Resources2.StringTable.GetString2(108184)))
                    inDate = CDate(reader.Item(Resources2.StringTable.GetString2(108188)))
                    outDate = CDate(reader.Item(Resources2.StringTable.GetString2(108192)))
                    ' Both rates pass through Format with AppState.AmountFormat as the pattern, so
                    ' they keep only the precision that pattern shows. A two-decimal pattern would
                    ' turn 12.349 into 12.35. The tax value is not formatted.
                    rateValue = CDbl(Format(reader.Item(Resources2.StringTable.GetString2(108196)), AppState.AmountFormat))
                    extraRate = CDbl(Format(reader.Item(Resources2.StringTable.GetString2(108200)), AppState.AmountFormat))
                    taxValue = CDbl(reader.Item(Resources2.StringTable.GetString2(108204)))

                    includeFlag = CBool(reader.Item(Resources2.StringTable.GetString2(108208)))
                End If
                ' The reader is closed before the folio calls run, so the shared
                ' AppState.DbConnection has no open reader while they use it.
                reader.Close()
            End With

            'set hourly rental info according to which kcm selected index
            If kcmFolio2.SelectedIndex = 0 Then
                If Not isHourly Then
                    _folioService.InvokeExternalWithDates(_reservationId, _groupId, 0, inDate.Date, outDate.Date, rateValue, extraRate, taxValue, isHourly, False, includeFlag, True, False, 1)
                Else
                    _folioService.InvokeExternalWithDates(_reservationId, _groupId, 0, inDate, outDate, rateValue, extraRate, taxValue, isHourly, False, includeFlag, True, False, 1)
                End If
            ElseIf kcmFolio2.SelectedIndex = 1 Then
                If Not isHourly Then
                    _folioService.InvokeExternalWithDates(_reservationId, _groupId, 0, inDate.Date, outDate.Date, rateValue, extraRate, taxValue, isHourly, False, includeFlag, False, False, 1)
                Else
                    _folioService.InvokeExternalWithDates(_reservationId, _groupId, 0, inDate, outDate, rateValue, extraRate, taxValue, isHourly, False, includeFlag, False, False, 1)
                End If
            ElseIf kcmFolio2.SelectedIndex = 2 Then
                'initiate form
                loader = New CheckInInfoLoader()

                ' Besides the usual loader fields, the form gets the queried dates, the rate and
                ' the hourly flag before SendReservationEmail is called with code 2. The Double
                ' rate becomes text through an implicit conversion.
                With My.Forms.ReservationForm
                    .FieldValues = New Dictionary(Of Integer, String)

                    If _reservationId > 0 Then
                        loader.LoadCheckInInfo(_reservationId, .FieldValues)
                        .SetSelectedRow(_reservationId)
                        .SetInt3(0)
                    ElseIf _groupId > 0 Then
                        loader.LoadCheckInInfo2(_groupId, .FieldValues)
                        .SetSelectedRow(0)
                        .SetInt3(_groupId)
                    End If

                    .SetInt5(0)
                    .dtpInDate.Value = inDate
                    .dtpOutDate.Value = outDate
                    .txtRatePeriod.Text = rateValue
                    .btnHourlyRental.Checked = isHourly
                    .SendReservationEmail(2, False)
                End With
            End If

            'set folio index change to -1 so user can choose same index more than 1 time
            kcmFolio2.SelectedIndex = -1

        Catch ex As Exception
            AppState.HandleError(_captionPrefix & Resources2.StringTable.GetString2(108212), ex.Message, "")
        Finally
            ' Closes the reader when an exception leaves it mid-read, so the shared connection
            ' is free for later commands.
            If reader IsNot Nothing Then reader.Close()
            loader = Nothing
            My.Forms.ReservationForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns at once on -1, so the reset at the end of this handler re-enters and leaves without
    ''' doing anything. Indexes 0 and 1 call SubmitSingleItem with True and False respectively.
    ''' </summary>
    Private Sub OnBusinessSourceOneSelected(e As Object, as_ As EventArgs) Handles kcmBusinessSourceFolio.SelectedIndexChanged
        Dim loader As CheckInInfoLoader

        loader = Nothing

        Try
            If kcmBusinessSourceFolio.SelectedIndex = -1 Then Exit Sub

            If kcmBusinessSourceFolio.SelectedIndex = 0 Then
                _folioService.SubmitSingleItem(_reservationId, _groupId, 0, True, False, 1)
            ElseIf kcmBusinessSourceFolio.SelectedIndex = 1 Then
                _folioService.SubmitSingleItem(_reservationId, _groupId, 0, False, False, 1)
            ElseIf kcmBusinessSourceFolio.SelectedIndex = 2 Then
                'initiate form
                loader = New CheckInInfoLoader()

                With My.Forms.ReservationForm
                    .FieldValues = New Dictionary(Of Integer, String)

                    If _reservationId > 0 Then
                        loader.LoadCheckInInfo(_reservationId, .FieldValues)
                        .SetSelectedRow(_reservationId)
                        .SetInt3(0)
                    ElseIf _groupId > 0 Then
                        loader.LoadCheckInInfo2(_groupId, .FieldValues)
                        .SetSelectedRow(0)
                        .SetInt3(_groupId)
                    End If

                    .SetInt5(0)
                    ' Code 3 marks this business-source menu for SendReservationEmail.
                    .SendReservationEmail(3, False)
                End With
            End If

            'set folio index change to -1 so user can choose same index more than 1 time
            kcmBusinessSourceFolio.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & Resources2.StringTable.GetString2(108216), ex.Message, "")
        Finally
            ' Same disposal of the default ReservationForm as the other menus, done only when an
            ' instance exists.
            If Not My.Forms.ReservationForm Is Nothing Then My.Forms.ReservationForm = Nothing
            If Not loader Is Nothing Then loader = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the previous business-source menu, using SubmitItemWithFlag and code 4.
    ''' </summary>
    Private Sub OnBusinessSourceTwoSelected(e As Object, as_ As EventArgs) Handles kcmBusinessSourceFolio1.SelectedIndexChanged
        Dim loader As CheckInInfoLoader

        loader = Nothing

        Try
            If kcmBusinessSourceFolio1.SelectedIndex = -1 Then Exit Sub

            If kcmBusinessSourceFolio1.SelectedIndex = 0 Then
                _folioService.SubmitItemWithFlag(_reservationId, _groupId, 0, True, False, 1)
            ElseIf kcmBusinessSourceFolio1.SelectedIndex = 1 Then
                _folioService.SubmitItemWithFlag(_reservationId, _groupId, 0, False, False, 1)
            ElseIf kcmBusinessSourceFolio1.SelectedIndex = 2 Then
                'initiate form
                loader = New CheckInInfoLoader()

                With My.Forms.ReservationForm
                    .FieldValues = New Dictionary(Of Integer, String)

                    If _reservationId > 0 Then
                        loader.LoadCheckInInfo(_reservationId, .FieldValues)
                        .SetSelectedRow(_reservationId)
                        .SetInt3(0)
                    ElseIf _groupId > 0 Then
                        loader.LoadCheckInInfo2(_groupId, .FieldValues)
                        .SetSelectedRow(0)
                        .SetInt3(_groupId)
                    End If

                    .SetInt5(0)
                    .SendReservationEmail(4, False)
                End With
            End If

            'set folio index change to -1 so user can choose same index more than 1 time
            kcmBusinessSourceFolio1.SelectedIndex = -1
        Catch ex As Exception
            ' Unlike the other handlers, this one passes ex.ToString, which includes the exception
            ' type and stack trace, as the error detail.
            AppState.HandleError(_captionPrefix & Resources2.StringTable.GetString2(108220), ex.ToString, "")
        Finally
            If Not My.Forms.ReservationForm Is Nothing Then My.Forms.ReservationForm = Nothing
            If Not loader Is Nothing Then loader = Nothing
        End Try
    End Sub

End Class
