' Rebuilds the floor-plan buttons for the units listed in _pendingUnits on the selected floor tab
' and handles the form's floor, building and delete commands. LoadRoomButtons lays the pending
' units out left to right on a snapping grid, copies each computed position, size and font into a
' table, then calls CreateRoomButton per unit to build, attach and persist the real control.
' OnTabSelected, OnBuildingItemClicked and OnAssignClicked rebuild or reparent controls through
' BuildFloorTabs and tabFloor's selected tab, whose Tag holds the floor key. The flag-key
' collections filled in LoadRoomButtons are read by CreateRoomButton to choose badge images.
Imports App.Localization

Partial Public Class FloorPlanForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Uses one throwaway GlassButton to compute each unit's layout; only the buttons made by
    ''' CreateRoomButton are added to the tab page.
    ''' </summary>
    Private Sub LoadRoomButtons()
        Dim layoutTable As DataTable
        Dim x, y, unitCount As Integer
        Dim button As New ZALDETIA.Libraries.GlassButton
        ' The start offsets double as the grid steps: TableStartRow for x and TableEndRow for y,
        ' and the snapping below uses the same two values.
        x = GlobalState.TableStartRow
        y = GlobalState.TableEndRow
        ' Each key collection is created only when its flag is on; CreateRoomButton checks the
        ' same flag with AndAlso before calling Contains, so an unfilled collection is never read.
        If GlobalState.ShowRates Then
            _flagAKeys = New Collection
            GlobalState.FillLookupOne(_flagAKeys)
        End If
        If GlobalState.ShowTaxes Then
            _flagBKeys = New Collection
            GlobalState.FillLookupTwo(_flagBKeys)
        End If
        If GlobalState.ShowDeposits Then
            _flagCKeys = New Collection
            GlobalState.FillLookupThree(_flagCKeys)
        End If
        If GlobalState.ShowDiscounts Then
            _flagDKeys = New Collection
            GlobalState.FillLookupFour(_flagDKeys)
        End If
        layoutTable = New DataTable
        Dim savedTable As DataTable
        Dim roomId As Integer
        Dim row As DataRow
        Dim style As FontStyle
        Dim rowIndex, pendingId As Integer
        Try
            ' An empty pending list leaves the floor untouched; the Exit Sub skips the table load
            ' as well as the removal step.
            unitCount = _pendingUnits.Count
            If unitCount = 0 Then
                Exit Sub
            End If
            ' A floor Tag of 0 loads with the first argument True and any other floor with False;
            ' both pass the floor and building Tags as the keys.
            If tabFloor.SelectedTab.Tag = 0 Then
                _floorLayoutStore.LoadKeyedTable(layoutTable, True, CInt(tabFloor.SelectedTab.Tag), CInt(tsBuilding.Tag))
            Else
                _floorLayoutStore.LoadKeyedTable(layoutTable, False, CInt(tabFloor.SelectedTab.Tag), CInt(tsBuilding.Tag))
            End If
            ' Any control already on the selected floor page under the resolved name plus the unit
            ' id is removed, so the rebuild below does not add a second button for the same unit.
            For Each roomId In _pendingUnits
                If tabFloor.TabPages(tabFloor.SelectedTab.Tag.ToString()).Controls.ContainsKey(ProcessMemoryHelper.ResolveName(44864) & roomId) Then
                    tabFloor.TabPages(tabFloor.SelectedTab.Tag.ToString()).Controls.RemoveByKey(ProcessMemoryHelper.ResolveName(44868) & roomId)
                End If
            Next
            savedTable = New DataTable
            savedTable.Columns.Add(ProcessMemoryHelper.ResolveName(44872))
            savedTable.Columns.Add(ProcessMemoryHelper.ResolveName(44876))
            savedTable.Columns.Add(ProcessMemoryHelper.ResolveName(44880))
            savedTable.Columns.Add(ProcessMemoryHelper.ResolveName(44884))
            savedTable.Columns.Add(ProcessMemoryHelper.ResolveName(44888))
            savedTable.Columns.Add(ProcessMemoryHelper.ResolveName(44892))
            savedTable.Columns.Add(ProcessMemoryHelper.ResolveName(44896))
            savedTable.Columns.Add(ProcessMemoryHelper.ResolveName(44900))
            ' Copy brings over layoutTable's structure and rows, replacing the table built just
            ' above; Rows.Find later needs a primary key on this copy.
            savedTable = layoutTable.Copy()
            If unitCount > 0 Then
                For rowIndex = 0 To layoutTable.Rows.Count - 1
                    ' Column 8 holds the font style as an integer, cast straight to the FontStyle
                    ' flags.
                    style = CType(CInt(layoutTable.Rows(rowIndex)(8)), FontStyle)
                    With button
                        .Name = ProcessMemoryHelper.ResolveName(44904) & layoutTable.Rows(rowIndex)(0)
                        ' Label modes 0, 1 and 2 pick the caption; any other value leaves the
                        ' reused button's text from the previous row.
                        If _labelMode = 0 Then
                            .Text = CStr(layoutTable.Rows(rowIndex)(ProcessMemoryHelper.ResolveName(44908)))
                        ElseIf _labelMode = 1 Then
                            .Text = layoutTable.Rows(rowIndex)(ProcessMemoryHelper.ResolveName(44912)) & ProcessMemoryHelper.ResolveName(44916) & _labelTextsOne(CInt(layoutTable.Rows(rowIndex)(ProcessMemoryHelper.ResolveName(44920)))).ToString()
                        ElseIf _labelMode = 2 Then
                            .Text = layoutTable.Rows(rowIndex)(ProcessMemoryHelper.ResolveName(44924)) & ProcessMemoryHelper.ResolveName(44928) & _floorNameMap(CInt(layoutTable.Rows(rowIndex)(ProcessMemoryHelper.ResolveName(44932)))).ToString()
                        End If
                        .Tag = layoutTable.Rows(rowIndex)(0)
                        .Size = New Size(CInt(layoutTable.Rows(rowIndex)(6)), CInt(layoutTable.Rows(rowIndex)(5)))
                        .TextAlign = ContentAlignment.TopCenter
                        ' On row 0 the font being replaced is the button's default, which is not
                        ' disposed; from row 1 on it is the font this loop created for the
                        ' previous row.
                        Dim previousFont As Font = .Font
                        .Font = New Font(ProcessMemoryHelper.ResolveName(44936), CSng(layoutTable.Rows(rowIndex)(7)), style)
                        If rowIndex > 0 Then previousFont.Dispose()
                        ' When MaxGuests is 1 and MinGuests is 0, column 2 gives the back colour
                        ' and the palette the fore colour; otherwise the two are swapped. The
                        ' palette colour is found in two steps, room id to index to ARGB value.
                        If GlobalState.MaxGuests = 1 And GlobalState.MinGuests = 0 Then
                            .BackColor = Color.FromArgb(CInt(layoutTable.Rows(rowIndex)(2)))
                            .ForeColor = Color.FromArgb(_colorByIndex(_indexByRoomId(CInt(layoutTable.Rows(rowIndex)(0)))))
                        Else
                            .BackColor = Color.FromArgb(_colorByIndex(_indexByRoomId(CInt(layoutTable.Rows(rowIndex)(0)))))
                            .ForeColor = Color.FromArgb(CInt(layoutTable.Rows(rowIndex)(2)))
                        End If
                        .Visible = True
                        ' The position is taken before x and y advance, so the first button sits
                        ' at the start offsets.
                        .Location = New Point(x, y)
                        .Visible = True
                        .BringToFront()
                    End With
                    ' Steps right by the button width plus one grid step, then snaps down to a
                    ' multiple of TableStartRow. Example with TableStartRow 10 and width 75: 10 +
                    ' 75 + 10 = 95, 95 Mod 10 = 5, so x becomes 90. A step of 0 makes Mod throw,
                    ' which the Catch logs.
                    x = x + button.Width + GlobalState.TableStartRow
                    If x Mod GlobalState.TableStartRow <> 0 Then
                        x = x - x Mod GlobalState.TableStartRow
                    End If
                    ' Wraps when the next slot, measured with this button's width, would pass the
                    ' tab control's right edge: x returns to the start and y moves down by height
                    ' plus TableEndRow, snapped to a multiple of it.
                    If x + button.Size.Width > tabFloor.Width Then
                        x = GlobalState.TableStartRow
                        y = y + button.Height + GlobalState.TableEndRow
                        If y Mod GlobalState.TableEndRow <> 0 Then
                            y = y - y Mod GlobalState.TableEndRow
                        End If
                    End If
                    ' The computed placement is written back into the copied row's columns 2 to 7
                    ' in the order CreateRoomButton reads them: X, Y, height, width, font size,
                    ' font style.
                    row = savedTable.Rows.Find(CInt(button.Tag))
                    If row IsNot Nothing Then
                        row.BeginEdit()
                        row(2) = button.Location.X
                        row(3) = button.Location.Y
                        row(4) = button.Size.Height
                        row(5) = button.Size.Width
                        row(6) = button.Font.Size
                        row(7) = button.Font.Style
                        row.EndEdit()
                        row.AcceptChanges()
                    End If
                Next
            End If
            ' Buttons are created only for pending ids with a row in the table; an id with no
            ' layout row is skipped quietly.
            For Each pendingId In _pendingUnits
                If savedTable.Rows.Find(pendingId) IsNot Nothing Then
                    CreateRoomButton(savedTable.Rows.Find(pendingId))
                End If
            Next
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44940), ex.Message, "")
        End Try
    End Sub

    Private Sub CreateRoomButton(ByVal row As DataRow)
        Dim button As ZALDETIA.Libraries.GlassButton
        Try
            Dim unit As UnitModel
            Dim style As FontStyle
            If row(0) Is Nothing Then
                Exit Sub
            End If
            button = New ZALDETIA.Libraries.GlassButton
            unit = New UnitModel(CInt(row(0)))
            ' Expects the row layout written by LoadRoomButtons: 2 and 3 location, 4 height, 5
            ' width, 6 font size, 7 style.
            style = CType(CInt(row(7)), FontStyle)
            With button
                .Name = ProcessMemoryHelper.ResolveName(44944) & row(0)
                ' Captions come from a UnitModel loaded by id rather than from the row; a mode
                ' other than 0, 1 or 2 leaves the text empty.
                If _labelMode = 0 Then
                    .Text = unit.Name
                ElseIf _labelMode = 1 Then
                    .Text = unit.Name & ProcessMemoryHelper.ResolveName(44948) & unit.Code
                ElseIf _labelMode = 2 Then
                    .Text = unit.Name & ProcessMemoryHelper.ResolveName(44952) & unit.TypeName
                End If
                .Tag = row(0)
                ' The font family comes from a localized resource with a resolved fallback name;
                ' size and style come from the row.
                .Font = New Font(ResourceHelper.GetLocalizedString(801, ProcessMemoryHelper.ResolveName(44956)), CSng(row(6)), style)
                .Size = New Size(CInt(row(5)), CInt(row(4)))
                .Location = New Point(CInt(row(2)), CInt(row(3)))
                .TextAlign = unit.TextPosition
                ' Same colour rule as LoadRoomButtons, but the non-palette colour comes from
                ' unit.SortOrder instead of table column 2.
                If GlobalState.MaxGuests = 1 And GlobalState.MinGuests = 0 Then
                    .BackColor = Color.FromArgb(unit.SortOrder)
                    .ForeColor = Color.FromArgb(_colorByIndex(_indexByRoomId(CInt(row(0)))))
                Else
                    .BackColor = Color.FromArgb(_colorByIndex(_indexByRoomId(CInt(row(0)))))
                    .ForeColor = Color.FromArgb(unit.SortOrder)
                End If
                .Visible = True
                ' Badge images apply only on floors whose Tag is above 0.
                If Val(tabFloor.SelectedTab.Tag) > 0 Then
                    ' Later matches overwrite earlier ones, so the last rule that fits decides the
                    ' image: single flags first, then pairs, then triples. A unit in the A, C and
                    ' D sets ends with _cachedBitmap10.
                    If GlobalState.ShowRates AndAlso _flagAKeys.Contains(row(0).ToString()) Then
                        .Image = _cachedBitmap1
                        .ImageAlign = ContentAlignment.BottomLeft
                    End If
                    If GlobalState.ShowTaxes AndAlso _flagBKeys.Contains(row(0).ToString()) Then
                        .Image = _cachedBitmap2
                        .ImageAlign = ContentAlignment.BottomLeft
                    End If
                    If GlobalState.ShowDiscounts AndAlso _flagDKeys.Contains(row(0).ToString()) Then
                        .Image = _cachedBitmap4
                        .ImageAlign = ContentAlignment.BottomLeft
                    End If
                    If GlobalState.ShowDeposits AndAlso _flagCKeys.Contains(row(0).ToString()) Then
                        .Image = _cachedBitmap3
                        .ImageAlign = ContentAlignment.BottomLeft
                    End If
                    ' And inside each group does not short-circuit, but AndAlso skips every
                    ' Contains call unless all the needed flags are on, so a collection is never
                    ' read while its flag is off.
                    If (GlobalState.ShowRates And GlobalState.ShowDeposits) AndAlso (_flagAKeys.Contains(row(0).ToString()) And _flagCKeys.Contains(row(0).ToString())) Then
                        .Image = _cachedBitmap5
                        .ImageAlign = ContentAlignment.BottomLeft
                    End If
                    If (GlobalState.ShowTaxes And GlobalState.ShowDeposits) AndAlso (_flagBKeys.Contains(row(0).ToString()) And _flagCKeys.Contains(row(0).ToString())) Then
                        .Image = _cachedBitmap7
                        .ImageAlign = ContentAlignment.BottomLeft
                    End If
                    If (GlobalState.ShowRates And GlobalState.ShowDiscounts) AndAlso (_flagAKeys.Contains(row(0).ToString()) And _flagDKeys.Contains(row(0).ToString())) Then
                        .Image = _cachedBitmap6
                        .ImageAlign = ContentAlignment.BottomLeft
                    End If
                    If (GlobalState.ShowTaxes And GlobalState.ShowDiscounts) AndAlso (_flagBKeys.Contains(row(0).ToString()) And _flagDKeys.Contains(row(0).ToString())) Then
                        .Image = _cachedBitmap8
                        .ImageAlign = ContentAlignment.BottomLeft
                    End If
                    If (GlobalState.ShowDiscounts And GlobalState.ShowDeposits) AndAlso (_flagDKeys.Contains(row(0).ToString()) And _flagCKeys.Contains(row(0).ToString())) Then
                        .Image = _cachedBitmap9
                        .ImageAlign = ContentAlignment.BottomLeft
                    End If
                    If (GlobalState.ShowRates And GlobalState.ShowDeposits And GlobalState.ShowDiscounts) AndAlso (_flagAKeys.Contains(row(0).ToString()) And _flagCKeys.Contains(row(0).ToString()) And _flagDKeys.Contains(row(0).ToString())) Then
                        .Image = _cachedBitmap10
                        .ImageAlign = ContentAlignment.BottomLeft
                    End If
                    If (GlobalState.ShowTaxes And GlobalState.ShowDeposits And GlobalState.ShowDiscounts) AndAlso (_flagBKeys.Contains(row(0).ToString()) And _flagCKeys.Contains(row(0).ToString()) And _flagDKeys.Contains(row(0).ToString())) Then
                        .Image = _cachedBitmap11
                        .ImageAlign = ContentAlignment.BottomLeft
                    End If
                End If
                .BringToFront()
            End With
            ' Handlers are attached before the button joins the selected floor page's controls.
            AttachButtonEvents(button)
            tabFloor.TabPages(tabFloor.SelectedTab.Tag.ToString()).Controls.Add(button)
            ' Stores the final location and size under the unit id from Tag.
            _floorLayoutStore.UpdatePlacement(CInt(button.Tag), button.Location, button.Size)
            _isCursorChanged = False
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44960), ex.Message, "")
        Finally
            ' Clears only the local reference; the button stays alive through the tab page's
            ' control collection.
            button = Nothing
        End Try
    End Sub

    Public Sub OnFloorPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Try
            ' Grid lines use the same two spacing values that LoadRoomButtons snaps to, so buttons
            ' line up with the drawn grid.
            PaintGridLines(e.Graphics, New Point(GlobalState.TableStartRow, GlobalState.TableEndRow))
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44964), ex.Message, "")
        End Try
    End Sub

    Private Sub OnTabSelected(ByVal sender As Object, ByVal e As EventArgs) Handles tabFloor.SelectedIndexChanged
        Try
            ' Does nothing while the layout is being customized or when no floor tabs exist.
            If GlobalState.IsCustomized Or tabFloor.TabPages.Count <= 0 Then
                Exit Sub
            End If
            ' The save prompt runs before the view refresh, so the previous floor's layout is
            ' dealt with before the new one is shown.
            ConfirmSaveLayout()
            RefreshViewMode()
            ' Adding the eight shared labels and handles to the new page moves them off their
            ' previous parent, since a control has only one parent.
            With tabFloor.TabPages(tabFloor.SelectedTab.Tag.ToString()).Controls
                .Add(LabelTopLeft)
                .Add(CenterLeftLabel)
                .Add(BottomLeftHandle)
                .Add(LabelTopMiddle)
                .Add(BottomMiddleHandle)
                .Add(LabelTopRight)
                .Add(CenterRightLabel)
                .Add(BottomRightHandle)
            End With
            ' The floor id and tab index are recorded only after the page is set up; an exception
            ' above leaves both unchanged.
            _currentFloorId2 = CInt(tabFloor.SelectedTab.Tag)
            FloorTabIndex = tabFloor.SelectedIndex
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44968), ex.Message, "")
        End Try
    End Sub

    Private Sub mnuGuestDataCollection_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuGuestDataCollection.Click
        Try
            ' After the modal dialog closes, the default instance is set to Nothing so the next
            ' open gets a fresh form.
            My.Forms.ItemSelectionForm.ShowDialog()
            My.Forms.ItemSelectionForm = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44972), ex.Message, "")
        End Try
    End Sub

    Private Sub OnBuildingItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles tsBuilding.DropDownItemClicked
        Try
            Me.SuspendLayout()
            If tsBuilding.DropDownItems.Count > 0 Then
                ' The flag is raised before BuildFloorTabs so the rebuild runs with it set;
                ' nothing happens when the menu is empty.
                _isBuildingChanging = True
                tsBuilding.Text = e.ClickedItem.Text
                tsBuilding.Tag = e.ClickedItem.Tag
                BuildFloorTabs()
            End If
            Me.ResumeLayout()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44976), ex.Message, "")
        End Try
    End Sub

    Private Sub OnAssignClicked(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDelete.Click
        Dim unitId, roundedValue As Integer
        Dim message As String = ""
        Dim unitText As String = ""
        ' The prompt text is a resolved template whose placeholder is replaced by the property's
        ' unit wording.
        message = Replace(ProcessMemoryHelper.ResolveName(44980), ProcessMemoryHelper.ResolveName(44984), GlobalState.PropertyUnitText)
        ' Answering No returns before IsRefreshing is set or any layout is suspended.
        If zaldetiaMsgBox.Show(message, GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then
            Exit Sub
        End If
        ' No Catch follows, so any exception leaves this method, but Finally still resumes layout
        ' and clears IsRefreshing.
        IsRefreshing = True
        Try
        FloorTabIndex = CInt(tabFloor.SelectedIndex.ToString())
        Dim nonRental As NonRentalUnit
        ' For MinimumVersion 2, 3 or 4 the target is _currentRoomId with _currentLabel as its
        ' caption; otherwise the selected button's Tag gives the unit id.
        If GlobalState.MinimumVersion = 2 Or GlobalState.MinimumVersion = 3 Or GlobalState.MinimumVersion = 4 Then
            ' roundedValue stays 0 unless CRS is licensed, and that is the value passed to the
            ' inventory refresh.
            If GlobalState.IsCrsLicensed Then
                roundedValue = UiHelpers.QueryRoundedValue(_currentRoomId)
            End If
            If _gridLayout.IsAvailable(_currentRoomId) Then
                unitText = _currentLabel
            End If
        ElseIf _selectedButton.Name.StartsWith(ProcessMemoryHelper.ResolveName(44988)) Then
            unitId = CInt(Val(_selectedButton.Tag))
            If GlobalState.IsCrsLicensed Then
                roundedValue = UiHelpers.QueryRoundedValue(unitId)
            End If
            nonRental = New NonRentalUnit
            If nonRental.Delete(unitId) Then
                unitText = _selectedButton.Text
            End If
            nonRental = Nothing
        Else
            unitId = CInt(Val(_selectedButton.Tag))
            If GlobalState.IsCrsLicensed Then
                roundedValue = UiHelpers.QueryRoundedValue(unitId)
            End If
            If _gridLayout.IsAvailable(unitId) Then
                unitText = _selectedButton.Text
            End If
        End If
        Dim inventory As InventoryService
        If GlobalState.IsCrsLicensed Then
            inventory = New InventoryService
            ' The refresh window runs from StartDate to 364 days later, covering 365 days counting
            ' both ends.
            inventory.RefreshInventory(GlobalState.StartDate, DateAdd(DateInterval.Day, 364, GlobalState.StartDate).Date, roundedValue)
            inventory = Nothing
        End If
        ' A captured caption means the action succeeded for that unit and a localized message
        ' names it; otherwise only the selection handles are hidden.
        If unitText <> "" Then
            zaldetiaMsgBox.Show(Replace(ResourceHelper.GetLocalizedString(1463, ProcessMemoryHelper.ResolveName(44992)), ProcessMemoryHelper.ResolveName(44996), GlobalState.PropertyUnitText) & unitText & ResourceHelper.GetLocalizedString(804, ProcessMemoryHelper.ResolveName(45000)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            SetHandlesVisible(False)
        End If
        ' The floors are always rebuilt; if the current building then has no floors, the building
        ' menu is reloaded, its first entry is selected and the floors are rebuilt again.
        _isBuildingChanging = True
        Me.SuspendLayout()
        BuildFloorTabs()
        If tabFloor.TabPages.Count = 0 Then
            LoadBuildingMenu()
            With tsBuilding
                .Text = .DropDownItems(0).Text
                .Tag = .DropDownItems(0).Tag
            End With
            BuildFloorTabs()
        End If
        Finally
            Me.ResumeLayout()
            IsRefreshing = False
        End Try
    End Sub

End Class
