' Switches the floor display between a free-positioned unit view and a list grid, and fills and
' styles that grid. RefreshViewMode reads GlobalState.MinimumVersion to pick the mode, toggles
' menu items and writes a record through DataAccess. In restricted mode it removes or reinserts
' the first tab page, holding the page in _activeTab and tracking its state in _firstTabHidden. In
' list modes it calls LoadUnitGrid, which fills four key collections from settings, loads rows
' through _gridLayout, then sets each row's icon and colours from those collections. The other
' members paint grid lines, wire unit-button events, build the grid-size submenu, open the unit
' settings dialog and check the floor before reloading room buttons.
Imports ComponentFactory.Krypton.Toolkit
Imports App.Localization

Partial Public Class FloorPlanForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " Member Declaration "

#End Region

#Region " Method Declaration "
    Private Sub RefreshViewMode()
        'PURPOSE: Adjust the context menu to make only valid fields visible.
        'ALGORITHM:
        '   *   Hide all menu items.
        '   *   Show only appropriate items depending on data
        '       that is currently displayed.
        '   *   Show unique menu items.

        Dim pString1 As String = ""
        Dim i As Integer
        Try
            ' Nothing changes when the form is customized or has no floor tabs; mode 1 below needs
            ' a selected tab to find its grid.
            If GlobalState.IsCustomized Or tabFloor.TabCount = 0 Then Exit Sub
            mnuUnitView.Checked = False
            mnuListView.Checked = False
            ' Mode 1 is the unit view, and 2, 3 and 4 share the list grid; any other value skips
            ' both branches and only reaches the grid-menu block after the Select.
            Select Case GlobalState.MinimumVersion
                Case 1
                    mnuUnitView.Checked = True
                    btnAutoArrange.Enabled = True
                    ' Builds a tab-separated record of a label, the mode number and the booking id
                    ' plus a resolved suffix, and passes it to DataAccess.ExecuteNonQuery.
                    pString1 = "Unit View     " & vbTab & 1 & vbTab & GlobalState.BookingId & ProcessMemoryHelper.ResolveName(44764)
                    DataAccess.ExecuteNonQuery(pString1)
                    mnuBringtoFront.Visible = True
                    mnuSendtoBack.Visible = True
                    mnuAligntoGrid.Visible = True
                    mnuSavePosition.Visible = True
                    mnuSeparator2.Visible = True
                    mnuSeparator3.Visible = True

                    ' Each tab's Tag is the Name key of its grid control; if no control has that
                    ' name the lookup gives Nothing and the exception ends the method through the
                    ' Catch.
                    tabFloor.SelectedTab.Controls(tabFloor.SelectedTab.Tag.ToString).Visible = False
                    i = 0
                    If GlobalState.IsRestricted Then
                        ' _firstTabHidden stops the first page from being removed twice, and
                        ' _activeTab keeps the removed page so list mode can put it back.
                        If _firstTabHidden = False Then
                            _firstTabHidden = True
                            ' The index is read before RemoveAt and set again afterwards, when
                            ' every later page has moved down one position.
                            i = FloorTabIndex
                            _activeTab = tabFloor.TabPages(0)
                            tabFloor.TabPages.RemoveAt(0)
                            tabFloor.SelectedIndex = i
                        End If
                    End If
                Case 2, 3, 4
                    mnuListView.Checked = True
                    btnAutoArrange.Enabled = False
                    ' Only mode 2 writes the record; modes 3 and 4 show the list without it.
                    If GlobalState.MinimumVersion = 2 Then
                        pString1 = "List View     " & vbTab & 2 & vbTab & GlobalState.BookingId & ProcessMemoryHelper.ResolveName(44776)
                        DataAccess.ExecuteNonQuery(pString1)
                    End If
                    mnuBringtoFront.Visible = False
                    mnuSendtoBack.Visible = False
                    mnuAligntoGrid.Visible = False
                    mnuSavePosition.Visible = False
                    mnuSeparator2.Visible = False
                    mnuSeparator3.Visible = False

                    ' Reinsertion needs a page saved earlier by mode 1; a Nothing _activeTab means
                    ' no page was removed.
                    If GlobalState.IsRestricted And (_activeTab Is Nothing) = False Then
                        If _firstTabHidden Then
                            _firstTabHidden = False

                            ' Index 0 is selected both before and after the insertion, so the
                            ' restored page ends up as the selected one.
                            tabFloor.SelectedIndex = 0

                            tabFloor.TabPages.Insert(0, _activeTab)
                            tabFloor.SelectedIndex = 0
                        End If
                    End If

                    ' Only list modes load the grid; mode 1 just hides it above.
                    LoadUnitGrid()
            End Select
            ' Same split as the Select: modes 2 to 4 hide the grid options and the resize handles,
            ' and any other value shows the options.
            If GlobalState.MinimumVersion = 2 Or GlobalState.MinimumVersion = 3 Or GlobalState.MinimumVersion = 4 Then
                mnuShowGrid.Visible = False
                mnuGridSize.Visible = False
                AlignToGridOptionMenuItem.Visible = False
                SetHandlesVisible(False)
            Else
                mnuShowGrid.Visible = True
                mnuGridSize.Visible = True
                AlignToGridOptionMenuItem.Visible = True
            End If
        Catch ex As Exception
            ' Errors are logged and not rethrown, so a failure part way leaves menus and tabs
            ' partly switched.
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44780), _
                                  ex.Message, _
                                  "")
        End Try
    End Sub

    ''' <summary>
    ''' Callers here are RefreshViewMode in list modes and mnuEditGrid_Click after the settings
    ''' dialog closes.
    ''' </summary>
    Private Sub LoadUnitGrid()
        Dim pGrid As KryptonDataGridView
        Dim i As Integer
        Dim style As FontStyle
        Dim j As Integer
        Dim k As Integer

        Try
            If tabFloor.TabCount = 0 Then Exit Sub
            ' Each flag is true when the stored text parses to a non-zero number; Val gives 0 for
            ' empty or non-numeric text, which turns the flag off. ShowTaxes is not read here, so
            ' its current global value is used.
            GlobalState.ShowRates = (Val(DataAccess.GetStringValue("FilterByFloor")) <> 0)
            GlobalState.ShowDeposits = (Val(DataAccess.GetStringValue("FilterByUnit")) <> 0)
            GlobalState.ShowDiscounts = (Val(DataAccess.GetStringValue("FilterBySeller")) <> 0)
            ' The four collections are recreated on every load so keys from an earlier floor never
            ' remain; a collection stays empty while its flag is off.
            _flagAKeys = New Collection
            If GlobalState.ShowRates Then GlobalState.FillLookupOne(_flagAKeys)
            _flagBKeys = New Collection
            If GlobalState.ShowTaxes Then GlobalState.FillLookupTwo(_flagBKeys)
            _flagCKeys = New Collection
            If GlobalState.ShowDeposits Then GlobalState.FillLookupThree(_flagCKeys)
            _flagDKeys = New Collection
            If GlobalState.ShowDiscounts Then GlobalState.FillLookupFour(_flagDKeys)

            pGrid = tabFloor.SelectedTab.Controls(tabFloor.SelectedTab.Tag.ToString)
            pGrid.Visible = True

            ' Building id comes from tsBuilding.Tag and floor id from the tab's Tag; Val turns a
            ' non-numeric tag into 0.
            _gridLayout.LoadGrid(Val(tsBuilding.Tag), Val(tabFloor.SelectedTab.Tag), pGrid)

            With pGrid
                .StateCommon.Background.Color1 = Color.White

                With .GridStyles
                    .Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
                    .StyleBackground = PaletteBackStyle.GridBackgroundSheet
                    .StyleColumn = GridStyle.List
                    .StyleDataCells = GridStyle.Sheet
                    .StyleRow = GridStyle.Sheet
                End With

                ' ThemeMinorVersion is cast to the font style and ThemeMajorVersion is the point
                ' size; at a size of 15 or more every row becomes the font height plus 5 pixels
                ' tall.
                style = CType(GlobalState.ThemeMinorVersion, FontStyle)
                .DefaultCellStyle.Font = New Font(GlobalState.ThemeName, GlobalState.ThemeMajorVersion, style)

                ' Reset so the header font built below is regular whatever the cell style is.
                style = FontStyle.Regular
                If GlobalState.ThemeMajorVersion >= 15 Then
                    For j = 0 To pGrid.RowCount - 1
                        .Rows(j).Height = .DefaultCellStyle.Font.Height + 5
                    Next
                End If

                ' Column 0 carries the marker image, so it shows only when at least one of the
                ' four flags is on.
                If GlobalState.ShowRates Or GlobalState.ShowTaxes Or GlobalState.ShowDeposits Or GlobalState.ShowDiscounts Then
                    .Columns(0).Visible = True
                Else
                    .Columns(0).Visible = False
                End If

                ' Columns 1 and 9 stay hidden but are read per row: column 1 is the key for the
                ' collections and colours, column 9 selects the other-owner styling.
                .Columns(1).Visible = False
                .Columns(8).Visible = False
                .Columns(9).Visible = False
                .Columns(10).Visible = False
                .Columns(11).Visible = False
                .ContextMenuStrip = mnuUnitFunction
                .Columns(3).Width = 110
                .Columns(4).Width = 50
                .Columns(5).Width = 150

                .Columns(7).Visible = False

                ' Column 2 is shown only on the tab tagged -1. On every other tab it is hidden.
                If Val(tabFloor.SelectedTab.Tag) = -1 Then
                    .Columns(2).Visible = True
                    .Columns(2).Width = 150
                    .Columns(2).HeaderText = ResourceHelper.GetLocalizedString(796, "Bldg.")
                Else
                    .Columns(2).Visible = False
                    .Columns(2).Width = .Columns(2).MinimumWidth
                End If

                ' Column 6 is sized last, after the fixed widths above and column 2's width are
                ' set.
                .Columns(6).Width = UiHelpers.GetRemainingWidth(pGrid, 6, 27, False)

                ' The placeholder is replaced by GlobalState.PropertyUnitText, so with "Lot" the
                ' header reads "Lot No.".
                .Columns(3).HeaderText = Replace("<Customer> No.", "<Customer>", GlobalState.PropertyUnitText)
                .Columns(4).HeaderText = Replace("<CoBuyer> No.", "<CoBuyer>", GlobalState.PropertyUnitText)
                .Columns(5).HeaderText = Replace("<Customer> Name", "<Customer>", GlobalState.PropertyUnitText)
                ' Column 3's previous header font is kept so it can be disposed once the headers
                ' use the new font; the identity check stops the font now in use from being
                ' disposed.
                Dim oldHeaderFont As Font = .Columns(3).HeaderCell.Style.Font
                Dim headerFont As New Font(GlobalState.ThemeName, GlobalState.ThemeMajorVersion, style)
                If Val(tabFloor.SelectedTab.Tag) = -1 Then
                    .Columns(2).HeaderCell.Style.Font = headerFont
                End If
                .Columns(3).HeaderCell.Style.Font = headerFont
                .Columns(4).HeaderCell.Style.Font = headerFont
                .Columns(6).HeaderCell.Style.Font = headerFont
                .Columns(5).HeaderCell.Style.Font = headerFont
                If oldHeaderFont IsNot Nothing AndAlso oldHeaderFont IsNot headerFont Then oldHeaderFont.Dispose()
                ' Header height follows the header font: its height plus 10 pixels.
                .ColumnHeadersHeight = .Columns(5).HeaderCell.Style.Font.Height + 10
                ' Each row starts with the blank bitmap and later matches overwrite it, so the
                ' last passing test wins: a key in A, C and D ends with _cachedBitmap10, and a key
                ' in both A and B ends with _cachedBitmap2.
                For i = 0 To .Rows.Count - 1
                    .Rows(i).Cells(0).Value = _blankRowBitmap
                    If GlobalState.ShowRates AndAlso _flagAKeys.Contains(CStr(.Rows(i).Cells(1).Value)) Then
                        .Rows(i).Cells(0).Value = _cachedBitmap1
                        ' Alignment is set on the whole column, so one match in A or B left-aligns
                        ' column 0 for every row.
                        .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End If
                    If GlobalState.ShowTaxes AndAlso _flagBKeys.Contains(CStr(.Rows(i).Cells(1).Value)) Then
                        .Rows(i).Cells(0).Value = _cachedBitmap2
                        .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End If
                    If GlobalState.ShowDeposits AndAlso _flagCKeys.Contains(CStr(.Rows(i).Cells(1).Value)) Then
                        .Rows(i).Cells(0).Value = _cachedBitmap3
                    End If
                    If GlobalState.ShowDiscounts AndAlso _flagDKeys.Contains(CStr(.Rows(i).Cells(1).Value)) Then
                        .Rows(i).Cells(0).Value = _cachedBitmap4
                    End If
                    If GlobalState.ShowRates And GlobalState.ShowDeposits AndAlso (_flagAKeys.Contains(CStr(.Rows(i).Cells(1).Value)) And _flagCKeys.Contains(CStr(.Rows(i).Cells(1).Value))) Then
                        .Rows(i).Cells(0).Value = _cachedBitmap5
                    End If
                    If GlobalState.ShowTaxes And GlobalState.ShowDeposits AndAlso (_flagBKeys.Contains(CStr(.Rows(i).Cells(1).Value)) And _flagCKeys.Contains(CStr(.Rows(i).Cells(1).Value))) Then
                        .Rows(i).Cells(0).Value = _cachedBitmap7
                    End If
                    If GlobalState.ShowRates And GlobalState.ShowDiscounts AndAlso (_flagAKeys.Contains(CStr(.Rows(i).Cells(1).Value)) And _flagDKeys.Contains(CStr(.Rows(i).Cells(1).Value))) Then
                        .Rows(i).Cells(0).Value = _cachedBitmap6
                    End If
                    If GlobalState.ShowTaxes And GlobalState.ShowDiscounts AndAlso (_flagBKeys.Contains(CStr(.Rows(i).Cells(1).Value)) And _flagDKeys.Contains(CStr(.Rows(i).Cells(1).Value))) Then
                        .Rows(i).Cells(0).Value = _cachedBitmap8
                    End If
                    If GlobalState.ShowDiscounts And GlobalState.ShowDeposits AndAlso (_flagDKeys.Contains(CStr(.Rows(i).Cells(1).Value)) And _flagCKeys.Contains(CStr(.Rows(i).Cells(1).Value))) Then
                        .Rows(i).Cells(0).Value = _cachedBitmap9
                    End If
                    If GlobalState.ShowRates And GlobalState.ShowDeposits And GlobalState.ShowDiscounts AndAlso (_flagAKeys.Contains(CStr(.Rows(i).Cells(1).Value)) And _flagCKeys.Contains(CStr(.Rows(i).Cells(1).Value)) And _flagDKeys.Contains(CStr(.Rows(i).Cells(1).Value))) Then
                        .Rows(i).Cells(0).Value = _cachedBitmap10
                    End If
                    If GlobalState.ShowTaxes And GlobalState.ShowDeposits And GlobalState.ShowDiscounts AndAlso (_flagBKeys.Contains(CStr(.Rows(i).Cells(1).Value)) And _flagCKeys.Contains(CStr(.Rows(i).Cells(1).Value)) And _flagDKeys.Contains(CStr(.Rows(i).Cells(1).Value))) Then
                        .Rows(i).Cells(0).Value = _cachedBitmap11
                    End If
                    'print in blue edited unit
                    .Rows(i).DefaultCellStyle.ForeColor = Color.FromArgb(_colorByIndex(_indexByRoomId(CInt(pGrid.Rows(i).Cells(1).Value))))
                    'print in purple if sold under the name of another
                    If .Rows(i).Cells(9).Value > 0 Then
                        .Rows(i).DefaultCellStyle.ForeColor = Color.FromArgb(_colorByIndex(_buildingIdMap(CInt(pGrid.Rows(i).Cells(9).Value))))
                        .Rows(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Rows(i).DefaultCellStyle.BackColor = Color.LightYellow
                        ' Column 3 stays left-aligned while the rest of the row is right-aligned.
                        .Rows(i).Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Else
                        .Rows(i).DefaultCellStyle.ForeColor = Color.FromArgb(_colorByIndex(_indexByRoomId(CInt(pGrid.Rows(i).Cells(1).Value))))
                    End If
                Next
            End With

            ' Reselects the row for _currentFloorId after the reload.
            UiHelpers.SelectRow(pGrid, _currentFloorId)

            ' Sorting is turned off on every column, so the row order from LoadGrid is kept.
            For k = 0 To pGrid.Columns.Count - 1
                pGrid.Columns(k).SortMode = DataGridViewColumnSortMode.NotSortable
            Next

        Catch ex As Exception
            GlobalState.LogError(Me.Name & "-" & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' at is a spacing, not a position: with at = (10, 10) on a page 35 pixels wide, vertical lines
    ''' fall at x = 10, 20 and 30.
    ''' </summary>
    Private Sub PaintGridLines(ByVal e As Graphics, ByVal at As System.Drawing.Point)
        Dim iGapX As Integer
        Dim iGapY As Integer
        Try
            If e Is Nothing = False Then
                ' The Graphics passed in is disposed and replaced by one made from the page, so a
                ' caller must not use its object after this call.
                e.Dispose()
            End If
            If Not tabFloor Is Nothing Then
                ' The page is looked up by its Tag string as a key, so the page name must equal
                ' its Tag.
                With tabFloor.TabPages(tabFloor.SelectedTab.Tag.ToString)
                    e = .CreateGraphics
                    Using e
                        'print vertical line every grid size
                        If _gridVisible Then
                            Using gridPen As New Pen(Color.LightGray)
                                ' Lines start one spacing in, so none is drawn on the left or top
                                ' edge.
                                For iGapX = at.X To .Width - 1 Step at.X
                                    e.DrawLine(gridPen, iGapX, 0, iGapX, .Height)
                                Next

                                For iGapY = at.Y To .Height - 1 Step at.Y
                                    e.DrawLine(gridPen, 0, iGapY, .Width, iGapY)
                                Next
                            End Using
                        End If
                    End Using
                End With
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44828), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Hooks the drag, handle and double-click handlers to a unit button. If button is not a Control,
    ''' the first AddHandler throws and the error is logged, so nothing is attached.
    ''' </summary>
    Private Sub AttachButtonEvents(ByVal button As Object)
        Try
            AddHandler TryCast(button, Windows.Forms.Control).MouseDown, AddressOf HandleButtonMouseDown
            AddHandler TryCast(button, Windows.Forms.Control).MouseMove, AddressOf StartDragDrop
            AddHandler TryCast(button, Windows.Forms.Control).MouseUp, AddressOf BeginButtonMove
            AddHandler TryCast(button, Windows.Forms.Control).LostFocus, AddressOf HideHandles
            AddHandler TryCast(button, Windows.Forms.Control).DoubleClick, AddressOf HandleSelectionChanged
            ' ContextMenuStrip is set late-bound on the Object parameter and only after all
            ' handlers are attached.
            button.ContextMenuStrip = Me.mnuUnitFunction
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44836), ex.Message, "")
        End Try
    End Sub

    Private Sub BuildGridSizeMenu()
        Try
            Dim mnuGrid As System.Windows.Forms.ToolStripMenuItem
            Dim i As Integer
            ' Five items get tags 5*(i+1), that is 10, 15, 20, 25 and 30; the number i is appended
            ' to the label with no space, so "Unit Dimension3" carries tag 20.
            For i = 1 To 5
                mnuGrid = mnuGridSize.DropDownItems.Add(ResourceHelper.GetLocalizedString(798, "Unit Dimension") & i)
                mnuGrid.Tag = 5 * (i + 1)
                mnuGrid.CheckOnClick = True
                'keep checked
                If GlobalState.TableStartRow = 5 * (i + 1) Then
                    mnuGrid.Checked = True
                End If
                ' All five items share SetGridSize, and their Tag values are what set them apart.
                AddHandler mnuGrid.Click, AddressOf SetGridSize
            Next

            Exit Sub
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44844), ex.Message, "")
        End Try
    End Sub

    Private Sub mnuEditGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditGrid.Click
        Try
            Dim pGrid As KryptonDataGridView = tabFloor.SelectedTab.Controls(tabFloor.SelectedTab.Tag.ToString)
            ' An empty grid exits before SelectedRows(0) is read.
            If pGrid.Rows.Count = 0 Then Exit Sub
            Dim c As Integer = 1
            ' The first selected row and column 1 give the unit id, the same key used for flags
            ' and colours.
            Dim r As Integer = pGrid.SelectedRows(0).Index
            My.Forms.UnitSettingsForm.SetUnitId(CInt(pGrid.Item(c, r).Value.ToString))
            My.Forms.UnitSettingsForm.ShowDialog()
            ' Setting the My.Forms default instance to Nothing makes the next access create a new
            ' form, so state from this dialog does not carry over.
            My.Forms.UnitSettingsForm = Nothing
            ' Reloads so changes made in the dialog appear in the grid.
            LoadUnitGrid()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44848), ex.Message, "")
        End Try
    End Sub

    Public Sub ConfirmFloorChange()
        Dim strError As String = ""

        ' The placeholder is filled with GlobalState.PropertyUnitText before the check, whatever
        ' its outcome.
        strError = Replace("You already have a new buyer for this unit <Unit>. Please finish entering this buyer before starting another new buyer.", "<Unit>", GlobalState.PropertyUnitText)

        Try
            ' When the store reports more than one row for this building and floor, the error is
            ' shown and the buttons are not reloaded. CInt is used here instead of Val, so a
            ' non-numeric tag throws and is logged.
            If _floorLayoutStore.HasAtMostOneRow(CInt(tsBuilding.Tag), CInt(tabFloor.SelectedTab.Tag)) = False Then
                zaldetiaMsgBox.Show(strError, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Room buttons are reloaded first, then the resize handles are hidden.
            LoadRoomButtons()

            SetHandlesVisible(False)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44860), ex.Message, "")
        End Try
    End Sub
#End Region

End Class
