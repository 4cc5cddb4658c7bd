' Handles edits and drawing for a FlexCell grid report. SaveCellValue takes an edited charge cell
' and works out its quantity, removing a markup percentage where one applies. It then finds the ID
' of the row group the cell belongs to, runs database commands built from string-table fragments,
' and, when licensed, requests unit-type rates from CrsRequestService. OnOwnerDrawCell and
' HandleTreeToggleClick share the tree held by _helper and the _activeDepth column: the drawer
' paints connector lines, an 8x8 expand/collapse box and indented text, and the click handler
' tests clicks against that same box to hide or show child rows. LoadColumnFlags fills
' _columnFlags with six keys from one database row.
Imports System.Data.SqlClient

Partial Public Class DailyActivityReport

    'adds and compiles the charges of a grid cell.
    Public Sub SaveCellValue(ByVal pGrid As FlexCell.Grid, ByVal pChargeType As Integer, ByVal pRow As Integer, ByVal pCol As Integer)
        ' These three fragments and strChargeBasis are filled by the Select Case on the row's
        ' charge type; for any type outside 1 to 6 all four stay empty.
        Dim DelimChar As String = ""
        Dim DelimCharID As String = ""
        Dim DelimCharBasis As String = ""
        ' QtyToUse keeps the quantity as entered, while ChargeQty may be reduced below to remove
        ' the markup.
        Dim QtyToUse As Double = 0
        Dim ChargeQty As Double
        Dim DefaultMarkup As Double = 0
        Dim dtStartDt As Date
        Dim dtEndDt As Date
        Dim gRow As String = ""
        Dim stepChargeCode As String
        Dim strChargeBasis As String = ""
        Dim charge_id As String
        Dim sdt As Date
        Dim parms As Dictionary(Of String, String)
        Dim args As Dictionary(Of String, String)

        ' Each branch joins a date and the current time with a string-table separator and parses
        ' the text with CDate, so the parse depends on the current culture's date format.
        If AppSettings.ShowParameters Then
            sdt = CDate(CStr(AppState.ReferenceDate) & Resources2.StringTable.GetString2(20836) & Format(Now, AppState.ShortTimePattern))
            sdt = AppState.ApplyTimeOffset(sdt)
            dtStartDt = sdt
        Else
            dtEndDt = CDate(CStr(AppState.ReferenceDate) & Resources2.StringTable.GetString2(20840) & Date.Now.ToShortTimeString())
        End If
        parms = New Dictionary(Of String, String)

        ' Any failure in the body goes to AppState.HandleError and is not rethrown, so the caller
        ' always sees a normal return.
        Try

            'no need to process if the value has not changed, so exit now
            If Val(pGrid.Cell(pRow, pCol).Text) = Val(pGrid.Cell(pRow, pCol).Tag) Then
                ' Val is used on both sides, so "5" and "5.00" count as unchanged, and two
                ' non-numeric strings also match because both give 0.
                Return
            End If

            'the charge code
            stepChargeCode = pGrid.Cell(0, pCol).Tag
            'the step charge amount
            ChargeQty = Val(pGrid.Cell(pRow, pCol).Text)
            'the step charge amount includes markup.
            'keep a value of the original charge amount.
            QtyToUse = ChargeQty
            'find the default markup.
            DefaultMarkup = AppState.OffsetX

            'get the default markup for the step charge if the
            'chargecode is found in the charges table there is a field
            'called defaultmarkup. check for this first. If it's not 0
            'then use it for the default markup.
            If Val(stepChargeCode) < CDbl(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) And AppState.IsSearchCaseSensitive Then
                ' The markup lookup runs only when the setting is on and the charge code, taken as
                ' a number, is below the number built from the reference date. Val of the scalar
                ' result turns an empty or non-numeric result into 0, which turns off the markup
                ' removal further down.
                gRow = Resources2.StringTable.GetString2(20844)
                parms.Add(Resources2.StringTable.GetString2(20848), stepChargeCode)
                DefaultMarkup = Val(DatabaseModule.ExecuteScalarString(gRow, parms))
            End If
            strChargeBasis = ""
            ' The charge type is read from the Tag of column 1 in the edited row and picks the
            ' fragments used to build the later commands. An empty strChargeBasis skips both the
            ' markup removal and the second type-1 command.
            Select Case Val(pGrid.Cell(pRow, 1).Tag)
                Case 1
                    DelimChar = Resources2.StringTable.GetString2(20852)
                    DelimCharID = Resources2.StringTable.GetString2(20856)
                    DelimCharBasis = Resources2.StringTable.GetString2(20860)
                    strChargeBasis = Resources2.StringTable.GetString2(20864)
                Case 2
                    DelimChar = Resources2.StringTable.GetString2(20868)
                    DelimCharID = Resources2.StringTable.GetString2(20872)
                    DelimCharBasis = Resources2.StringTable.GetString2(20876)
                    strChargeBasis = Resources2.StringTable.GetString2(20880)
                Case 3
                    DelimChar = Resources2.StringTable.GetString2(20884)
                    DelimCharID = Resources2.StringTable.GetString2(20888)
                    DelimCharBasis = Resources2.StringTable.GetString2(20892)
                    strChargeBasis = Resources2.StringTable.GetString2(20896)
                Case 4
                    DelimChar = Resources2.StringTable.GetString2(20900)
                    DelimCharID = Resources2.StringTable.GetString2(20904)
                    DelimCharBasis = Resources2.StringTable.GetString2(20908)
                    strChargeBasis = Resources2.StringTable.GetString2(20912)
                Case 5
                    DelimChar = Resources2.StringTable.GetString2(20916)
                    DelimCharID = Resources2.StringTable.GetString2(20920)
                    DelimCharBasis = Resources2.StringTable.GetString2(20924)
                    strChargeBasis = Resources2.StringTable.GetString2(20928)
                Case 6
                    DelimChar = Resources2.StringTable.GetString2(20932)
                    DelimCharID = Resources2.StringTable.GetString2(20936)
                    DelimCharBasis = Resources2.StringTable.GetString2(20940)
                    strChargeBasis = Resources2.StringTable.GetString2(20944)
            End Select

            'If DefaultMarkup is extant, the quantity used for compiling charges
            'is the quantity without the step charge markup.
            If strChargeBasis <> "" And AppState.IsSearchCaseSensitive = True And DefaultMarkup > 0 Then

                ' Removes a percentage markup from the marked-up amount. For example, 115 entered
                ' with a markup of 15 gives 100 * 115 / 115 = 100, and 110 with a markup of 10
                ' also gives 100.
                ChargeQty = 100 * ChargeQty / (100 + DefaultMarkup)
                ' Format returns text in the string-table pattern, which is converted back into
                ' the Double, so the stored quantity is rounded as that pattern sets.
                ChargeQty = Format(ChargeQty, Resources2.StringTable.GetString2(20948))

            End If

            'get the row to use for the grid.
            Dim dupRowID As Integer
            Dim i As Integer
            Dim FlexID As Integer

            ' Column 1's Tag is the row's position within its group, and the group's first row
            ' holds the ID in the Tag of column 0. On this branch, dupRowID starts at 1 and grows
            ' by one for each marker character at index i with i + 2 <= tag. With tag 3 and
            ' markers at indices 0 and 1, dupRowID becomes 3, so the ID is read from pRow - 2.
            If AppState.OptionFlags.Contains(Resources2.StringTable.GetString2(20952)) And Val(pGrid.Cell(pRow, 1).Tag) <> 1 Then
                dupRowID = 1
                For i = 0 To Len(AppState.OptionFlags) - 1
                    If i + 2 <= Val(pGrid.Cell(pRow, 1).Tag) And AppState.OptionFlags(i) = Resources2.StringTable.GetString2(20956) Then
                        dupRowID += 1
                    End If
                Next i
                FlexID = CInt(Val(pGrid.Cell(pRow - dupRowID + 1, 0).Tag))
            Else
                ' Without the option flag, the group's first row is pRow - tag + 1. For example,
                ' pRow 12 with tag 3 reads the ID from row 10.
                FlexID = CInt(Val(pGrid.Cell(CInt(pRow - Val(pGrid.Cell(pRow, 1).Tag) + 1), 0).Tag))
            End If

            Dim narrativeString As String
            Dim dstart As Date
            Dim dend As Date

            ' The entered quantity and the adjusted quantity are inserted into the command text as
            ' plain text, in the current culture's number format, rather than passed as
            ' parameters.
            narrativeString = Resources2.StringTable.GetString2(20960) & strChargeBasis & Resources2.StringTable.GetString2(20964) & QtyToUse & Resources2.StringTable.GetString2(20968) & DelimChar & Resources2.StringTable.GetString2(20972) & ChargeQty & Resources2.StringTable.GetString2(20976)

            ' A new dictionary replaces the one used for the markup lookup, so that lookup's entry
            ' is not sent again.
            parms = New Dictionary(Of String, String)
            ' With ShowParameters on, both dates take the current time, are shifted by
            ' ApplyTimeOffset and are each passed as a single-point range. Otherwise the first
            ' range runs from ReferenceDate to now and the second from now to now.
            If AppSettings.ShowParameters Then
                dstart = CDate(CStr(AppState.ReferenceDate) & Resources2.StringTable.GetString2(20980) & Format(Now, AppState.ShortTimePattern))
                dend = CDate(CStr(Now.Date) & Resources2.StringTable.GetString2(20984) & Format(Now, AppState.ShortTimePattern))

                dstart = AppState.ApplyTimeOffset(dstart)
                dend = AppState.ApplyTimeOffset(dend)
                parms.Add(Resources2.StringTable.GetString2(20988), DateFormatting.FormatDateRange(dstart, dstart))
                parms.Add(Resources2.StringTable.GetString2(20992), DateFormatting.FormatDateRange(dend, dend))
            Else
                parms.Add(Resources2.StringTable.GetString2(20996), DateFormatting.FormatDateRange(AppState.ReferenceDate, Now))
                parms.Add(Resources2.StringTable.GetString2(21000), DateFormatting.FormatDateRange(Now, Now))
            End If

            'attach the parameters to the narstring.
            parms.Add(Resources2.StringTable.GetString2(21004), CStr(AppState.ClientModuleId))
            parms.Add(Resources2.StringTable.GetString2(21008), stepChargeCode)
            parms.Add(Resources2.StringTable.GetString2(21012), CStr(FlexID))
            parms.Add(Resources2.StringTable.GetString2(21016), CStr(pChargeType))
            ' Runs for every charge type, with seven parameters: two date ranges, client module
            ' ID, charge code, group ID and charge type.
            DatabaseModule.ExecuteNonQueryWithParameters(narrativeString, parms)

            ' Charge type 1 runs up to two more commands. The first embeds ChargeQty, with the
            ' markup removed. The second embeds QtyToUse, as entered, and runs only when a charge
            ' basis was chosen.
            If pChargeType = 1 Then
                charge_id = Resources2.StringTable.GetString2(21020)
                narrativeString = charge_id & DelimChar & Resources2.StringTable.GetString2(21024) & DelimCharID & Resources2.StringTable.GetString2(21028) & DelimChar & Resources2.StringTable.GetString2(21032) & DelimCharBasis & Resources2.StringTable.GetString2(21036) & ChargeQty & Resources2.StringTable.GetString2(21040) & DelimCharID & Resources2.StringTable.GetString2(21044) & ChargeQty & Resources2.StringTable.GetString2(21048) & DelimCharID & Resources2.StringTable.GetString2(21052) & ChargeQty & Resources2.StringTable.GetString2(21056) & ChargeQty & Resources2.StringTable.GetString2(21060) & DelimCharID & Resources2.StringTable.GetString2(21064) & ChargeQty & Resources2.StringTable.GetString2(21068) & ChargeQty & Resources2.StringTable.GetString2(21072) & DelimCharID & Resources2.StringTable.GetString2(21076) & ChargeQty & Resources2.StringTable.GetString2(21080) & DelimCharID & Resources2.StringTable.GetString2(21084)
                narrativeString &= Resources2.StringTable.GetString2(21088)

                ' Only the charge code and group ID are passed; the fragments and quantities are
                ' already in the command text.
                args = New Dictionary(Of String, String)
                args.Clear()
                args.Add(Resources2.StringTable.GetString2(21092), stepChargeCode)
                args.Add(Resources2.StringTable.GetString2(21096), CStr(FlexID))
                ExecuteCommand(narrativeString, args)
                args.Clear()

                If strChargeBasis <> "" Then
                    charge_id = Resources2.StringTable.GetString2(21100)
                    narrativeString = charge_id & Resources2.StringTable.GetString2(21104) & DelimCharID & Resources2.StringTable.GetString2(21108) & DelimCharBasis & Resources2.StringTable.GetString2(21112) & QtyToUse & Resources2.StringTable.GetString2(21116) & DelimCharID & Resources2.StringTable.GetString2(21120) & QtyToUse & Resources2.StringTable.GetString2(21124) & DelimCharID & Resources2.StringTable.GetString2(21128) & QtyToUse & Resources2.StringTable.GetString2(21132) & QtyToUse & Resources2.StringTable.GetString2(21136) & DelimCharID & Resources2.StringTable.GetString2(21140) & QtyToUse & Resources2.StringTable.GetString2(21144) & QtyToUse & Resources2.StringTable.GetString2(21148) & DelimCharID & Resources2.StringTable.GetString2(21152) & QtyToUse & Resources2.StringTable.GetString2(21156) & DelimCharID & Resources2.StringTable.GetString2(21160)
                    narrativeString &= Resources2.StringTable.GetString2(21164)
                    args = New Dictionary(Of String, String)
                    args.Clear()
                    args.Add(Resources2.StringTable.GetString2(21168), stepChargeCode)
                    args.Add(Resources2.StringTable.GetString2(21172), CStr(FlexID))
                    ExecuteCommand(narrativeString, args)
                    args.Clear()
                End If

                ' Logging follows the type-1 commands, so it sees what they wrote.
                WriteLogEntries(stepChargeCode, FlexID, False)

            End If

            ' The date passed as both start and end is parsed from the charge code through
            ' FormatDate, so the request covers a single day. Type 1 passes 0 as the type, and
            ' other types pass pChargeType.
            If AppState.IsCrsLicensed Then
                Dim crv As New CrsRequestService 'the charge routines object that will enter the charge
                'or remove the charge...

                If pChargeType = 1 Then
                    crv.RequestUnitTypeRates(CDate(DateFormatting.FormatDate(stepChargeCode, True, True, True)), CDate(DateFormatting.FormatDate(stepChargeCode, True, True, True)), FlexID, 0, False, "", "")
                Else
                    crv.RequestUnitTypeRates(CDate(DateFormatting.FormatDate(stepChargeCode, True, True, True)), CDate(DateFormatting.FormatDate(stepChargeCode, True, True, True)), FlexID, pChargeType, False, "", "")
                End If


                crv = Nothing
            End If
            Exit Sub

        Catch ex As Exception
            ' The string-table suffix identifies this method in the error message; commands
            ' already run before the failure are not undone here.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(21176), ex.Message, "")
        Finally
            parms = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Paints cells of the _activeDepth column from row 2 down as a tree. The node is fetched at
    ''' e.Row + 1, and its level minus one is the indent depth d, in 10-pixel steps. Setting
    ''' e.Handled stops the grid's own drawing of the cell.
    ''' </summary>
    Public Sub OnOwnerDrawCell(ByVal sender As Object, ByVal e As FlexCell.Grid.OwnerDrawCellEventArgs)
        Dim parentdj As TreeNode2
        Dim currdj As TreeNode2
        If e.Row > 1 And e.Col = _activeDepth Then
            Dim ImageBounds As Rectangle
            Dim LevelDifference As Integer
            Dim AllSiblings As Boolean
            currdj = _helper.GetNodeAt(e.Row + 1)
            If Not currdj Is Nothing Then
                LevelDifference = currdj.GetLevel() - 1

                Dim dPen As New Pen(Color.Gray, 1)
                dPen.DashStyle = Drawing2D.DashStyle.Solid
                ' Each step i draws in the indent column at x = left + 6 + 10i. Ancestor columns
                ' get a full-height line only when that ancestor has a next sibling. Column d - 1
                ' draws the upper half, continuing down when the node has a next sibling. Column d
                ' draws the lower half when GetVisibleCount is above 1.
                For i As Integer = 0 To LevelDifference
                    If i < LevelDifference - 1 Then
                        AllSiblings = True
                        parentdj = currdj
                        ' Walks up d - 1 - i parents to reach the ancestor at depth i; for
                        ' example, with d = 3 and i = 0 it goes up two levels.
                        For j As Integer = i To LevelDifference - 2
                            parentdj = parentdj.GetParent()
                        Next
                        If parentdj.GetNextSibling() Is Nothing Then AllSiblings = False
                        If AllSiblings Then
                            e.Graphics.DrawLine(dPen, e.Bounds.Left + 6 + (10 * i), e.Bounds.Top - 1, e.Bounds.Left + 6 + (10 * i), e.Bounds.Bottom + 1)
                        End If
                    ElseIf i = LevelDifference - 1 Then
                        e.Graphics.DrawLine(dPen, e.Bounds.Left + 6 + (10 * i), e.Bounds.Top - 1, e.Bounds.Left + 6 + (10 * i), e.Bounds.Top + (e.Bounds.Height \ 2))
                        If currdj.GetNextSibling() IsNot Nothing Then
                            e.Graphics.DrawLine(dPen, e.Bounds.Left + 6 + (10 * i), e.Bounds.Top + (e.Bounds.Height \ 2), e.Bounds.Left + 6 + (10 * i), e.Bounds.Bottom + 1)
                        End If
                    ElseIf i = LevelDifference AndAlso currdj.GetVisibleCount() > 1 Then
                        e.Graphics.DrawLine(dPen, e.Bounds.Left + 6 + (10 * i), e.Bounds.Top + (e.Bounds.Height \ 2), e.Bounds.Left + 6 + (10 * i), e.Bounds.Bottom + 1)
                    End If
                    ' Horizontal stub at mid height from left - 4 + 10d to left + 6 + 10d; for a
                    ' level-3 node (d = 2) it runs from left + 16 to left + 26.
                    If LevelDifference > 0 Then
                        e.Graphics.DrawLine(dPen, e.Bounds.Left - 4 + (10 * LevelDifference), e.Bounds.Top + (e.Bounds.Height \ 2), e.Bounds.Left + 6 + (10 * LevelDifference), e.Bounds.Top + (e.Bounds.Height \ 2))
                    End If
                Next
                dPen.Dispose()

                ' The 8x8 box at left + 2 + 10d, centred with (Height - 9) / 2, must match the
                ' rectangle in HandleTreeToggleClick or clicks will miss it. An expanded node
                ' shows a minus sign, a collapsed one a plus sign.
                If currdj.GetChildCount() > 0 Then
                    ImageBounds = New Rectangle(e.Bounds.Left + 2 + (LevelDifference * 10), CInt(e.Bounds.Top + ((e.Bounds.Height - 9) / 2)), 8, 8)
                    e.Graphics.FillRectangle(Brushes.White, ImageBounds)
                    e.Graphics.DrawRectangle(Pens.Black, ImageBounds)
                    If currdj.IsVisibleNode() Then
                        e.Graphics.DrawLine(Pens.Black, ImageBounds.Left + 2, ImageBounds.Top + 4, ImageBounds.Right - 2, ImageBounds.Top + 4)
                    Else
                        e.Graphics.DrawLine(Pens.Black, ImageBounds.Left + 2, ImageBounds.Top + 4, ImageBounds.Right - 2, ImageBounds.Top + 4)
                        e.Graphics.DrawLine(Pens.Black, ImageBounds.Left + 4, ImageBounds.Top + 2, ImageBounds.Left + 4, ImageBounds.Bottom - 2)
                    End If
                End If

                ' sender is late-bound, so it must expose Cell. The text starts 12 pixels past the
                ' indent and is centred using its measured height, plus 1 pixel.
                With sender.Cell(e.Row, e.Col)
                    e.Graphics.DrawString(.Text, .Font, Brushes.Black, e.Bounds.Left + ((10 * LevelDifference) + 12), e.Bounds.Top + ((e.Bounds.Height - e.Graphics.MeasureString(.Text, .Font).Height) / 2) + 1)
                End With
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Converts the cursor to grid coordinates and toggles a node only when the click lands inside
    ''' its expand/collapse box, using the same +1 row offset as the drawer.
    ''' </summary>
    Public Sub HandleTreeToggleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim clickedCursor As Point = sender.PointToClient(Cursor.Position)
        Dim clickedCell As FlexCell.Cell = sender.CellFromPoint(clickedCursor.X, clickedCursor.Y)
        Dim currdj As TreeNode2
        Dim j As Integer
        Dim rectImageArea As Rectangle

        If clickedCell IsNot Nothing Then
            If clickedCell.Row > 0 And clickedCell.Col = _activeDepth Then
                currdj = _helper.GetNodeAt(clickedCell.Row + 1)
                If Not currdj Is Nothing Then
                    ' Same box geometry as OnOwnerDrawCell: left + 2 + 10 * (level - 1),
                    ' vertically centred, 8 by 8.
                    rectImageArea = New Rectangle(clickedCell.Bounds.Left + 2 + ((currdj.GetLevel() - 1) * 10), CInt(clickedCell.Bounds.Top + ((clickedCell.Bounds.Height - 9) / 2)), 8, 8)
                    If rectImageArea.Contains(clickedCursor) Then
                        ' Collapsing hides the GetChildCount rows directly below the clicked row.
                        ' AutoRedraw is off during the loop so the grid repaints once at the end.
                        If currdj.IsVisibleNode() Then
                            currdj.Hide()
                            sender.AutoRedraw = False
                            For j = 1 To currdj.GetChildCount()
                                sender.Row(clickedCell.Row + j).Visible = False
                            Next
                            sender.AutoRedraw = True
                            sender.Redraw()
                        Else
                            currdj.Show()
                            sender.AutoRedraw = False
                            For j = 1 To currdj.GetChildCount()
                                ' When expanding, only rows whose whole ancestor chain is visible
                                ' are shown, so subtrees collapsed inside this node stay hidden.
                                If currdj.GetNodeAt(j + 1).IsAncestorChainVisible() Then
                                    sender.Row(clickedCell.Row + j).Visible = True
                                End If
                            Next
                            sender.AutoRedraw = True
                            sender.Redraw()
                        End If
                        ' Column widths are refitted because showing or hiding rows can change the
                        ' widest visible text.
                        FitColumnWidths(sender)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub LoadColumnFlags(ByVal pFlexId As Integer)
        Dim SQL As String = ""
        Dim dcCmd As SqlCommand = Nothing
        Dim dcReader As SqlDataReader = Nothing
        Try
            ' All six keys are reset to False first, so reads by key 1 to 6 always find an entry,
            ' even when the query returns no row or fails.
            _columnFlags = New Dictionary(Of Integer, Boolean)
            With _columnFlags
                .Add(1, False)
                .Add(2, False)
                .Add(4, False)
                .Add(3, False)
                .Add(5, False)
                .Add(6, False)
            End With

            ' The flex ID is appended directly to the command text rather than passed as a
            ' parameter.
            SQL = Resources2.StringTable.GetString2(21248) & pFlexId
            dcCmd = New SqlCommand
            With dcCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = SQL
                dcReader = .ExecuteReader()

            End With

            ' Only the first row is read. Each column is True when nonzero; note that keys 6 and 5
            ' are read from their own separate columns.
            If dcReader.HasRows Then
                dcReader.Read()
                _columnFlags(1) = CBool(IIf(dcReader(Resources2.StringTable.GetString2(21252)) = 0, False, True))
                _columnFlags(2) = CBool(IIf(dcReader(Resources2.StringTable.GetString2(21256)) = 0, False, True))
                _columnFlags(3) = CBool(IIf(dcReader(Resources2.StringTable.GetString2(21260)) = 0, False, True))
                _columnFlags(4) = CBool(IIf(dcReader(Resources2.StringTable.GetString2(21264)) = 0, False, True))
                _columnFlags(6) = CBool(IIf(dcReader(Resources2.StringTable.GetString2(21268)) = 0, False, True))
                _columnFlags(5) = CBool(IIf(dcReader(Resources2.StringTable.GetString2(21272)) = 0, False, True))

            End If
            dcReader.Close()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(21276), ex.Message, "")
        Finally
            ' Closes the reader when an exception left it open; the earlier Close covers the
            ' normal path.
            If Not dcReader Is Nothing Then
                dcReader.Close()
            End If
            dcReader = Nothing
            dcCmd = Nothing
        End Try
    End Sub

End Class
