' Handles key presses on the tape chart's building control, which arrives as a late-bound sender,
' so members such as SelectedTab, Cells and Tag are resolved at run time. Enter reads the tagged
' row's day and group columns, checks unit status, booking and existing records, hands the values
' to ReservationForm, then calls ApplyFloorSelection. The Apps key prepares the context menu
' instead: it sets make-clean and make-vacant visibility from permissions, syncs the selection and
' stores the current room and day. Any exception is passed to AppState.HandleError and goes no
' further.
Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Private Sub HandleBuildingKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Dim tabName As String = "" : Dim tabPosition As Integer = 0 : Dim buildingId As Integer = 0 : Dim rowIndex As Integer = 0
        Dim unitName As String = ""
        Dim recordId, unitStatus As Integer
        Dim rowCell As Object
        Dim roomStatus As Integer

        Try
            ' A SelectedTab equal to 0 ends the handler before either key is checked, so neither
            ' Enter nor Apps does anything.
            If sender.SelectedTab = 0 Then Exit Sub
            If e.KeyCode = Keys.Enter Then
                tabPosition = sender.SelectedIndex : buildingId = tsBuilding.Tag
                If tabPosition <> 0 Then 'looks like they are trying to display a specific floorplan, so make it happen
                    With sender
                        ' Tag.Number holds the row index on entry and is replaced with ActiveDay
                        ' below, so code that reads it later sees the day, not the row.
                        rowIndex = .Tag.Number
                        unitName = .Controls(Resources2.StringTable.GetString2(175328), rowIndex).Name.ToString
                        ActiveDay = Val(.Cells(2, rowIndex).Text)
                        .Tag.Number = ActiveDay
                        _groupId = 0
                        If AppState.IsPrinterReady Then
                            ' A positive number in column 33 marks a group, for example "12" gives
                            ' _groupId 12, while a blank or "0" leaves _groupId at 0 and skips the
                            ' reservation handoff.
                            If Val(.Cells(33, rowIndex).Text) > 0 Then
                                _groupId = Val(.Cells(33, rowIndex).Text) : ActiveDay = Val(.Cells(2, rowIndex).Text)
                                'change ActiveDay to main unit if flr flag is marked
                                unitStatus = GetUnitStatus(ActiveDay)
                                ' Only statuses 0 and 1 need the booking check, and any
                                ' QueryReportValue result other than 1 exits before
                                ' ApplyFloorSelection.
                                If unitStatus = 0 Or unitStatus = 1 Then 'vacant/main unit 
                                    _bookingStatus = QueryReportValue(ActiveDay, 2)
                                    If _bookingStatus <> 1 Then Exit Sub 'no main unit found
                                End If
                                recordId = QueryReportTotal(_groupId, 1)
                                ' When a matching record exists, the warning text gets
                                ' AppState.PrinterQueue substituted into it and the handler stops
                                ' before ReservationForm is changed.
                                If AppState.FindMatchingRecord(-1, -1, -1, -1, -1, "", recordId, "", "") Then zaldetiaMsgBox.Show(Localizer.GetMessage(975, Resources2.StringTable.GetString2(175376)).Replace(Resources2.StringTable.GetString2(175380), AppState.PrinterQueue), AppState.AppTitle, MessageBoxIcon.Warning) : Exit Sub
                                My.Forms.ReservationForm.SetInt2(.Cells(33, rowIndex).Text)
                                My.Forms.ReservationForm.SetFlag1(True) : My.Forms.ReservationForm.SetInt1(ActiveDay)
                                .Tag.Number = ActiveDay
                            End If
                        End If
                    End With
                    ' Runs whether or not a group was found, as long as no earlier exit was taken.
                    ApplyFloorSelection(sender.SelectedTab, e)
                Else
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(175404), AppState.AppTitle, MessageBoxIcon.Warning)
                End If
                Exit Sub
            End If
            If e.KeyData = Keys.Apps Then
                ' Both menu items are hidden before any exit, so visibility left over from a
                ' previous row never carries over.
                _contextMenuOpen = True : kcmMakeClean.Visible = False : kcmMakeVacant.Visible = False
                If sender.SelectedTab = 0 Or sender.SelectedTab Is Nothing Then Exit Sub
                tabPosition = sender.SelectedIndex : buildingId = tsBuilding.Tag
                If tabPosition <> 0 Then 'looks like they are trying to display a specific floorplan, so make it happen
                    With sender
                        rowIndex = .Tag(0).Number
                        rowCell = .Cells(6, rowIndex)
                        ' A Count of -1 means no usable cell, so the selection is cleared and no
                        ' menu state is set.
                        If rowCell.Count <> -1 Then
                            If AppState.CanMakeClean = 1 Then kcmMakeClean.Visible = True
                            If AppState.CanMakeVacant = 1 Then kcmMakeVacant.Visible = True
                            ' When the cell's row differs from the tagged row, its item is
                            ' selected and rowIndex is read again from Tag(0).Number.
                            If rowIndex <> rowCell.Number Then
                                .Item(rowCell.Index).Selected = True
                                rowIndex = .Tag(0).Number
                            End If
                        Else
                            .SelectedTab = Nothing
                            Exit Sub
                        End If
                        _currentRoomId = rowIndex
                        unitName = .Cells(Resources2.StringTable.GetString2(175472), rowIndex).Text
                        ActiveDay = .Cells(2, rowIndex).Text
                        _groupId = 0
                        If AppState.IsPrinterReady Then
                            If Val(.Cells(33, rowIndex).Text) > 0 Then _groupId = Val(.Cells(33, rowIndex).Text) : ActiveDay = Val(.Cells(2, rowIndex).Text)
                            'change ActiveDay to main unit if flr flag is marked
                        Else
                            ' Without printer readiness, only statuses 0 and 1 get the menu, and
                            ' any other status clears the selection.
                            roomStatus = GetUnitStatus(ActiveDay)
                            If roomStatus <> 0 And roomStatus <> 1 Then .SelectedTab = Nothing : Exit Sub
                        End If
                        .Tag.Number = ActiveDay
                        UpdateContextMenuVisibility()
                        sender.Cursor = Cursors.Arrow
                    End With
                End If 'end split tabs if
            End If
        Catch ex As Exception : AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(175528), ex.Message, "") : End Try
    End Sub

End Class
