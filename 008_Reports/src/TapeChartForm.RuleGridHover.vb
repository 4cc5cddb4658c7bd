' Reacts to pointer movement over the chart grid by switching to the hand cursor on row 2 and,
' while regex search is on, showing a tooltip for the hovered data cell. The tooltip holds the
' column's date, the application name, the row's unit text and any control-rule value. _hoverCell
' remembers the last described cell, so the text is rebuilt only when the pointer reaches a
' different cell, and it is cleared when the pointer leaves the grid or enters the header area.
Imports ELTETIX.Libraries
Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "RulebookControl"

    ''' <summary>
    ''' Handles the MouseMove event of the TapChart object.
    ''' </summary>
    ''' <param name="e">The sender of the MouseMove event.</param>
    ''' <param name="as">The arguments for the MouseMove event.</param>
    Private Sub OnChartMouseMove(ByVal e As Object, ByVal [as] As System.Windows.Forms.MouseEventArgs) Handles _flashGrid.MouseMove
        Dim myDate As Date
        Dim startRow As Integer = 2, myCell As FlexCell.Cell
        Dim myDateStr As String = "", lrString As String = "", leFrom As String = ""
        Dim tFrom As String = ""
        Dim i As Integer = 0, tpFrom As Integer
        Dim isNewCell As Boolean = False

        Try

            myCell = e.CellFromPoint([as].X, [as].Y)
            If Not IsNothing(myCell) Then
                If myCell.Row = 2 Then

                    e.Cursor = Cursors.Hand

                Else

                    e.Cursor = Cursors.Default

                End If
            End If

            If AppState.IsSearchRegex = True Then
                myCell = e.CellFromPoint([as].X, [as].Y)

                If Not IsNothing(myCell) Then
                    ' The first cell reached after leaving the grid seeds the hovered cell and counts as a change.
                    If _hoverCell Is Nothing Then
                        isNewCell = True
                        _hoverCell = myCell
                    End If

                    If myCell.Row < 0 Then
                        Exit Sub
                    End If
                End If

                If myCell Is Nothing Then
                    tFrom = ""
                    ToolTip.ShowAlways = False
                    _hoverCell = Nothing
                    Exit Sub
                End If


                If _hoverCell Is Nothing Then
                    _hoverCell = myCell
                End If

                ' Rows at or below startRow get no tooltip: startRow is 1 for tabs after index 2
                ' and 3 for the first three tabs.
                If tabBookingControlRule.SelectedIndex > 2 Then
                    startRow = 1
                Else
                    startRow = 3
                End If


                ' Columns 1 and 2 and the header rows clear the tooltip and reset _hoverCell, so
                ' the next data cell reached counts as a change.
                If myCell.Col <= 2 Or myCell.Row <= startRow Then
                    tFrom = ""

                    ToolTip.SetToolTip(e, "")
                    ToolTip.ShowAlways = False
                    _hoverCell = Nothing
                    Exit Sub
                End If

                If myCell.Col > 2 And myCell.Row > startRow Then
                    ' isNewCell is needed because a freshly seeded _hoverCell equals myCell, so
                    ' the position test alone would not fire for the first cell.
                    If isNewCell Or (_hoverCell.Row <> myCell.Row Or _hoverCell.Col <> myCell.Col) Then
                        _hoverCell = myCell

                        tpFrom = Val(e.Cell(myCell.Row, Enumerations.gEnumTapChartViewColumn.Register).Value)
                        ' Row 0 of each column holds that column's date text, which is parsed and
                        ' then reformatted with the application's date format.
                        myDate = CDate(DateFormatting.FormatDate(CStr(e.Cell(0, myCell.Col).Value), True, True, True))
                        myDateStr = Format(myDate, AppState.dateFormat)
                        lrString = e.Cell(myCell.Row, CellDirection.Unit).Value

                        leFrom = e.Cell(myCell.Row, myCell.Col).Value

                        ' A blank unit cell takes the text of the nearest filled row above it,
                        ' searching no further than the row just below startRow. For row 7 with
                        ' startRow 3 and text only on row 5, rows 6 and 5 are read and row 5's
                        ' text is used. If rows 4 to 6 are all blank, the text stays empty.
                        i = myCell.Row - 1
                        Do While i > startRow And lrString = ""
                            lrString = e.Cell(i, CellDirection.Unit).Value
                            i = i - 1
                        Loop

                        tFrom = ""
                        tFrom &= "Date: " & myDateStr & vbLf
                        tFrom &= "Register: " & AppState.AppName & vbLf & "Right: " & lrString & ""

                        ' The control-rule line is added only when RowIsData reports true for the
                        ' ControlRule position.
                        If e.RowIsData(CellDirection.ControlRule).Value = True Then
                            Dim combinedstring As String = tFrom & vbLf
                            combinedstring &= "Control Rule"
                            combinedstring &= ": "
                            tFrom = combinedstring & e.Cell(myCell.Row, CellDirection.ControlRule).Value & ""
                        End If

                        ' The label sits 180 pixels to the right of the pointer, level with it.
                        With lblToolTip
                            .Location = New System.Drawing.Point([as].X + 180, [as].Y)
                        End With

                        With ToolTip
                            .Active = True
                            .ShowAlways = True
                            .IsBalloon = False
                            .ToolTipIcon = ToolTipIcon.None
                            .ToolTipTitle = Me.tabBookingControlRule.SelectedPage.Text
                            .SetToolTip(e, tFrom)
                        End With

                    End If
                End If
            End If
        Catch ex As Exception
            ' A failure, such as header text that cannot be read as a date, goes to
            ' AppState.HandleError and does not propagate out of the event.
            AppState.HandleError(_errorPrefix & vbLf & vbLf, ex.Message, "")
        Finally
            myCell = Nothing
        End Try
    End Sub
#End Region

End Class
