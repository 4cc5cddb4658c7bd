' Turns a click on a tape-chart rule grid into either a rule-editor dialog or a saved status for
' one or many rooms on one date. HandleGridClick hit-tests the cursor against the sending grid,
' reads the unit type from the grid's Tag and the date from row 0 of the column, and saves each
' change with BookingChart.SaveBookingRow before MarkDayStatus updates the day column. Row 3 is an
' "all" row whose checkbox must stay in step with the visible room rows below it.
Imports FlexCell
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class TapeChartForm
    Inherits KryptonForm

#Region "CellEvents"

    ''' <summary>
    ''' The grid is used late-bound through sender, so Cell, Row and HitTest resolve at run time.
    ''' The event-args type decides how the new status is worked out.
    ''' </summary>
    Public Sub HandleGridClick(ByVal sender As Object, ByVal e As EventArgs) Handles _flashGrid.Click
        Dim clickedCell As Cell
        Dim cellDate As DateTime
        Dim rowIndex, startRow, quantity, unitTypeId, status, clickedCol, clickedRow, unitId As Integer
        Dim chart As BookingChart
        Dim clientPoint As Point
        Dim allSet As Boolean
        Dim lastName As String
        Dim rowOffset As Integer

        clientPoint = sender.PointToClient(Cursor.Position)
        clickedCell = sender.HitTest(clientPoint.X, clientPoint.Y)
        Try
            If clickedCell IsNot Nothing Then
                clickedRow = clickedCell.Row
                clickedCol = clickedCell.Col
                ' Rows and columns below 2 are fixed labels, and locked cells are read-only, so
                ' clicks on them do nothing.
                If clickedCol < 2 Or clickedRow < 2 Or sender.Cell(clickedRow, clickedCol).Locked = True Then
                    Return
                End If
                startRow = 3
                chart = New BookingChart()
                unitTypeId = CInt(sender.Tag)

                'header row or column opens the rule editors
                If clickedCol = 2 Or clickedRow = 2 Then
                    If clickedCol > 2 Then
                        cellDate = CDate(DateFormatting.FormatDate(CStr(sender.Cell(0, clickedCol).Text), True, True, True))
                        My.Forms.RateRuleForm.SetUnitType(unitTypeId)
                        My.Forms.RateRuleForm.SetRuleDate(cellDate)
                        My.Forms.RateRuleForm.ShowDialog()
                        ' Clearing the default instance makes the next My.Forms access build a
                        ' fresh dialog instead of reusing the closed one.
                        My.Forms.RateRuleForm = Nothing
                        RefreshRuleGrid(sender, e)
                        Return
                    End If
                    ' Only the corner cell opens the rule list. A column-2 click below the header
                    ' reaches the Return and does nothing.
                    If clickedCol = 2 And clickedRow = 2 Then
                        My.Forms.RateRuleListForm.SetUnitType(unitTypeId)
                        My.Forms.RateRuleListForm.ShowDialog()
                        My.Forms.RateRuleListForm = Nothing
                        RefreshRuleGrid(sender, e)
                    End If
                    Return
                End If

                ' Unit types 4 to 8 get no status toggling; only the header clicks above act for
                ' them.
                If Not unitTypeId = 4 And Not unitTypeId = 5 And Not unitTypeId = 7 And Not unitTypeId = 8 And Not unitTypeId = 6 Then
                    If clickedRow = startRow Then
                        'the "all" row sets every visible room of the day
                        lastName = ""
                        sender.AutoRedraw = False
                        cellDate = CDate(DateFormatting.FormatDate(CStr(sender.Cell(0, clickedCol).Text), True, True, True))
                        ' A mouse click flips the "all" value. Any other click uses the cell's
                        ' value as it stands.
                        If e.GetType().Name = "MouseEventArgs" Then
                            status = CInt(IIf(Not CBool(sender.Cell(startRow, clickedCol).Value), 1, 0))
                        Else
                            status = If(CBool(sender.Cell(clickedRow, clickedCol).Value), 1, 0)
                        End If
                        ' Rooms of one unit leave the Unit text blank after the first, so unitId
                        ' carries over from the last named row. Hidden rows are skipped and keep
                        ' their values.
                        For rowIndex = clickedRow + 1 To sender.Rows - 1
                            If sender.Row(rowIndex).Visible = False Then Continue For
                            If sender.Cell(rowIndex, CellDirection.Unit).Text <> "" Then
                                If lastName <> sender.Cell(rowIndex, CellDirection.Unit).Text Then
                                    unitTypeId = CInt(sender.Tag)
                                    unitId = CInt(sender.Cell(rowIndex, CellDirection.Unit).Tag)
                                    lastName = CStr(sender.Cell(rowIndex, CellDirection.Unit).Text)
                                End If
                            End If
                            ' Val yields 0 for non-numeric Room text instead of throwing.
                            quantity = CInt(Val(sender.Cell(rowIndex, CellDirection.Room).Text))
                            ' The right side is 1 for an unchecked cell, so only rooms whose value
                            ' differs from the target are saved and changed. For example, target 1
                            ' skips rooms that are already checked.
                            If status = IIf(Not CBool(sender.Cell(rowIndex, clickedCol).Value), 1, 0) Then
                                chart.SaveBookingRow(unitTypeId, unitId, quantity, cellDate, status, 1)
                                sender.Cell(rowIndex, clickedCol).Value = status
                            End If
                        Next
                        chart.MarkDayStatus(CType(sender, Grid), unitTypeId, Nothing, cellDate, clickedCol)
                        sender.AutoRedraw = True
                        sender.Refresh()
                        Return
                    End If

                    ' A positive Room Tag gives the row's place inside a grouped unit. Tag 3 gives
                    ' offset 2, so the unit id is read from two rows up.
                    If CInt(sender.Cell(clickedRow, CellDirection.Room).Tag) > 0 Then
                        rowOffset = CInt(sender.Cell(clickedRow, CellDirection.Room).Tag) - 1
                        unitId = CInt(sender.Cell(clickedRow - rowOffset, CellDirection.Unit).Tag)
                    Else
                        unitId = CInt(sender.Cell(clickedRow, CellDirection.Unit).Tag)
                    End If
                    ' CInt throws on non-numeric Room text here, which ends in the Catch block.
                    quantity = CInt(sender.Cell(clickedRow, CellDirection.Room).Text)
                    cellDate = CDate(DateFormatting.FormatDate(CStr(sender.Cell(0, clickedCol).Text), True, True, True))
                    If e.GetType().Name = "MouseEventArgs" Then
                        status = If(CBool(sender.Cell(clickedRow, clickedCol).Value), 0, 1)
                    Else
                        status = If(CBool(sender.Cell(clickedRow, clickedCol).Value), 1, 0)
                    End If
                    chart.SaveBookingRow(unitTypeId, unitId, quantity, cellDate, status, 1)

                    'the "all" cell is set only when every visible room is set
                    allSet = True
                    ' On a mouse click an unchecked cell is about to become checked, so the scan
                    ' runs only then. The clicked row is excluded because its stored value is
                    ' still the old one, and hidden rows don't count.
                    If e.GetType().Name = "MouseEventArgs" Then
                        If Not CBool(sender.Cell(clickedRow, clickedCol).Value) Then
                            For rowIndex = startRow + 1 To sender.Rows - 1
                                If Not CBool(sender.Cell(rowIndex, clickedCol).Value) And Not rowIndex = clickedRow And sender.Row(rowIndex).Visible = True Then
                                    allSet = False
                                    Exit For
                                End If
                            Next
                            sender.Cell(startRow, clickedCol).Value = allSet
                        Else
                            sender.Cell(startRow, clickedCol).Value = False
                        End If
                    Else
                        ' For other clicks the cell's current value is already the new status, so
                        ' the same scan runs when it is checked.
                        If CBool(sender.Cell(clickedRow, clickedCol).Value) Then
                            For rowIndex = startRow + 1 To sender.Rows - 1
                                If Not CBool(sender.Cell(rowIndex, clickedCol).Value) And Not rowIndex = clickedRow And sender.Row(rowIndex).Visible = True Then
                                    allSet = False
                                    Exit For
                                End If
                            Next
                            sender.Cell(startRow, clickedCol).Value = allSet
                        Else
                            sender.Cell(startRow, clickedCol).Value = False
                        End If
                    End If
                    chart.MarkDayStatus(CType(sender, Grid), unitTypeId, Nothing, cellDate, clickedCol)
                    sender.Refresh()
                End If
            End If
        Catch ex As Exception
            ' The "all" branch turns AutoRedraw off first, so it is restored here before the error
            ' is reported.
            sender.AutoRedraw = True
            AppState.HandleError(_errorPrefix & "CC", ex.Message, "")
        End Try

    End Sub

#End Region

End Class
