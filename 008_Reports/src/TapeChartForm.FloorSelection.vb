' Handles clicks and mouse movement on floor-chart unit controls. ApplyFloorSelection works out
' which unit and visit date a click refers to and checks booking and unit status. It then either
' opens the reservation form for that unit or sends the user to a room selection dialog.
' HandleUnitMouseDown records the clicked unit and shows the unit context menu, and MoveToolTip
' keeps the tooltip label under the cursor. GetUnitStatus reduces a unit's status rows to one code
' that ApplyFloorSelection uses to block the booking. Fields such as ActiveDay, _bookingStatus,
' _reservationId and _groupId are written by earlier steps and read by later ones, so the order of
' steps matters.
Imports ZALDETIA.Libraries
Imports ZALDETIA.Libraries.CommonConstants
Imports ELTETIX.Libraries.Enumerations

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Click handler for a unit control whose Tag holds the unit id: -2 means ignore the click and
    ''' Nothing means no unit is chosen yet. It exits early on stale records, on a failed record
    ''' count check, on booking status 6 or 9, or on an empty unit list, and any exception resets
    ''' the cursor and is reported together with the screen state.
    ''' </summary>
    Public Sub ApplyFloorSelection(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim visitDate As Date
        Dim unitTypeId As Integer
        Dim foundUnitId As Integer
        Dim departureDate As Date
        Dim checkInId As Integer
        Dim toolTipText As String

        Dim message As String = ""

        ' -1 marks "no check-in found" and is passed on as is to TryLoadUnitAmounts and
        ' TrySaveRecord.
        checkInId = -1
        toolTipText = ""

        Dim loader As CheckInInfoLoader
        Dim infoLoader As CheckInInfoLoader
        Dim fieldValues As Dictionary(Of Integer, String)

        Try
            ' Stale records end the click before the sender is read, and the tree view is shown
            ' instead.
            AppState.EnforceLicense(0)
            If AppState.CheckStaleRecords() = True Then
                AppState.ShowTreeView()
                Exit Sub
            End If

            If sender.Tag = -2 Then Exit Sub

            ' The selected floor page tag and the building tag are passed as numbers, and a False
            ' result stops the click with nothing opened.
            If Not SalesHelpers.CheckRecordCount(Val(tabFloor.SelectedPage.Tag), Val(tsBuilding.Tag), -1, "", "") Then
                Exit Sub
            End If

            loader = New CheckInInfoLoader

            ' With no unit on the control, the search starts at the reference date, or at the last
            ' business date when ConfigValue102 is 3 or 4 and the reference date is earlier. For
            ' example, a reference date of 1 May and a last business date of 3 May start the
            ' search on 3 May, and departure is set one day after the date found.
            If sender.Tag = Nothing Then

                checkInId = -1
                _reservationId = -1
                visitDate = AppState.ReferenceDate
                If (AppState.ConfigValue102 = 3 Or AppState.ConfigValue102 = 4) And AppState.ReferenceDate < AppState.LastBusinessDate.Date Then
                    visitDate = AppState.LastBusinessDate.Date
                End If
                visitDate = loader.FindFirstAvailableDate(visitDate, 0, "", foundUnitId, Val(tabFloor.SelectedPage.Tag), _chartIndex, -1)
                departureDate = DateAdd(DateInterval.Day, 1, visitDate)

                ' BuildReportQuery fills the reservation form's unit combo. With grid lines
                ' visible the tag takes the combo's selected unit and SetInt7 gets 0; otherwise
                ' the tag becomes -1 and SetInt7 gets 3.
                loader.BuildReportQuery(visitDate, departureDate, foundUnitId, tsBuilding.Tag, tabFloor.SelectedPage.Tag, My.Forms.ReservationForm.cboUnit, -1, Date.MinValue, Date.MinValue, -1, "", False, "", 0)
                If AppState.IsGridLinesVisible = True Then
                    sender.Tag = My.Forms.ReservationForm.cboUnit.SelectedValue
                    My.Forms.ReservationForm.SetInt7(0)
                Else
                    sender.Tag = -1
                    My.Forms.ReservationForm.SetInt7(3)
                End If
                ' An empty unit list stops the click with a message unless unassigned bookings are
                ' allowed, in which case the tag is set to -1.
                If My.Forms.ReservationForm.cboUnit.Items.Count = 0 Then

                    If AppState.AllowUnassigned = False Then
                        zaldetiaMsgBox.Show(Localizer.GetMessage(976, Resources2.StringTable.GetString2(175836)), AppState.AppTitle, MessageBoxIcon.Stop)
                        Exit Sub
                    Else
                        sender.Tag = -1
                        My.Forms.ReservationForm.SetInt7(3)
                    End If

                End If
                ' IsLoaded True sends the later status block down its Else path, which sets
                ' SetInt4 to 1 instead of querying a status.
                Me.IsLoaded = True


            ElseIf AppState.ConfigValue102 = 3 Then
                visitDate = AppState.ReferenceDate

                If _currentIndex = 1 And Me.ActiveDay > 0 Then
                    ' DBNull from the stored procedure becomes -1, so only a positive result loads
                    ' check-in details.
                    checkInId = IIf(IsDBNull(DatabaseModule.ExecuteStoredProcedure(ActiveDay, -1)), -1, DatabaseModule.ExecuteStoredProcedure(Me.ActiveDay, -1))
                    If checkInId > 0 Then
                        infoLoader = New CheckInInfoLoader
                        fieldValues = New Dictionary(Of Integer, String)

                        infoLoader.LoadCheckInInfo(checkInId, fieldValues)
                        ' Key 96 of the loaded field values supplies the visit date for that
                        ' check-in.
                        visitDate = fieldValues.Item(96)

                    End If
                End If
            Else
                visitDate = AppState.ReferenceDate


            End If
            loader = Nothing

            ' ActiveDay takes the tag as it stands now, including the -1 or combo value assigned
            ' in the branch above.
            ActiveDay = sender.Tag

            ' unitTypeId stays 0 when no positive unit is active.
            If ActiveDay > 0 Then
                unitTypeId = Val(QueryReportValue(ActiveDay, 1))
            End If


            If AppState.ActiveRequestCount = 0 Then

                'This is in preparation is in case a unit is checked out prior to the rooming
                'See bug 2727
                If ActiveDay > 0 Then
                    ' For ConfigValue102 = 3 the status goes only to the reservation form (a group
                    ' total when a group is set) and _bookingStatus is left unchanged; for other
                    ' values it is read into _bookingStatus.
                    If IsLoaded = False Then
                        If AppState.ConfigValue102 = 3 Then
                            If _groupId > 0 Then
                                My.Forms.ReservationForm.SetInt4(QueryReportTotal(_groupId, 2))
                                My.Forms.ReservationForm.SetInt2(_groupId)
                                My.Forms.ReservationForm.SetFlag1(True)
                            Else
                                My.Forms.ReservationForm.SetInt4(QueryReportValue(Me.ActiveDay, 2))
                            End If

                        Else
                            _bookingStatus = QueryReportValue(Me.ActiveDay, 2)
                        End If

                        ' Unit amounts are preloaded only when IsPrinterReady is False.
                        If AppState.IsPrinterReady = False Then
                            _chartRenderer.TryLoadUnitAmounts(Me.ActiveDay, checkInId, _reservationId)
                        End If

                    Else
                        My.Forms.ReservationForm.SetInt4(1)
                        _bookingStatus = My.Forms.ReservationForm.GetInt4()
                    End If


                    ' Booking status 6 and 9 end the click with a stop message; status 6 also gets
                    ' tooltip text built for the clicked unit.
                    If _bookingStatus = 6 Then
                        message = Localizer.GetMessage(977, Resources2.StringTable.GetString2(175848))
                        message = Replace(message, Resources2.StringTable.GetString2(175852), LCase(AppState.AppName))
                        message = Replace(message, Resources2.StringTable.GetString2(175856), AppState.ContactState)
                        Call BuildToolTipText(sender.Tag, 6, toolTipText)
                        zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxIcon.Stop, AppState.ContactState & Resources2.StringTable.GetString2(175864), toolTipText)
                        Exit Sub
                    ElseIf _bookingStatus = 9 Then
                        message = Localizer.GetMessage(978, Resources2.StringTable.GetString2(175868))
                        message = Replace(message, Resources2.StringTable.GetString2(175872), AppState.AppName)
                        zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxIcon.Stop)
                        Exit Sub
                    End If
                End If

            ElseIf AppState.ActiveRequestCount = 2 Or
                   AppState.ActiveRequestCount = 1 Or
                   AppState.ActiveRequestCount = 4 Or
                   AppState.ActiveRequestCount = 3 Or
                   AppState.ActiveRequestCount = 9 Then

                ' For request counts 1 to 4 and 9 the form's current ids are handed to the
                ' reservation form, and the group id is sent only when IsPrinterReady is True.
                My.Forms.ReservationForm.SetInt1(Me.ActiveDay)

                If AppState.IsPrinterReady Then
                    My.Forms.ReservationForm.SetInt2(Me._groupId)
                End If

                My.Forms.ReservationForm.SetInt3(Me._reservationId)
                My.Forms.ReservationForm.SetInt4(Me._bookingStatus)

            ElseIf AppState.ActiveRequestCount = 6 Or
                   AppState.ActiveRequestCount = 5 Or
                   AppState.ActiveRequestCount = 8 Or
                   AppState.ActiveRequestCount = 7 Or
                    AppState.ActiveRequestCount = 10 Then


                ' For request counts 5 to 8 and 10 the row, extra days and mode 3 are handed over
                ' instead of ids.
                My.Forms.ReservationForm.SetInt6(Me._lastVisibleRow)
                My.Forms.ReservationForm.SetInt5(Me._extraDays)
                My.Forms.ReservationForm.SetInt7(3)
            End If
            Dim openReservation As Boolean = True
            Dim blockedByStatus As Boolean = False
            Dim unitStatus As Integer
            If AppState.ActiveRequestCount = 0 Then
                ' The vacancy check runs only for ConfigValue102 = 1, or for 2 or 3 when no group
                ' is set, and only when IsPrinterReady is True. A unit status of 0 or a booking
                ' status of 1 passes. Booking status 2, 3, 4, 5 or 7 is blocked unless the unit
                ' status is 1; for example, unit status 2 with booking status 3 is blocked.
                If AppState.ConfigValue102 = 1 Or (AppState.ConfigValue102 = 2 And Me._groupId <= 0) Or (AppState.ConfigValue102 = 3 And Me._groupId <= 0) Then
                    unitStatus = GetUnitStatus(Me.ActiveDay)
                    If AppState.IsPrinterReady Then
                        If unitStatus = 0 Or _bookingStatus = 1 Then
                            'Do nothing
                        ElseIf _bookingStatus = 2 Or _bookingStatus = 3 Or _bookingStatus = 4 Or _bookingStatus = 5 Or _bookingStatus = 7 Then
                            If unitStatus <> 1 Then
                                'Not vacant
                                blockedByStatus = True
                            End If
                        End If
                    End If

                End If

                If blockedByStatus Then
                    ' A blocked unit opens room selection for its type, unit and visit date, and
                    ' the reservation form is not opened.
                    My.Forms.RoomSelectionForm.ShowDialogFor(unitTypeId, Me.ActiveDay, visitDate)
                    My.Forms.GuestLookupForm = Nothing
                    My.Forms.ReservationListForm = Nothing
                    openReservation = False
                End If


            Else
                openReservation = True
            End If


            If openReservation Then
                Me.Cursor = Cursors.WaitCursor
                ' IsRefreshNeeded is cleared first so that a True value after OpenWithVisitDate
                ' can only come from the reservation session.
                Me.IsRefreshNeeded = False
                With My.Forms.ReservationForm
                    ' Nothing is opened when TrySaveRecord returns False, though the reservation
                    ' list form is still reset.
                    If .TrySaveRecord(unitTypeId, Me.ActiveDay, checkInId, _reservationId, Me._extraDays, "") Then


                        .SetFlag4(Me.GetIsDirty())

                        .OpenWithVisitDate(visitDate, Me.ActiveDay)
                        If Me.IsRefreshNeeded = True Then
                            blockedByStatus = False
                        End If
                        If Me.IsRefreshNeeded = True Then


                            ' A change made during the session is broadcast with the form's field
                            ' values and current user. Pending updates are applied for
                            ' ConfigValue102 = 3, and then the floor view is rebuilt.
                            My.Forms.TapeChartForm.BroadcastChange(Resources2.StringTable.GetString2(175876), Me._fieldValues, AppState.CurrentUserName)


                            If AppState.ConfigValue102 = 3 Then
                                Me.ApplyPendingUpdates()
                            End If

                            ' DoEvents lets queued window messages run before the refresh flag is
                            ' cleared and the view is redrawn.
                            Application.DoEvents()

                            Me.IsRefreshNeeded = False
                            My.Forms.RoomStatusForm = Nothing

                            Me.RefreshFloorView()
                            Application.DoEvents()
                        End If
                    End If

                    My.Forms.ReservationListForm = Nothing
                End With
                Me.Cursor = Cursors.Default
            End If

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(175880) & Erl(), ex.Message, Me.GetScreenStateInfo())
        End Try

    End Sub

    ''' <summary>
    ''' Both special menu items are hidden on each press, and UpdateContextMenuVisibility then
    ''' decides what the right-click menu shows. ActiveDay is taken from the tag only when
    ''' ConfigValue102 = 1, and a -2 tag ends the handler there.
    ''' </summary>
    Private Sub HandleUnitMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            kcmMakeClean.Visible = False
            kcmMakeVacant.Visible = False
            If AppState.ConfigValue102 = 1 Then
                If sender.Tag = -2 Then
                    Exit Sub
                End If
                Me.ActiveDay = sender.Tag
                sender.Cursor = Cursors.Hand
            End If


            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                UpdateContextMenuVisibility()
                kcmUnitFunction.Show(sender)
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(175896), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Sets the hand cursor on each move and keeps the tooltip label at the pointer.
    ''' </summary>
    Private Sub MoveToolTip(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            sender.Cursor = Cursors.Hand
            ' e.Location is relative to the control under the mouse, so it is mapped through
            ' screen coordinates into the label's container.
            lblToolTip.Location = lblToolTip.Parent.PointToClient(DirectCast(sender, Control).PointToScreen(e.Location))
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(175904), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads every status row for the unit, scoped by the current property id parameter. Rows are
    ''' searched by key in a fixed order that maps VACANTUNCLEAN to 2, VACANTINSPECTED to 3,
    ''' OUTOFORDER to 4, OUTOFSERVICE to 7 and VACANTCLEAN to 5. Rows that match none of these give
    ''' 1, and no rows or an error give 0.
    ''' </summary>
    Private Function GetUnitStatus(ByVal unitId As Integer) As Integer
        Dim sql As String = ""
        Dim keyColumns(0) As DataColumn
        Dim dt As DataTable = Nothing
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim status As Integer
        Try
            dt = New DataTable
            sql = Resources2.StringTable.GetString2(175908) & unitId & Resources2.StringTable.GetString2(175912)


            cmd = New SqlClient.SqlCommand
            With cmd
                .CommandType = CommandType.Text

                .CommandText = sql
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(175916), AppState.CurrentPropertyId)
            End With


            dr = cmd.ExecuteReader
            dt.Load(dr)


            ' Rows.Find needs a primary key, so the status column is made the key. Duplicate
            ' values in it would raise an error here, which returns 0.
            keyColumns(0) = dt.Columns(Resources2.StringTable.GetString2(175920))
            dt.PrimaryKey = keyColumns

            If dt.Rows.Count <> 0 Then

                ' The first match wins, so a unit with both VACANTUNCLEAN and OUTOFORDER rows
                ' returns 2.
                If dt.Rows.Find(gEnumUnitStatus.VACANTUNCLEAN) IsNot Nothing Then
                    status = 2
                ElseIf dt.Rows.Find(gEnumUnitStatus.VACANTINSPECTED) IsNot Nothing Then
                    status = 3
                ElseIf dt.Rows.Find(gEnumUnitStatus.OUTOFORDER) IsNot Nothing Then
                    status = 4
                ElseIf dt.Rows.Find(gEnumUnitStatus.OUTOFSERVICE) IsNot Nothing Then
                    status = 7
                ElseIf dt.Rows.Find(gEnumUnitStatus.VACANTCLEAN) IsNot Nothing Then
                    status = 5
                Else
                    status = 1
                End If
            Else
                status = 0
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(175924), ex.Message, "")
            status = 0
        Finally
            ' Only the table is disposed; the reader and command references are merely cleared.
            dt.Dispose()
            If dr IsNot Nothing Then
                dr = Nothing
            End If
            If cmd IsNot Nothing Then
                cmd = Nothing
            End If
        End Try
        Return status
    End Function

End Class
