' Builds the hover tooltips for the tape chart grid from a single mouse-move handler that picks
' one of four paths by where the pointer is. Header row cells list rows of _flashData filtered by
' the hovered column, and column 0 cells show their own text or the nearest non-empty text above.
' Cells that pass a numeric test show a summary from BuildUnitSummary, and any other cell is
' decoded from a delimited record stored in its Tag. The _lastCell field is shared across calls so
' that most paths rebuild the tooltip only after the pointer moves to a different cell. Any
' exception is passed to AppState.HandleError instead of leaving the handler.
Imports ELTETIX.Libraries
Imports ComponentFactory.Krypton.Toolkit
Imports FlexCell
Imports Resources2

Partial Public Class TapeChartForm
    Inherits KryptonForm

    ''' <summary>
    ''' Cell handled by the previous call; compared with the hovered cell so a tooltip is only
    ''' rebuilt on a change, and reset to Nothing where the next move must be evaluated again.
    ''' </summary>
    Private _lastCell As Cell
    ''' <summary>
    ''' Rows listed in the header-row tooltip, reached through its DefaultView; filtering that view
    ''' changes the shared default view of this table.
    ''' </summary>
    Private _flashData As DataTable
    Private _flexGrid As Grid

    ''' <summary>
    ''' Chooses a tooltip path from the hit-tested cell; every path that handles the cell ends with
    ''' Exit Sub, so at most one tooltip is built per call.
    ''' </summary>
    Private Sub ShowCellTooltip(ByVal gSEnder As Object, ByVal ms As System.Windows.Forms.MouseEventArgs)

        ' HitTest can yield Nothing when the pointer is off any cell; that case is checked before
        ' any member of gCell is read.
        Dim sToolTip As String = "", gCell As Cell = _flexGrid.HitTest(ms.X, ms.Y), sReceipt As String = ""
        Dim dCalc As Double = 0, lPreviousRow As Integer = -1, bMergeCell As Boolean = False, sCols() As Object = Nothing, sColTag As String = ""
        Dim sReference_Text As String = "", sTransaction_Text As String = "", sPallet_Text As String = "", sBarCode As String = ""
        Dim dv As DataView = Nothing
        Dim sOperator As String = "", sDate As String = ""
        Dim sEstimated_Qty As String = "", sPallet_Qty As String = "", sUnits_Qty As String = ""
        Dim sVA As String = ""

        Try
            If Not IsNothing(gCell) Then
                ' Seeds _lastCell on first use so the row and column comparisons below never read
                ' a null reference.
                If _lastCell Is Nothing Then
                    _lastCell = gCell
                End If
                ' The header row has its own path and never falls through to the body-cell logic.
                If gCell.Row = 0 Then
                    ' Runs only when the pointer reached a new header cell and there is data to
                    ' filter, so staying on one header cell does not refilter the view.
                    If (_lastCell.Row <> gCell.Row Or _lastCell.Col <> gCell.Col) AndAlso _flashData.Rows.Count > 0 Then
                        dv = _flashData.DefaultView
                        ' The filter wraps a property of the sender's row-0 cell in this column
                        ' between two string table fragments; CallByName reads both members by
                        ' late binding, so the sender must expose them at run time.
                        dv.RowFilter = StringTable.GetString2(177484) & CallByName(CallByName(gSEnder, StringTable.GetString2(177488), CallType.Get, 0, gCell.Col), StringTable.GetString2(177492), CallType.Get) & StringTable.GetString2(177496)
                        If dv.Count > 0 Then
                            ' The tooltip opens with the header cell's value formatted as a date,
                            ' followed by one entry per filtered row.
                            sToolTip = StringTable.GetString2(177500) & DateFormatting.FormatDate(CStr(CallByName(CallByName(gSEnder, StringTable.GetString2(177504), CallType.Get, 0, gCell.Col), StringTable.GetString2(177508), CallType.Get)), True, True, True) & StringTable.GetString2(177512)

                            For lCount As Integer = 0 To dv.Count - 1
                                ' A heading value is written for the first row and then only when
                                ' it differs from the previous row's, so adjacent rows sharing a
                                ' value print it once; this depends on the view's row order.
                                If lCount > 0 Then
                                    If dv.Item(lCount).Item(StringTable.GetString2(177516)) <> dv.Item(lCount - 1).Item(StringTable.GetString2(177520)) Then
                                        sToolTip = sToolTip & dv.Item(lCount).Item(StringTable.GetString2(177524)) & StringTable.GetString2(177528)
                                    End If
                                Else
                                    sToolTip = sToolTip & dv.Item(lCount).Item(StringTable.GetString2(177532)) & StringTable.GetString2(177536)
                                End If

                                ' With licensing and the setting both on, each row gets a suffix
                                ' chosen from codes 1 to 4; a code outside that range keeps the
                                ' suffix from the previous row, which starts empty.
                                If AppState.IsCrsLicensed And AppSettings.CrsEnabled Then
                                    If CInt(dv.Item(lCount).Item(StringTable.GetString2(177540))) = 1 Then
                                        sVA = StringTable.GetString2(177544)
                                    ElseIf CInt(dv.Item(lCount).Item(StringTable.GetString2(177548))) = 2 Then
                                        sVA = StringTable.GetString2(177552)
                                    ElseIf CInt(dv.Item(lCount).Item(StringTable.GetString2(177556))) = 3 Then
                                        sVA = StringTable.GetString2(177560)
                                    ElseIf CInt(dv.Item(lCount).Item(StringTable.GetString2(177564))) = 4 Then
                                        sVA = StringTable.GetString2(177568)
                                    End If
                                    ' Codes 1 to 3 add a fixed label plus the suffix; codes 4 to 8
                                    ' also add the value of another column, and any other code
                                    ' adds nothing for the row.
                                    If CInt(dv.Item(lCount).Item(StringTable.GetString2(177572))) = 1 Then
                                        sToolTip = sToolTip & StringTable.GetString2(177576) & sVA
                                    ElseIf CInt(dv.Item(lCount).Item(StringTable.GetString2(177580))) = 2 Then
                                        sToolTip = sToolTip & StringTable.GetString2(177584) & sVA
                                    ElseIf CInt(dv.Item(lCount).Item(StringTable.GetString2(177588))) = 3 Then
                                        sToolTip = sToolTip & StringTable.GetString2(177592) & sVA
                                    ElseIf CInt(dv.Item(lCount).Item(StringTable.GetString2(177596))) = 4 Then
                                        sToolTip = sToolTip & StringTable.GetString2(177600) & StringTable.GetString2(177604) & sVA & StringTable.GetString2(177608) & StringTable.GetString2(177612) & dv.Item(lCount).Item(StringTable.GetString2(177616))
                                    ElseIf CInt(dv.Item(lCount).Item(StringTable.GetString2(177620))) = 5 Then
                                        sToolTip = sToolTip & StringTable.GetString2(177624) & StringTable.GetString2(177628) & sVA & StringTable.GetString2(177632) & StringTable.GetString2(177636) & dv.Item(lCount).Item(StringTable.GetString2(177640))
                                    ElseIf CInt(dv.Item(lCount).Item(StringTable.GetString2(177644))) = 6 Then
                                        sToolTip = sToolTip & StringTable.GetString2(177648) & StringTable.GetString2(177652) & sVA & StringTable.GetString2(177656) & StringTable.GetString2(177660) & dv.Item(lCount).Item(StringTable.GetString2(177664))
                                    ElseIf CInt(dv.Item(lCount).Item(StringTable.GetString2(177668))) = 7 Then
                                        sToolTip = sToolTip & StringTable.GetString2(177672) & StringTable.GetString2(177676) & sVA & StringTable.GetString2(177680) & StringTable.GetString2(177684) & dv.Item(lCount).Item(StringTable.GetString2(177688))
                                    ElseIf CInt(dv.Item(lCount).Item(StringTable.GetString2(177692))) = 8 Then
                                        sToolTip = sToolTip & StringTable.GetString2(177696) & StringTable.GetString2(177700) & sVA & StringTable.GetString2(177704) & StringTable.GetString2(177708) & dv.Item(lCount).Item(StringTable.GetString2(177712))
                                    End If
                                Else
                                    ' Same code selection as above but without the suffix, for
                                    ' when the licensed branch is off.
                                    If CInt(dv.Item(lCount).Item(StringTable.GetString2(177716))) = 1 Then
                                        sToolTip += StringTable.GetString2(177720)
                                    ElseIf CInt(dv.Item(lCount).Item(StringTable.GetString2(177724))) = 2 Then
                                        sToolTip += StringTable.GetString2(177728)
                                    ElseIf CInt(dv.Item(lCount).Item(StringTable.GetString2(177732))) = 3 Then
                                        sToolTip += StringTable.GetString2(177736)
                                    ElseIf CInt(dv.Item(lCount).Item(StringTable.GetString2(177740))) = 4 Then
                                        sToolTip = sToolTip & StringTable.GetString2(177744) & StringTable.GetString2(177748) & StringTable.GetString2(177752) & dv.Item(lCount).Item(StringTable.GetString2(177756))
                                    ElseIf CInt(dv.Item(lCount).Item(StringTable.GetString2(177760))) = 5 Then
                                        sToolTip = sToolTip & StringTable.GetString2(177764) & StringTable.GetString2(177768) & StringTable.GetString2(177772) & dv.Item(lCount).Item(StringTable.GetString2(177776))
                                    ElseIf CInt(dv.Item(lCount).Item(StringTable.GetString2(177780))) = 6 Then
                                        sToolTip = sToolTip & StringTable.GetString2(177784) & StringTable.GetString2(177788) & StringTable.GetString2(177792) & dv.Item(lCount).Item(StringTable.GetString2(177796))
                                    ElseIf CInt(dv.Item(lCount).Item(StringTable.GetString2(177800))) = 7 Then
                                        sToolTip = sToolTip & StringTable.GetString2(177804) & StringTable.GetString2(177808) & StringTable.GetString2(177812) & dv.Item(lCount).Item(StringTable.GetString2(177816))
                                    ElseIf CInt(dv.Item(lCount).Item(StringTable.GetString2(177820))) = 8 Then
                                        sToolTip = sToolTip & StringTable.GetString2(177824) & StringTable.GetString2(177828) & StringTable.GetString2(177832) & dv.Item(lCount).Item(StringTable.GetString2(177836))
                                    End If
                                End If
                                ' Separator goes between entries only, never after the last; with
                                ' three rows it is added after rows 0 and 1.
                                If Not ((lCount >= dv.Count - 1)) Then
                                    sToolTip += StringTable.GetString2(177840)
                                End If
                            Next
                            With ToolTip
                                .IsBalloon = False
                                .ToolTipIcon = ToolTipIcon.None
                                .ShowAlways = True
                                .ToolTipTitle = StringTable.GetString2(177844)
                                .SetToolTip(_flexGrid, sToolTip)
                            End With
                        Else
                            ' No matching rows clears any previous tooltip rather than leaving
                            ' stale text.
                            ToolTip.SetToolTip(_flexGrid, "")
                            ToolTip.ShowAlways = False
                        End If

                        dv = Nothing
                        ' Recorded only after a rebuild, so further moves inside this header cell
                        ' skip the filter.
                        _lastCell = gCell
                    End If
                    Exit Sub
                End If
            End If

            ' No cell, or the toggle button checked, clears the tooltip for every body cell.
            If gCell Is Nothing Or btnUnitToolTip.Checked = ButtonCheckState.Checked Then
                ToolTip.SetToolTip(_flexGrid, "")
                ToolTip.ShowAlways = False
                Exit Sub
            End If

            If _lastCell Is Nothing Then
                _lastCell = gCell
            End If

            ' Column 0 below row 1, on a row different from the last one, shows that cell's text
            ' or falls back to the nearest non-empty cell above it.
            If gCell.Row > 1 And gCell.Row <> _lastCell.Row And gCell.Col = 0 Then
                sToolTip = _flexGrid.Cell(gCell.Row, gCell.Col).Text
                lPreviousRow = gCell.Row - 1
                ' Walks upward but never reads row 1 or 0; hovering an empty row 5 reads rows 4, 3
                ' and 2 in turn until one has text.
                While lPreviousRow > 1 And sToolTip = ""
                    sToolTip = _flexGrid.Cell(lPreviousRow, gCell.Col).Text
                    lPreviousRow = lPreviousRow - 1
                End While
                If sToolTip <> "" Then
                    ' A token in the text is replaced before display; if every row checked was
                    ' empty no tooltip is set.
                    sToolTip = Replace(sToolTip, StringTable.GetString2(177848), StringTable.GetString2(177852))
                    With ToolTip
                        .IsBalloon = False
                        .ToolTipIcon = ToolTipIcon.None
                        .ShowAlways = True
                        .ToolTipTitle = AppState.AppName & StringTable.GetString2(177856)
                        .SetToolTip(_flexGrid, sToolTip)
                    End With
                End If
                _lastCell = gCell
                Exit Sub
            ElseIf Val(_flexGrid.Cell(gCell.Row, 1).Tag) <= 0 And Val(gCell.Text) > 0 And (_lastCell.Row <> gCell.Row Or _lastCell.Col <> gCell.Col) Then
                ' Column header Tag is read with ToString, so a header cell without a Tag would
                ' throw here and be routed to the error handler.
                sColTag = _flexGrid.Cell(0, gCell.Col).Tag.ToString()
                ' Row key comes from the column-0 Tag of the hovered row and is passed with the
                ' column tag to BuildUnitSummary.
                sToolTip = BuildUnitSummary(CInt(Val(_flexGrid.Cell(gCell.Row, 0).Tag)), sColTag)
                ' The hidden label is moved to the pointer so Show places the tip there, offset 10
                ' pixels up, for 50000 milliseconds.
                lblToolTip.Location = ms.Location
                With ToolTip
                    .Active = True
                    .ShowAlways = True
                    .IsBalloon = False
                    .ToolTipIcon = ToolTipIcon.None
                    .Show(sToolTip, lblToolTip, 0, -10, 50000)
                    .ToolTipTitle = StringTable.GetString2(177860) & _flexGrid.Cell(gCell.Row, 0).Text
                End With
                _lastCell = gCell
                Exit Sub
            ElseIf _lastCell.Row <> gCell.Row Or _lastCell.Col <> gCell.Col Then
                ' Other cells carry a delimited record in their Tag, which is decoded into the
                ' tooltip below.
                sToolTip = _flexGrid.Cell(gCell.Row, gCell.Col).Tag
                lPreviousRow = gCell.Col - 1
                bMergeCell = gCell.MergeCell
                ' For merged cells with an empty Tag, looks left for the tag; hovering column 7
                ' reads columns 6, 5 and 4 while each stays merged and empty, and never reads
                ' below column 4.
                While bMergeCell And lPreviousRow >= 4 And sToolTip = ""
                    sToolTip = _flexGrid.Cell(gCell.Row, lPreviousRow).Tag
                    bMergeCell = _flexGrid.Cell(gCell.Row, lPreviousRow).MergeCell
                    lPreviousRow = lPreviousRow - 1
                End While

                ' Blank or either of two marker values clears the tip and resets _lastCell to
                ' Nothing so the next move is evaluated again.
                If Trim(sToolTip) = "" Or sToolTip = StringTable.GetString2(177864) Or sToolTip = StringTable.GetString2(177868) Then
                    ToolTip.SetToolTip(_flexGrid, "")
                    ToolTip.ShowAlways = False
                    _lastCell = Nothing
                    Exit Sub
                End If

                sCols = Split(sToolTip, StringTable.GetString2(177872))
                ' Records with at most six fields are rejected, so indexes 4 and 5 used below
                ' always exist; later indexes are read in the loop only when present.
                If UBound(sCols) <= 5 Then
                    ToolTip.SetToolTip(_flexGrid, "")
                    _lastCell = Nothing
                    ToolTip.ShowAlways = False
                    Exit Sub
                End If

                ' Field 4 holds the unit status; active units show no tooltip.
                If sCols(4) = Enumerations.gEnumUnitStatus.gEnumStatusActive Then
                    ToolTip.SetToolTip(_flexGrid, "")
                    _lastCell = Nothing
                    ToolTip.ShowAlways = False
                    Exit Sub
                ElseIf sCols(4) = Enumerations.gEnumUnitStatus.gEnumStatusUnserviceable Then
                    If sCols(5).ToString.Trim <> "" Then
                        sToolTip = StringTable.GetString2(177876) & sCols(5)
                        lblToolTip.Location = ms.Location
                        With ToolTip
                            .Active = True
                            .ShowAlways = True
                            .IsBalloon = False
                            .ToolTipIcon = ToolTipIcon.None
                            .Show(sToolTip.Trim, lblToolTip, 0, -10, 50000)
                            .ToolTipTitle = StringTable.GetString2(177880) & _flexGrid.Cell(gCell.Row, 1).Text
                        End With
                        _lastCell = gCell
                    End If
                    Exit Sub
                End If
                sToolTip = ""
                ' Fields are read by position, so indexes not listed here, including 3 to 5, 10
                ' and 14 to 22, have no effect on the text.
                For lCount As Integer = 0 To UBound(sCols)
                    Select Case lCount
                        Case 0
                            sReference_Text = CStr(sCols(lCount))
                        Case 1
                            sReference_Text = sReference_Text & StringTable.GetString2(177884) & sCols(lCount)
                        Case 2
                            ' The barcode text is kept only for rejected units, the one layout
                            ' that shows it.
                            If sCols(4) = Enumerations.gEnumUnitStatus.gEnumStatusRejected Then
                                sBarCode = StringTable.GetString2(177888) & sCols(lCount)
                            End If
                        Case 3
                        Case 4
                        Case 5
                        Case 6
                            sEstimated_Qty = CStr(sCols(lCount))
                        Case 7
                            sPallet_Qty = CStr(sCols(lCount))
                        Case 8
                            ' Fields 8, 9, 11 and 12 are summed, 10 is skipped; values 2, 3, 1 and
                            ' 4 give 10, formatted when field 12 is reached, so a shorter record
                            ' leaves the pallet text empty.
                            dCalc = Val(sCols(lCount))
                        Case 9
                            dCalc = dCalc + Val(sCols(lCount))
                        Case 10
                        Case 11
                            dCalc = dCalc + Val(sCols(lCount))
                        Case 12
                            dCalc = dCalc + Val(sCols(lCount))
                            sPallet_Text = Format(dCalc, AppState.AmountFormat)
                        Case 13
                            sUnits_Qty = Format(Val(sCols(lCount)), AppState.AmountFormat)
                        ' An empty field 23 leaves the transaction text empty, which drops its
                        ' line from the tooltip.
                        Case 23
                            If sCols(lCount) <> "" Then
                                sTransaction_Text = CStr(sCols(lCount))
                            End If
                        Case 24
                            sDate = CStr(sCols(lCount))
                        Case 31
                            ' Fields 31 and 32 are lookup ids; only positive ids are turned into
                            ' names, so zero hides the operator or receipt line.
                            If sCols(lCount) > 0 Then
                                sOperator = AppState.GetLookupName(CInt(sCols(lCount)))
                            End If
                        Case 32
                            If sCols(lCount) > 0 Then
                                sReceipt = AppState.GetLookupName(CInt(sCols(lCount)))
                            End If
                    End Select
                Next

                ' Rejected units lead with the barcode, other units with the date; after that both
                ' layouts add the same sequence of lines.
                If sCols(4) = Enumerations.gEnumUnitStatus.gEnumStatusRejected Then
                    sToolTip = StringTable.GetString2(177892) & sBarCode & StringTable.GetString2(177896)
                    If sOperator <> "" Then
                        sToolTip = sToolTip & StringTable.GetString2(177900) & AppState.AppName & StringTable.GetString2(177904) & sOperator & StringTable.GetString2(177908)
                    End If
                    If sReceipt <> "" Then
                        sToolTip = sToolTip & StringTable.GetString2(177912) & AppState.AppName & StringTable.GetString2(177916) & sReceipt & StringTable.GetString2(177920)
                    End If
                    ' The separator after the name lines is added only when at least one name was
                    ' found.
                    If sReceipt <> "" Or sOperator <> "" Then
                        sToolTip += StringTable.GetString2(177924)
                    End If
                    If sReference_Text.Trim <> "" Then
                        sToolTip = sToolTip & StringTable.GetString2(177928) & sReference_Text & StringTable.GetString2(177932)
                    End If
                    If sTransaction_Text.Trim <> "" Then
                        sToolTip = sToolTip & StringTable.GetString2(177936) & sTransaction_Text & StringTable.GetString2(177940)
                    End If
                    sToolTip += StringTable.GetString2(177944)
                    sToolTip = sToolTip & StringTable.GetString2(177948) & sEstimated_Qty & StringTable.GetString2(177952)
                    sToolTip = sToolTip & StringTable.GetString2(177956) & sPallet_Qty & StringTable.GetString2(177960)
                    sToolTip += StringTable.GetString2(177964)
                    sToolTip = sToolTip & StringTable.GetString2(177968) & sPallet_Text & StringTable.GetString2(177972)
                    sToolTip = sToolTip & StringTable.GetString2(177976) & sUnits_Qty
                Else
                    sToolTip = sToolTip & StringTable.GetString2(177980) & sDate & StringTable.GetString2(177984)
                    If sOperator <> "" Then
                        sToolTip = sToolTip & StringTable.GetString2(177988) & AppState.AppName & StringTable.GetString2(177992) & sOperator & StringTable.GetString2(177996)
                    End If
                    If sReceipt <> "" Then
                        sToolTip = sToolTip & StringTable.GetString2(178000) & AppState.AppName & StringTable.GetString2(178004) & sReceipt & StringTable.GetString2(178008)
                    End If
                    If sReceipt <> "" Or sOperator <> "" Then
                        sToolTip += StringTable.GetString2(178012)
                    End If
                    If sReference_Text.Trim <> "" Then
                        sToolTip = sToolTip & StringTable.GetString2(178016) & sReference_Text & StringTable.GetString2(178020)
                    End If
                    If sTransaction_Text.Trim <> "" Then
                        sToolTip = sToolTip & StringTable.GetString2(178024) & sTransaction_Text & StringTable.GetString2(178028)
                    End If
                    sToolTip += StringTable.GetString2(178032)
                    sToolTip = sToolTip & StringTable.GetString2(178036) & sEstimated_Qty & StringTable.GetString2(178040)
                    sToolTip = sToolTip & StringTable.GetString2(178044) & sPallet_Qty & StringTable.GetString2(178048)
                    sToolTip += StringTable.GetString2(178052)
                    sToolTip = sToolTip & StringTable.GetString2(178056) & sPallet_Text & StringTable.GetString2(178060)
                    sToolTip = sToolTip & StringTable.GetString2(178064) & sUnits_Qty
                End If

                ' The record tooltip is anchored at the pointer the same way as the summary
                ' tooltip.
                lblToolTip.Location = ms.Location
                With ToolTip
                    .Active = True
                    .ShowAlways = True
                    .IsBalloon = False
                    .ToolTipIcon = ToolTipIcon.None
                    .Show(sToolTip, lblToolTip, 0, -10, 50000)
                    ' A column-2 tag that is empty or non-positive gives a title from the column-1
                    ' text; otherwise the title maps the column-1 tag through LabelMap and adds
                    ' the printer queue and the column-2 text.
                    If Val(_flexGrid.Cell(gCell.Row, 2).Tag) <= 0 Then
                        .ToolTipTitle = AppState.AppName & StringTable.GetString2(178068) & _flexGrid.Cell(gCell.Row, 1).Text
                    Else
                        .ToolTipTitle = AppState.AppName & StringTable.GetString2(178072) & AppState.LabelMap(CInt(_flexGrid.Cell(gCell.Row, 1).Tag)) & Space(5) &
                        AppState.PrinterQueue & StringTable.GetString2(178076) & _flexGrid.Cell(gCell.Row, 2).Text
                    End If
                End With
                ' Recording the cell stops the same record tooltip from being rebuilt while the
                ' pointer stays on it.
                _lastCell = gCell
            End If
        Catch ex As Exception
            ' Failures, including late-bound reads and casts of malformed record fields, are
            ' reported with the form's error prefix and the handler returns without a tooltip
            ' change.
            AppState.HandleError(_errorPrefix & StringTable.GetString2(178080), ex.Message, "")
        End Try
    End Sub

End Class
