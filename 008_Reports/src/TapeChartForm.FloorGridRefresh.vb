' Loads the tape chart's floor view from the shared database connection and redraws the selected
' floor tab. RefreshFloorGrid first copies the selected day node's tag into AppState.aadi. In grid
' mode 2 it has _chartRenderer fill the tab's data grid, then lays out, styles, sorts and selects
' in that grid. It finishes by calling LoadUnitStatuses, which binds that same aadi value as a
' query parameter and refills three status collections. The other loaders fill form-level
' dictionaries or a caller's collection from single queries, and the Subscribe routines attach
' form, grid and input events to the form's handlers. Each routine reports its own exceptions
' through AppState.HandleError and does not rethrow.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator

Partial Public Class TapeChartForm
    Inherits KryptonForm

#Region " Functions - Others "


    ''' <summary>
    ''' Refills _selectedUnits, _roomCollection and _guestCollection from one query for a property
    ''' and floor, taking two columns from each row for each collection. The sign of _floorId picks
    ''' the query text. A positive id uses a floor-specific text and binds a floor parameter. Zero
    ''' and negative ids each use their own text and bind no floor parameter.
    ''' </summary>
    Private Sub LoadUnitStatuses(_propetyId As Integer, _floorId As Integer)
        Dim cmd As SqlCommand
        Dim exscalarEx As SqlDataReader
        Dim sqlStringScalar As String = ""
        Dim sqlErrorMessage As String = ""
        cmd = Nothing
        exscalarEx = Nothing
        Try
            If _floorId > 0 Then
                sqlStringScalar = Resources2.StringTable.GetString2(177080)
            ElseIf _floorId = 0 Then
                sqlStringScalar = Resources2.StringTable.GetString2(177084)
            Else
                sqlStringScalar = Resources2.StringTable.GetString2(177088)
            End If
            ' The common tail is appended to whichever head the branch chose, so all three
            ' variants end with the same clause.
            sqlStringScalar = sqlStringScalar & Resources2.StringTable.GetString2(177092)
            cmd = New SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sqlStringScalar
                .Parameters.Clear()
                ' AppState.aadi is the day key that RefreshFloorGrid stores before it calls this
                ' method, so the statuses match the day selected in the tree.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(177096), AppState.aadi)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(177100), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(177104), _propetyId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(177108), ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Points)
                If _floorId > 0 Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(177112), _floorId)
                End If
                exscalarEx = .ExecuteReader
            End With
            ' The three collections are cleared before any rows are read, so an empty result
            ' leaves them empty.
            _selectedUnits.Clear()
            _roomCollection.Clear()
            _guestCollection.Clear()
            If exscalarEx.HasRows Then
                Do While exscalarEx.Read
                    ' VB Collection.Add takes the item first and the key second. A key repeated in
                    ' the result raises an exception, which the general catch reports, and the
                    ' collections keep the rows added so far.
                    _selectedUnits.Add(exscalarEx.Item(Resources2.StringTable.GetString2(177116)), exscalarEx.Item(Resources2.StringTable.GetString2(177120)))
                    _roomCollection.Add(exscalarEx.Item(Resources2.StringTable.GetString2(177124)), exscalarEx.Item(Resources2.StringTable.GetString2(177128)))
                    _guestCollection.Add(exscalarEx.Item(Resources2.StringTable.GetString2(177132)), exscalarEx.Item(Resources2.StringTable.GetString2(177136)))
                Loop
            End If
            exscalarEx.Close()
            sqlErrorMessage = Resources2.StringTable.GetString2(177140) & AppState.aadi & Resources2.StringTable.GetString2(177144) & CStr(AppState.ReferenceDate) & Resources2.StringTable.GetString2(177148) & CStr(_propetyId) & Resources2.StringTable.GetString2(177152) & CStr(_floorId)
        Catch ex As SqlException
            ' SQL failures report the query text that was built, so the log shows which of the
            ' three variants failed.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(177156), ex.Message, sqlStringScalar & sqlErrorMessage)
        Catch x As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(177160), x.Message, sqlErrorMessage)
        Finally
            ' The reader is closed here when an exception left it open, because it runs on the
            ' shared AppState.DbConnection and the next command on that connection would otherwise
            ' run into it.
            If exscalarEx IsNot Nothing Then
                If exscalarEx.IsClosed = False Then
                    exscalarEx.Close()
                End If
                exscalarEx = Nothing
            End If
            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Clears the caller's collection and refills it from one fixed query that takes no parameters.
    ''' A row is added only when the value it tests is not already a key in the collection, so
    ''' repeated values do not raise an exception on Add, and the first qualifying row is the one
    ''' kept.
    ''' </summary>
    Private Sub LoadDistinctEntries(ByRef _collection As Collection)
        Dim transactionCockpit As String = ""
        Dim cmd As SqlCommand
        Dim data As SqlDataReader
        cmd = Nothing
        data = Nothing
        Try
            _collection.Clear()
            transactionCockpit = Resources2.StringTable.GetString2(177164)
            cmd = New SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = transactionCockpit
                data = .ExecuteReader
                If data.HasRows Then
                    Do While data.Read
                        ' Contains is given the value as a string, and Add then uses another
                        ' column of the same row as the key.
                        If _collection.Contains(CStr(data.Item(Resources2.StringTable.GetString2(177168)))) = False Then
                            _collection.Add(data.Item(Resources2.StringTable.GetString2(177172)), data.Item(Resources2.StringTable.GetString2(177176)))
                        End If
                    Loop
                End If
            End With
        Catch ex As SqlException
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(177180), ex.Message, transactionCockpit)
        Catch x As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(177184), x.Message, "")
        Finally
            If data IsNot Nothing Then
                If data.IsClosed = False Then
                    data.Close()
                End If
                data = Nothing
            End If
            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Replaces _indexLabels and _indexNames with new dictionaries and fills both from the same
    ''' rows, each keyed by an integer column of that row.
    ''' </summary>
    Private Sub LoadBuildingFloors()
        Dim strSQL As String = ""
        Dim cmd As SqlCommand
        Dim read As SqlDataReader
        cmd = Nothing
        read = Nothing
        Try
            strSQL = Resources2.StringTable.GetString2(177188)
            ' Both dictionaries are created before the query runs, so after a failed query they
            ' are empty instead of holding the previous building's entries.
            _indexLabels = New Dictionary(Of Integer, String)
            _indexNames = New Dictionary(Of Integer, String)
            cmd = New SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Parameters.Clear()
                read = .ExecuteReader
                If read.HasRows Then
                    Do While read.Read
                        ' Dictionary.Add throws when an integer key repeats. The general catch
                        ' reports it and leaves the entries read up to that row.
                        _indexLabels.Add(CInt(read.Item(Resources2.StringTable.GetString2(177192))), CStr(read.Item(Resources2.StringTable.GetString2(177196))))
                        _indexNames.Add(CInt(read.Item(Resources2.StringTable.GetString2(177200))), CStr(read.Item(Resources2.StringTable.GetString2(177204))))
                    Loop
                End If
            End With
        Catch ex As SqlException
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(177208), ex.Message, strSQL)
        Catch x As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(177212), x.Message, "")
        Finally
            If read IsNot Nothing Then
                If read.IsClosed = False Then
                    read.Close()
                End If
            End If
            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Redraws the selected floor tab according to AppState.ConfigValue102. A value of 2 builds and
    ''' styles the tab's data grid, a value of 3 shows a grid from the FlexCell library, and any
    ''' other value only updates aadi. _status is passed unchanged to _chartRenderer.LoadUnitGrid.
    ''' Both modes exit early unless _isLoadingData is True and at least one tab page exists.
    ''' </summary>
    Private Sub RefreshFloorGrid(ByVal _status As Integer)
        Dim columnIndex As Integer = 0
        Dim dicTemp As New Dictionary(Of String, Integer)
        Try
            ' aadi is stored before any other check, so it is updated even when the method exits
            ' early or ConfigValue102 selects neither mode.
            AppState.aadi = CStr(trDisplayDays.SelectedNode.Tag)
            If AppState.ConfigValue102 = 2 Then
                Me.Cursor = Cursors.WaitCursor
                Dim dgv As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
                Dim ctr As Integer
                Dim temp As Integer
                Dim colHear As Integer
                Dim width1 As Integer
                Dim selectedFontStyle As FontStyle
                Dim locking As String

                Dim key As String
                Dim i As Integer
                ' Exit Sub inside the Try still runs the Finally block, so the wait cursor set
                ' just above is reset to the default.
                If _isLoadingData = False Or tabFloor.Pages.Count = 0 Then Exit Sub
                ' The grid is looked up among the page's controls by the page's Tag text. If no
                ' control has that name, dgv is Nothing and the next line throws, which the catch
                ' at the end reports.
                dgv = DirectCast(tabFloor.SelectedPage.Controls(tabFloor.SelectedPage.Tag.ToString), KryptonDataGridView)
                dgv.Visible = True
                ' The renderer fills the grid before any styling. The fixed column indexes used
                ' below, up to 36, refer to the columns it creates.
                _chartRenderer.LoadUnitGrid(CInt(tsBuilding.Tag), CInt(tabFloor.SelectedPage.Tag), dgv, _status)
                With dgv
                    .BringToFront()
                    .StateCommon.Background.Color1 = Color.White
                    With .GridStyles
                        .Style = DataGridViewStyle.List
                        .StyleBackground = CType(40, PaletteBackStyle)
                        .StyleColumn = GridStyle.List
                        .StyleDataCells = GridStyle.Sheet
                        .StyleRow = GridStyle.List
                    End With
                    ' The font style is AppState.IconSize cast to FontStyle, and the family and
                    ' size come from IconName and IconIndex. For example, IconIndex 16 meets the
                    ' threshold of 15, so each row height becomes that font's height plus 5
                    ' pixels; below 15 the row heights are left as they are.
                    selectedFontStyle = CType(AppState.IconSize, FontStyle)
                    .DefaultCellStyle.Font = New Font(AppState.IconName, AppState.IconIndex, selectedFontStyle)

                    If AppState.IconIndex >= 15 Then
                        For i = 0 To dgv.Rows.Count - 1
                            .Rows(i).Height = .DefaultCellStyle.Font.Height + 5
                        Next
                    End If
                    .DefaultCellStyle.NullValue = Resources2.StringTable.GetString2(177216)
                    .Columns(0).Visible = True
                    ' Column 1 is shown only while AppState.IsRestricted is True.
                    .Columns(1).Visible = AppState.IsRestricted
                    .Columns(0).Resizable = DataGridViewTriState.False
                    .Columns(1).Resizable = DataGridViewTriState.False

                    .Columns(2).Visible = False
                    .Columns(30).Visible = False
                    .Columns(29).Visible = False
                    .Columns(31).Visible = False
                    .Columns(32).Visible = False
                    .Columns(33).Visible = False
                    .Columns(35).Visible = False
                    .Columns(36).Visible = False
                    .Columns(34).Visible = False

                    ' A floor tag of -1 shows column 3, and it also adds column 3 to the fixed
                    ' width below.
                    If CInt(DirectCast(tabFloor.SelectedPage, KryptonPage).Tag) = -1 Then
                        .Columns(3).Visible = True
                        .Columns(3).HeaderText = Localizer.GetMessage(720, Resources2.StringTable.GetString2(177220))
                        .Columns(3).HeaderCell.Style.Font = New Font(AppState.IconName, AppState.IconIndex, selectedFontStyle)
                        ' _isHighlighted is True only while this width is set. The width change
                        ' raises ColumnWidthChanged, which SubscribeGridEvents connects to
                        ' SaveColumnSettings, and the flag lets that path see that the change came
                        ' from here.
                        _isHighlighted = True
                        .Columns(3).Width = 65
                        _isHighlighted = False
                    Else
                        .Columns(3).Visible = False
                    End If

                    ' LoadRoomFlags fills dicTemp with a column name and a flag for each entry. A
                    ' flag of 1 shows the column with the grid font in its header, and any other
                    ' value hides it. The same dictionary later drives the column widths and the
                    ' header height.
                    LoadRoomFlags(dicTemp)
                    For Each key In dicTemp.Keys
                        If dicTemp(key) = 1 Then
                            .Columns(key).Visible = True
                            .Columns(key).HeaderCell.Style.Font = New Font(AppState.IconName, AppState.IconIndex, selectedFontStyle)
                        Else
                            .Columns(key).Visible = False
                        End If
                    Next
                    colHear = 0
                    temp = 0
                    width1 = 0

                    'this portion dynamicaly add the columns field into view
                    For colHear = 0 To 1
                        width1 += .Columns.Item(colHear).Width
                    Next
                    If CInt(DirectCast(tabFloor.SelectedPage, KryptonPage).Tag) = -1 Then
                        width1 += .Columns.Item(3).Width
                    End If

                    ' The space left beside the fixed columns is divided into 19 shares. For
                    ' example, a grid 1000 wide with columns 0 and 1 at 40 and 60 gives (1000 -
                    ' 100) / 19 = 47.37, which becomes 47 when assigned to the Integer.
                    temp = (dgv.Width - width1) / 19
                    For Each key In dicTemp.Keys
                        _isHighlighted = True
                        ' For each flag column, RenderTemplateText looks up a width using the
                        ' column key and the profile file under AppDataFolder. An empty result
                        ' falls back to the computed share; any other result is used as the width.
                        locking = AppState.RenderTemplateText(Resources2.StringTable.GetString2(177224), key, AppState.AppDataFolder + AppState.ScannerProfile)
                        .Columns(key).Width = IIf(locking = "", temp, locking)
                        _isHighlighted = False
                    Next

                    ' Four named columns have both their cells and their headers aligned right.
                    With .Columns(Resources2.StringTable.GetString2(177228))
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    With .Columns(Resources2.StringTable.GetString2(177232))
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    With .Columns(Resources2.StringTable.GetString2(177236))
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
                    With .Columns(Resources2.StringTable.GetString2(177240))
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With

                    ' When IsPrinterReady is True, rows whose column 33 is above zero are tinted
                    ' light yellow and aligned right. Cell 4 is then aligned left and cell 0
                    ' centered, which overrides the row default for those cells. Val returns 0 for
                    ' empty or non-numeric text, so those rows keep their default look.
                    If AppState.IsPrinterReady Then
                        For ctr = 0 To dgv.RowCount - 1
                            If Val(dgv.Rows(ctr).Cells(33).Value) > 0 Then
                                dgv.Rows(ctr).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                                dgv.Rows(ctr).DefaultCellStyle.BackColor = Color.LightYellow
                                dgv.Rows(ctr).Cells(4).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                                dgv.Rows(ctr).Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            End If
                        Next
                    End If
                    For ctr = 0 To dgv.RowCount - 1
                        If Val(dgv.Rows(ctr).Cells(Resources2.StringTable.GetString2(177244)).Value) = 2 Then
                            dgv.Rows(ctr).DefaultCellStyle.Font = New Font(AppState.IconName, AppState.IconIndex, FontStyle.Strikeout)
                        End If
                    Next
                    .Columns(0).HeaderText = ""
                    .Columns(1).HeaderText = ""
                    .Columns(2).HeaderText = Resources2.StringTable.GetString2(177248)
                    ' Header texts come from Localizer.GetMessage with a message number and a
                    ' text. In some headers the application name is substituted with Replace.
                    .Columns(Resources2.StringTable.GetString2(177252)).HeaderText = Localizer.GetMessage(1963, Resources2.StringTable.GetString2(177256)).Replace(Resources2.StringTable.GetString2(177260), AppState.AppName)
                    .Columns(Resources2.StringTable.GetString2(177264)).HeaderText = Localizer.GetMessage(1963, Resources2.StringTable.GetString2(177268)).Replace(Resources2.StringTable.GetString2(177272), AppState.AppName) & Resources2.StringTable.GetString2(177276) & Localizer.GetMessage(316, Resources2.StringTable.GetString2(177280))
                    .Columns(Resources2.StringTable.GetString2(177284)).HeaderText = Localizer.GetMessage(316, Resources2.StringTable.GetString2(177288))
                    .Columns(Resources2.StringTable.GetString2(177292)).HeaderText = Localizer.GetMessage(42, Resources2.StringTable.GetString2(177296))
                    .Columns(Resources2.StringTable.GetString2(177300)).HeaderText = Localizer.GetMessage(44, Resources2.StringTable.GetString2(177304))
                    .Columns(Resources2.StringTable.GetString2(177308)).HeaderText = Localizer.GetMessage(60, Resources2.StringTable.GetString2(177312))
                    .Columns(Resources2.StringTable.GetString2(177316)).HeaderText = Localizer.GetMessage(61, Resources2.StringTable.GetString2(177320))
                    .Columns(Resources2.StringTable.GetString2(177324)).HeaderText = Localizer.GetMessage(526, Resources2.StringTable.GetString2(177328))
                    .Columns(Resources2.StringTable.GetString2(177332)).HeaderText = Localizer.GetMessage(111, Resources2.StringTable.GetString2(177336))
                    .Columns(Resources2.StringTable.GetString2(177340)).HeaderText = Localizer.GetMessage(1003, Resources2.StringTable.GetString2(177344))
                    .Columns(Resources2.StringTable.GetString2(177348)).HeaderText = Localizer.GetMessage(162, Resources2.StringTable.GetString2(177352))
                    .Columns(29).HeaderText = Resources2.StringTable.GetString2(177356)
                    .Columns(30).HeaderText = Resources2.StringTable.GetString2(177360)
                    .Columns(31).HeaderText = Resources2.StringTable.GetString2(177364)
                    .Columns(32).HeaderText = Resources2.StringTable.GetString2(177368)

                    ' The header height is taken from the first visible flag column's header font
                    ' plus 10. If no flag column is visible, the header height is left unchanged.
                    For Each key In dicTemp.Keys
                        If dicTemp(key) = 1 Then
                            .ColumnHeadersHeight = .Columns(key).HeaderCell.Style.Font.Height + 10
                            Exit For
                        End If
                    Next

                    ' LoadUnitGrid runs once after the layout, and again after each re-sort and
                    ' after the sort-mode change below.
                    LoadUnitGrid()

                    ' ActiveDay is first taken from cell 2 of row 0. When _currentRoomId is
                    ' positive, it is used as a row index, and ActiveDay is read again from that
                    ' row.
                    If .RowCount > 0 Then
                        ActiveDay = .Rows(0).Cells(2).Value
                        SalesHelpers.SelectRowAndCell(dgv, _currentRoomId)
                        If _currentRoomId > 0 Then
                            ActiveDay = .Rows(_currentRoomId).Cells(2).Value
                            ' The scroll position is applied only when it is a valid row index.
                            ' For example, with 12 rows, values 0 to 11 are accepted.
                            If _failedUpdates <= .RowCount - 1 Then
                                .FirstDisplayedScrollingRowIndex = _failedUpdates
                            End If
                        End If
                        ' A saved column index above 2 is re-sorted ascending when _buildingCount
                        ' is 1 and descending when it is 2. Any other count leaves the order as it
                        ' is, but LoadUnitGrid still runs.
                        If _columnIndex > 2 Then
                            If _buildingCount = 1 Then
                                .Sort(.Columns(_columnIndex), System.ComponentModel.ListSortDirection.Ascending)
                            ElseIf _buildingCount = 2 Then
                                .Sort(.Columns(_columnIndex), System.ComponentModel.ListSortDirection.Descending)
                            End If
                            LoadUnitGrid()
                        End If
                        ' This sort runs after the one above, so when both apply, the saved
                        ' column decides the final order; ColumnSortOrder 0 or 2 sorts descending and 1
                        ' sorts ascending.
                        If AppState.ClickedColumn > 0 Then
                            If AppState.ColumnSortOrder = 0 Or AppState.ColumnSortOrder = 2 Then
                                .Sort(dgv.Columns(AppState.ClickedColumn), System.ComponentModel.ListSortDirection.Descending)
                            ElseIf AppState.ColumnSortOrder = 1 Then
                                .Sort(dgv.Columns(AppState.ClickedColumn), System.ComponentModel.ListSortDirection.Ascending)
                            End If
                            LoadUnitGrid()
                        End If
                        ' All columns become NotSortable after the sorts above are applied. Header
                        ' clicks then stop sorting the grid, but calls to Sort from code still
                        ' work.
                        If AppState.IsPrinterReady Then
                            For columnIndex = 0 To .Columns.Count - 1
                                .Columns(columnIndex).SortMode = DataGridViewColumnSortMode.NotSortable
                            Next
                            LoadUnitGrid()
                        End If
                    Else
                        ' An empty grid sets ActiveDay to -1 and skips both the selection and the
                        ' sorting.
                        ActiveDay = -1
                    End If
                    ' The context menu is updated only after the rows, the selection and ActiveDay
                    ' are final.
                    UpdateContextMenuVisibility()
                End With
                ' This call sits inside the mode 2 branch after the grid is filled. It passes the
                ' same building and floor tags, so the status collections match the grid just
                ' drawn.
                LoadUnitStatuses(CInt(tsBuilding.Tag), CInt(tabFloor.SelectedPage.Tag))
            ElseIf AppState.ConfigValue102 = 3 Then
                If _isLoadingData = False Or tabFloor.Pages.Count = 0 Then Exit Sub
                ' The grid control's name is a fixed prefix followed by the page tag. If it is not
                ' found, the styling is skipped, but _gridSortField is still cleared and _isLoaded
                ' still set to True.
                _flexGrid = DirectCast(tabFloor.SelectedPage.Controls(Resources2.StringTable.GetString2(177372) & tabFloor.SelectedPage.Tag.ToString), FlexCell.Grid)
                If IsNothing(_flexGrid) = False Then
                    With _flexGrid
                        .DefaultFont = New Font(AppState.StatusName, AppState.GridFontSize, CType(AppState.GridFontStyle, FontStyle))
                        .Visible = True
                        .BringToFront()
                    End With
                End If
                _gridSortField = ""
                _isLoaded = True
            End If
        Catch ex As Exception
            ' A failure in either mode is reported here, and the grid keeps whatever styling was
            ' applied before the failure.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(177376), ex.Message, "")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Every ribbon and report event connected to this handler does the same thing: it calls
    ''' EnforceLicense(0) and reports any exception it raises.
    ''' </summary>
    Private Sub HandleReportClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            AppState.EnforceLicense(0)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(177380), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Connects the status link labels, the three scope buttons and the report controls to their
    ''' handlers. The three scope buttons share ApplyFilterSelection. Each AddHandler adds one more
    ''' subscription, so calling this method a second time makes every handler run twice per event.
    ''' </summary>
    Private Sub SubscribeControlEvents()
        Try
            AddHandler lblAllValue.LinkClicked, AddressOf ResetFlashPosition
            AddHandler lblVacantValue.LinkClicked, AddressOf lblVacant_LinkClicked
            AddHandler lblCheckInValue.LinkClicked, AddressOf lblCheckIn_LinkClicked
            AddHandler lblDirtyValue.LinkClicked, AddressOf lblDirty_LinkClicked
            AddHandler lblBlockedValue.LinkClicked, AddressOf lblBlocked_LinkClicked
            AddHandler lblCleanedValue.LinkClicked, AddressOf lblCleaned_LinkClicked
            AddHandler lblReservedValue.LinkClicked, AddressOf lblReserved_LinkClicked

            AddHandler btnTapeChartCurentBuilding.Click, AddressOf ApplyFilterSelection
            AddHandler btnTapeChartCurrentFloor.Click, AddressOf ApplyFilterSelection
            AddHandler btnTapeChartEntirePropery.Click, AddressOf ApplyFilterSelection
            AddHandler ribbonFD.SelectedTabChanged, AddressOf HandleReportClick
            AddHandler btnUnitReportsOther.Click, AddressOf HandleReportClick
            AddHandler btnDailyReport.Click, AddressOf HandleReportClick
            AddHandler btnMonthlyReport.Click, AddressOf HandleReportClick
            AddHandler btnYearlyReport.Click, AddressOf HandleReportClick
            AddHandler btnUnitReportsOther.Click, AddressOf HandleReportClick
            AddHandler btnGuestReportsOther.Click, AddressOf HandleReportClick
            AddHandler ribbonFD.AppButtonMenuOpened, AddressOf HandleReportClick
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(177384), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Public so that each floor grid can be connected once it is created. Widths set by
    ''' RefreshFloorGrid also raise ColumnWidthChanged and reach SaveColumnSettings, and every call
    ''' to Sort raises Sorted and runs RefreshColumnNumbers.
    ''' </summary>
    Public Sub SubscribeGridEvents(ByVal _sender As DataGridView)
        Try
            AddHandler _sender.CellDoubleClick, AddressOf OnCellDoubleClick
            AddHandler _sender.ColumnHeaderMouseClick, AddressOf OnColumnHeaderMouseClick
            AddHandler _sender.ColumnWidthChanged, AddressOf SaveColumnSettings
            AddHandler _sender.Sorted, AddressOf RefreshColumnNumbers
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(177388), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' TryCast gives Nothing when sender is not a Control. Adding a handler to an event of Nothing
    ''' throws a NullReferenceException, which is caught and reported here, and no handler is
    ''' attached in that case.
    ''' </summary>
    Private Sub SubscribeInputEvents(ByVal sender As Object)
        Try
            AddHandler (TryCast(sender, Control)).MouseDown, AddressOf ShowRoomContextMenu
            AddHandler (TryCast(sender, Control)).KeyDown, AddressOf HandleBuildingKeyDown
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(177392), ex.Message, "")
        End Try
    End Sub

#End Region

End Class
