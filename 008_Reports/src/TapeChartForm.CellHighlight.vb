' Draws a highlight on a grid chart and fills its context menu from the cell the user picks.
' RefreshCellHighlight clears the thin outside borders on the grid and splits the picked cell's
' tag to get a unit id and status. It then reads that unit's dated records from the database and
' borders each matching cell, which it finds by the date header in row 0 and the key in column 1.
' ConfigureContextMenu runs on a mouse event: it records the hit cell in _activeRow and
' _activeCol, calls RefreshCellHighlight, updates the shared business dates, then shows or hides
' menu items by the tag's status field, user rights and date checks. The status is saved in
' _bookingStatus at the end, so the discount check reads the status stored by the previous call.
Imports System.Data.SqlClient
Imports FlexCell
Imports ELTETIX.Libraries

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " Form Events "
    Private Sub RefreshCellHighlight(ByVal e As FlexCell.Cell)
        Dim dtrData As SqlDataReader
        Dim strTag() As Object
        Dim x As Integer = 0
        Dim iUnitID, iUnitStatus As Integer
        Dim iDayCnt As Integer = 0
        Dim strSQLString2 As String
        Dim strTagString As String = ""

        iUnitID = 0
        iUnitStatus = 0
        strSQLString2 = ""
        Dim iGridToCurCol As Integer = 0
        Dim iGridToCurRow As Integer = 0
        Try
            Dim sql As New SqlCommand
            ' With an earlier selection whose tag equals the new one, the method returns at once
            ' and the current borders stay. Otherwise every cell's thin outside border is cleared,
            ' including any thin border set elsewhere.
            If Not _selectedCell Is Nothing Then
                If _selectedCell.Tag = e.Tag Then Exit Sub
                With _flexGrid
                    For x = 0 To .Rows - 1
                        For iDayCnt = 0 To .Cols - 1
                            If .Cell(x, iDayCnt).Border(EdgeEnum.Outside) = LineStyleEnum.Thin Then
                                .Cell(x, iDayCnt).Border(EdgeEnum.Outside) = LineStyleEnum.None
                            End If
                        Next
                    Next
                End With

            End If
            ' The new cell is stored before the tag checks, so a cell with an empty or unusable
            ' tag still becomes the selection after the old highlight is cleared.
            _selectedCell = e
            strTagString = e.Tag
            If strTagString = "" Then Exit Sub
            ' Field 2 of the split tag is the unit id and field 4 is its status. A tag with fewer
            ' than five fields raises an index error, which the Catch below reports.
            strTag = Split(strTagString, Resources2.StringTable.GetString2(179160))
            If strTag(2) = "" Then Exit Sub
            If strTag(4) = Enumerations.gEnumUnitStatus.Blocked Then Exit Sub
            ' Only index 2 does anything. An InMaintenance status sets iUnitStatus to 7, which
            ' picks the second query text in each pair below; every other status leaves it 0.
            For i As Integer = 0 To UBound(strTag)
                Select Case i
                    Case 2
                        iUnitID = CInt(strTag(i))
                        If strTag(4) = Enumerations.gEnumUnitStatus.InMaintenance Then
                            iUnitStatus = 7
                        End If
                End Select
            Next

            If iUnitStatus = 0 Then
                ' The query is built by putting the unit id's numeric text between two
                ' string-table fragments.
                strSQLString2 = Resources2.StringTable.GetString2(179164) & Val(iUnitID) & Resources2.StringTable.GetString2(179168)
            Else
                strSQLString2 = Resources2.StringTable.GetString2(179172) & Val(iUnitID) & Resources2.StringTable.GetString2(179176)
            End If
            ' When QueryString returns 1 the method stops here, with the old borders already
            ' cleared, so no cell is highlighted.
            If DatabaseModule.QueryString(strSQLString2) = 1 Then Exit Sub
            If iUnitStatus = 0 Then
                strSQLString2 = Resources2.StringTable.GetString2(179180) & Val(iUnitID) & Resources2.StringTable.GetString2(179184)
            Else
                strSQLString2 = Resources2.StringTable.GetString2(179188) & Val(iUnitID) & Resources2.StringTable.GetString2(179192)
            End If
            ' The values are inside the command text, so no parameters are added. The shared
            ' connection from AppState must already be open.
            With sql
                .Connection = AppState.DbConnection
                .CommandText = strSQLString2
                .CommandType = CommandType.Text
                .Parameters.Clear()
                dtrData = .ExecuteReader
            End With

            ' For each record, the date column is searched from column 4 and the key row from row
            ' 2. For example, if column 9's row-0 tag equals the record's formatted date and row
            ' 5's column-1 tag equals its key, cell (5,9) is the target.
            Do While dtrData.Read
                For x = 4 To _flexGrid.Cols - 1
                    If _flexGrid.Cell(0, x).Tag = DateFormatting.FormatDate(dtrData(Resources2.StringTable.GetString2(179196)), False, True, True) Then
                        iGridToCurCol = x
                        Exit For
                    End If
                Next

                For x = 2 To _flexGrid.Rows - 1
                    If _flexGrid.Cell(x, 1).Tag <> "" Then
                        If _flexGrid.Cell(x, 1).Tag = dtrData(Resources2.StringTable.GetString2(179200)) Then
                            iGridToCurRow = x
                            Exit For
                        End If
                    End If
                Next
                ' The searches start at column 4 and row 2, so an index of 0 means no match and
                ' the > 0 checks skip that record. A cell is bordered only if it has text.
                If Not _flexGrid.Cell(iGridToCurRow, iGridToCurCol).Text = "" And iGridToCurRow > 0 And iGridToCurCol > 0 Then
                    _flexGrid.Cell(iGridToCurRow, iGridToCurCol).Border(EdgeEnum.Outside) = LineStyleEnum.Thin
                End If
                ' Both indexes are reset so a match from one record is not reused when the next
                ' record has no match.
                iGridToCurRow = 0
                iGridToCurCol = 0
            Loop
            dtrData.Close()
            dtrData = Nothing
            sql = Nothing

        Catch ex As Exception
            ' On failure the reader is closed, if it was opened, so the shared connection is not
            ' left holding it.
            If Not dtrData Is Nothing AndAlso Not dtrData.IsClosed Then dtrData.Close()
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(179204), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Runs on a mouse event over the grid and decides which context menu items and link controls
    ''' apply to the clicked cell.
    ''' </summary>
    Private Sub ConfigureContextMenu(ByVal e As Object, ByVal mouseArgs As System.Windows.Forms.MouseEventArgs)
        Dim iRow, iCol, iArraySize As Integer
        Dim v As Object
        Dim bPastReservation As Boolean = False
        Dim VariableContents As Dictionary(Of String, String)
        Dim strTagString As String
        Try
            ' These two items are hidden first so they do not stay visible from an earlier menu
            ' when the method returns early.
            kcmMakeClean.Visible = False
            kcmMakeVacant.Visible = False
            ' When the pointer is over no cell, iRow and iCol stay 0 and _activeRow and _activeCol
            ' keep their values from the previous call.
            Dim loc As FlexCell.Cell = _flexGrid.HitTest(mouseArgs.X, mouseArgs.Y)
            If Not loc Is Nothing Then
                With _flexGrid.Range(loc.Row, loc.Col, loc.Row, loc.Col)
                    iRow = .FirstRow
                    iCol = .FirstCol
                End With
                _activeRow = iRow
                _activeCol = iCol
            End If
            ' With the lock button checked, the grid loses its menu and nothing else runs.
            If btnLock.Checked = 1 Then
                _flexGrid.ContextMenuStrip = Nothing
                Exit Sub
            End If
            ' Only date columns (index above 3) in non-fixed rows are highlighted. This uses the
            ' stored active cell, which may come from a previous hit.
            If _activeCol > 3 And _activeRow >= _flexGrid.FixedRows Then
                RefreshCellHighlight(_flexGrid.Cell(_activeRow, _activeCol))
            End If
            _flexGrid.Cell(iRow, iCol).SetFocus()
            ' The row-0 tag of a date column sets LastBusinessDate, and CurrentDateString is
            ' formatted from it. Both later checks and other code read them. An empty header ends
            ' the whole method.
            If iCol > 3 Then
                'select the current date
                If _flexGrid.Cell(0, iCol).Tag = "" Then Exit Sub
                AppState.LastBusinessDate = DateFormatting.FormatDate(_flexGrid.Cell(0, iCol).Tag, True, True, True)
                AppState.CurrentDateString = DateFormatting.FormatDate(AppState.LastBusinessDate, False, True, True)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(179208), ex.Message, "")
        End Try

        Try
            If mouseArgs.Button = System.Windows.Forms.MouseButtons.Right Then
                'we set it to firstrow so we can get the curunitid

                If iRow < 2 Or iCol <= 3 Or Val(_flexGrid.Cell(iRow, 1).Tag) <= 0 Then
                    _flexGrid.ContextMenuStrip = Nothing
                    Exit Sub
                End If
                _isLoaded = False
                _isLoaded = True

                ' ActiveDay takes the row's column-1 tag, and _groupId is read from column 2 only
                ' when IsPrinterReady is set. Both are used to build the occupancy query below.
                strTagString = _flexGrid.Cell(iRow, iCol).Tag
                ActiveDay = _flexGrid.Cell(iRow, 1).Tag
                If AppState.IsPrinterReady Then _groupId = CInt(Val(_flexGrid.Cell(iRow, 2).Tag))
                ' Field 4 of the cell tag is the status stored in iArraySize. A blank tag gives 1,
                ' and a non-numeric field 4 throws on the implicit conversion and is caught.
                If Trim(strTagString) <> "" Then
                    v = Split(strTagString, Resources2.StringTable.GetString2(179212))
                    For i As Integer = 0 To UBound(v)
                        Select Case i
                            Case 4
                                iArraySize = v(i)
                        End Select
                    Next
                Else
                    iArraySize = 1
                End If

                kcmAmountPaid.Visible = True
                kcmOtherCharges.Visible = True

                kcmUnitOperation.Visible = False
                kcmMakeUnitBlock.Visible = False

                kcmAmountPaid.Visible = False
                kcmOtherCharges.Visible = False

                ' Each item is reset to hidden so each case below turns on only what applies.
                ' kcmUnitProperties is not in this reset and keeps its earlier visibility.
                kcmFolio.Visible = False
                kcmMakeClean.Visible = False
                kcmMakeVacant.Visible = False
                kcmMakeUnitUnblock.Visible = False
                kcmCheckOut.Visible = False
                kcmSeparator1.Visible = False
                kcmSeparator3.Visible = False
                kcmDiscount.Visible = False
                kcmMakeOccupiedDirty.Visible = False
                kcmMakeOccupiedClean.Visible = False
                kcmMakeVacantDirty.Visible = False

                Select Case iArraySize
                    Case Enumerations.gEnumUnitStatus.VacantDirty, Enumerations.gEnumUnitStatus.VacantClean
                        kcmUnitOperation.Visible = True
                        If AppState.BlockUnitRight = 1 Then
                            kcmMakeUnitBlock.Visible = True
                        Else
                            kcmMakeUnitBlock.Visible = False
                        End If
                        kcmUnitProperties.Visible = True
                        kcmSeparator1.Visible = True

                        ' Make-vacant-dirty is offered only for a vacant clean unit when the
                        ' chosen date equals the reference date.
                        If iArraySize = Enumerations.gEnumUnitStatus.VacantClean And AppState.LastBusinessDate = AppState.ReferenceDate Then
                            kcmMakeVacantDirty.Visible = True
                        End If
                        If AppState.IsPrinterReady Then

                            ' A date conflict hides block, vacant-dirty and discount. It also sets
                            ' bPastReservation, which the later discount check uses.
                            If DatabaseModule.CheckDateConflict(ActiveDay, AppState.LastBusinessDate) Then
                                kcmMakeUnitBlock.Visible = False
                                kcmMakeVacantDirty.Visible = False
                                kcmDiscount.Visible = False
                                bPastReservation = True
                            End If
                        End If

                    Case Enumerations.gEnumUnitStatus.OccupiedClean, Enumerations.gEnumUnitStatus.OccupiedDirty
                        kcmUnitOperation.Visible = True
                        kcmUnitProperties.Visible = True
                        Dim FixedContent As String = ""
                        VariableContents = New Dictionary(Of String, String)
                        ' The query is keyed by _groupId when the printer flag is set and a group
                        ' exists, otherwise by ActiveDay. The current date string goes in as a
                        ' named value.
                        If AppState.IsPrinterReady And _groupId > 0 Then
                            FixedContent = Resources2.StringTable.GetString2(179216) & _groupId & Resources2.StringTable.GetString2(179220)
                        Else
                            FixedContent = Resources2.StringTable.GetString2(179224) & ActiveDay & Resources2.StringTable.GetString2(179228)
                        End If

                        VariableContents.Add(Resources2.StringTable.GetString2(179232), AppState.CurrentDateString)
                        ' On the reference date, a non-empty result shows check-out and the status
                        ' items. Status 3 keeps make-occupied-dirty hidden and status 2 keeps
                        ' make-occupied-clean hidden; any other status in this case shows both.
                        ' Discount, paid and charges show whatever the result.
                        If AppState.LastBusinessDate = AppState.ReferenceDate Then
                            If DatabaseModule.ExecuteScalarString(FixedContent, VariableContents) <> "" Then
                                kcmCheckOut.Visible = True
                                If iArraySize <> 3 Then kcmMakeOccupiedDirty.Visible = True
                                If iArraySize <> 2 Then kcmMakeOccupiedClean.Visible = True
                            Else
                                kcmCheckOut.Visible = False
                                kcmMakeOccupiedDirty.Visible = False
                                kcmMakeOccupiedClean.Visible = False
                            End If
                            kcmDiscount.Visible = True
                            kcmAmountPaid.Visible = True
                            kcmOtherCharges.Visible = True
                        ElseIf DatabaseModule.ExecuteScalarString(FixedContent, VariableContents) <> "" Then
                            If iArraySize <> 3 Then kcmMakeOccupiedDirty.Visible = True
                            If iArraySize <> 2 Then kcmMakeOccupiedClean.Visible = True
                        Else
                            kcmMakeOccupiedDirty.Visible = False
                            kcmMakeOccupiedClean.Visible = False
                        End If

                        ' The same query runs a third time, and a Boolean or numeric result
                        ' overrides the check-out, discount, paid and charges items set above.
                        ' An empty result leaves them as they are.
                        Dim strCheckResult As String = DatabaseModule.ExecuteScalarString(FixedContent, VariableContents)
                        If strCheckResult <> "" Then
                            ' The result is converted with CBool, so "0" counts as False and shows
                            ' the items. Text that is neither Boolean nor numeric throws, and the
                            ' Catch ends the menu setup before the link checks.
                            If CBool(strCheckResult) Then
                                kcmCheckOut.Visible = False
                                kcmDiscount.Visible = False
                                kcmAmountPaid.Visible = False
                                kcmOtherCharges.Visible = False
                            Else
                                kcmCheckOut.Visible = True
                                kcmDiscount.Visible = True
                                kcmAmountPaid.Visible = True
                                kcmOtherCharges.Visible = True
                            End If
                        End If

                        kcmSeparator1.Visible = True
                        kcmSeparator3.Visible = True
                        kcmFolio.Visible = True

                    Case Enumerations.gEnumUnitStatus.Reserved
                        ' A reserved cell with no text offers clean or vacant only when the
                        ' reference date, formatted, equals the current date string and the
                        ' matching right equals 1.
                        If _flexGrid.Cell(_activeRow, _activeCol).Text = "" Then
                            If DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) = AppState.CurrentDateString Then
                                If AppState.MakeCleanRight = 1 Then
                                    kcmMakeClean.Visible = True
                                End If
                                If AppState.MakeVacantRight = 1 Then
                                    kcmMakeVacant.Visible = True
                                End If
                            Else
                                kcmMakeClean.Visible = False
                                kcmMakeVacant.Visible = False

                            End If
                            kcmUnitOperation.Visible = True
                            kcmUnitProperties.Visible = True
                            kcmSeparator1.Visible = True
                        Else
                            ' Val reads the leading numeric part of each formatted date, and the
                            ' two numbers are compared. Payment, charges, discount and their
                            ' separator also need IndentLevel equal to 1.
                            If Val(AppState.CurrentDateString) >= Val(DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) Then

                                If AppState.MakeCleanRight = 1 Then kcmMakeClean.Visible = True
                                If AppState.MakeVacantRight = 1 Then kcmMakeVacant.Visible = True
                                kcmAmountPaid.Visible = IIf(AppState.IndentLevel = 1, True, False)
                                kcmOtherCharges.Visible = IIf(AppState.IndentLevel = 1, True, False)
                                kcmDiscount.Visible = IIf(AppState.IndentLevel = 1, True, False)
                                kcmSeparator3.Visible = IIf(AppState.IndentLevel = 1, True, False)
                            End If

                            kcmUnitOperation.Visible = True
                            kcmUnitProperties.Visible = True
                            kcmFolio.Visible = True
                            kcmSeparator1.Visible = True
                        End If

                    Case Enumerations.gEnumUnitStatus.Occupied_Blocked
                        ' Payment items appear only when the cell shows text. Vacating needs the
                        ' MakeVacantRight value 1.
                        If _flexGrid.Cell(_activeRow, _activeCol).Text <> "" Then
                            kcmAmountPaid.Visible = IIf(AppState.IndentLevel = 1, True, False)
                            kcmOtherCharges.Visible = IIf(AppState.IndentLevel = 1, True, False)
                            kcmFolio.Visible = True
                            kcmDiscount.Visible = IIf(AppState.IndentLevel = 1, True, False)
                            kcmSeparator3.Visible = IIf(AppState.IndentLevel = 1, True, False)
                        End If
                        If AppState.MakeVacantRight = 1 Then kcmMakeVacant.Visible = True
                        kcmUnitOperation.Visible = True
                        kcmUnitProperties.Visible = True
                        kcmSeparator1.Visible = True
                    ' A blocked unit offers only properties and unblock, with the separator
                    ' hidden.
                    Case Enumerations.gEnumUnitStatus.Blocked
                        kcmUnitProperties.Visible = True
                        kcmMakeUnitUnblock.Visible = True
                        kcmSeparator1.Visible = False

                    Case Enumerations.gEnumUnitStatus.InMaintenance
                        ' Payment and folio items need the chosen date to be on or after the
                        ' reference date, compared the same way as for reserved units.
                        If Val(AppState.CurrentDateString) >= Val(DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) Then
                            kcmAmountPaid.Visible = True
                            kcmOtherCharges.Visible = True
                            kcmSeparator3.Visible = True
                            kcmDiscount.Visible = True
                            kcmFolio.Visible = True
                        End If

                        kcmUnitOperation.Visible = True
                        kcmUnitProperties.Visible = True
                        kcmSeparator1.Visible = True
                End Select
            End If
            ' This runs for any mouse button. It needs a tag with at least 30 fields, and field 6
            ' is read as a date. The links are only ever enabled here, never disabled.
            If Not _flexGrid.Cell(_activeRow, _activeCol).Tag = "" And Split(_flexGrid.Cell(_activeRow, _activeCol).Tag, Resources2.StringTable.GetString2(179236)).Length >= 30 Then
                If _currentIndex = 2 Then
                    If CDate(Split(_flexGrid.Cell(_activeRow, _activeCol).Tag, Resources2.StringTable.GetString2(179240))(6)).Date <> AppState.LastBusinessDate Then
                    Else
                        lnkCheckOut.Enabled = True
                        lnkDiscount.Enabled = True
                        lnkOpenUnit.Enabled = True
                        lnkOtherCharges.Enabled = True
                        lnkAmountPaid.Enabled = True
                        lnkOpenUnitData.Enabled = True
                    End If
                ElseIf _currentIndex = 1 Then
                    ' In view index 1, a chosen date other than the reference date hides both
                    ' occupied status items; otherwise the links are enabled.
                    If AppState.ReferenceDate <> AppState.LastBusinessDate Then
                        kcmMakeOccupiedClean.Visible = False
                        kcmMakeOccupiedDirty.Visible = False
                    Else
                        lnkCheckOut.Enabled = True
                        lnkDiscount.Enabled = True
                        lnkOpenUnit.Enabled = True
                        lnkOtherCharges.Enabled = True
                        lnkAmountPaid.Enabled = True
                        lnkOpenUnitData.Enabled = True
                    End If
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(179244), ex.Message, "")
        Finally
            ' The dictionary is released whether or not the menu setup failed.
            VariableContents = Nothing
        End Try
        Try
            ' Other charges is enabled from the access-date check on every call, whatever button
            ' was pressed.
            kcmOtherCharges.Enabled = SalesHelpers.ValidateAccessDate()
            ' Cancel-reservation shows only for an InMaintenance status on or after the reference
            ' date. It is disabled when CancelReservationMode is 0.
            If iArraySize = Enumerations.gEnumUnitStatus.InMaintenance And Val(AppState.CurrentDateString) >= Val(DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)) Then
                kcmCancelReservation.Visible = True
                If AppState.CancelReservationMode = 0 Then
                    kcmCancelReservation.Enabled = False
                Else
                    kcmCancelReservation.Enabled = True
                End If
            Else
                kcmCancelReservation.Visible = False
            End If

            ' And binds tighter than Or, so the text check applies only to statuses 4 and 5, while
            ' 2, 7 and 3 pass without it. _bookingStatus still holds the previous call's value
            ' here.
            If AppState.ShowDiscounts = 1 And AppState.IndentLevel = 1 And (_bookingStatus = 2 Or _bookingStatus = 7 Or _bookingStatus = 3 Or _bookingStatus = 4 And _flexGrid.Cell(_activeRow, _activeCol).Text <> "" Or _bookingStatus = 5 And _flexGrid.Cell(_activeRow, _activeCol).Text <> "") Then
                ' With the printer flag set, a date conflict found earlier keeps discount hidden.
                If AppState.IsPrinterReady Then
                    kcmDiscount.Visible = Not bPastReservation
                Else
                    kcmDiscount.Visible = True
                End If
            Else
                kcmDiscount.Visible = False
            End If

            If mouseArgs.Button = System.Windows.Forms.MouseButtons.Right Then
                kcmUnitFunction.Show(_flexGrid)
            End If

            ' After a non-right click iArraySize is still 0, so _bookingStatus becomes 0 for the
            ' next call.
            _bookingStatus = iArraySize
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(179248), ex.Message, "")
        End Try
    End Sub
#End Region

End Class
