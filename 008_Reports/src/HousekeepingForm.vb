' A housekeeping dialog that spreads units over five grids by status bucket (check-in,
' occupied-dirty, check-out, clean, vacant), lets the user move selected rows between them with
' buttons or double-clicks, and writes each changed row back on OK. Load creates statusLoader,
' builds identical columns on every grid, fills them for the building chosen in cboBuildingName
' and picks a default grid. Clicking a cell clears selection in the other four grids, and
' SetButtonState then enables the buttons that apply to the clicked grid and sets the two flags
' btnVacantDirty_Click reads. Every move copies cells 0 to 4 (unit ID, display column, status, the
' ID used for check-out checks, ARGB color) into the target grid, then removes the source rows and
' rebuilds counts and headings. Moves into dgCheckOut through btnVacantDirty first pass database
' checks per unit. SaveChanges compares each row's status column with the status its grid stands
' for and calls ExecuteUnitUpdate only for rows that differ.
Imports ELTETIX
Public Class HousekeepingForm
    ''' <summary>
    ''' Prefix joined to every HandleError context in this form, so each logged failure carries this
    ''' form's label plus a per-method suffix from the string table.
    ''' </summary>
    Private strFormName As String = Resources2.StringTable.GetString2(125132)
    ''' <summary>
    ''' False until HousekeepingForm_Load finishes. cboBuildingName_SelectedIndexChanged checks it,
    ''' so setting the combo's value in InitializeForm does not start a second LoadGrids in the
    ''' middle of setup.
    ''' </summary>
    Private bFormLoaded As Boolean
    ''' <summary>
    ''' Set only by SetButtonState. When True, btnVacantDirty_Click takes its rows from
    ''' dgOccpiedDirty, and it is tested before bCheckInActive, so it wins if both are True.
    ''' </summary>
    Private bOccupiedDirtyActive As Boolean = False
    ''' <summary>
    ''' Starts True, so before any grid is clicked btnVacantDirty_Click would read dgCheckIn.
    ''' SetButtonState sets it for dgCheckIn (True only when that grid has rows) and clears it for
    ''' dgOccpiedDirty.
    ''' </summary>
    Private bCheckInActive As Boolean = True
    Private lstControlsA As New List(Of Control)
    Private lstControlsB As New List(Of Control)

    ''' <summary>
    ''' Created in HousekeepingForm_Load before InitializeForm runs, because InitializeForm and
    ''' LoadGrids call SetupColumns and LoadUnitGrids on it. SaveChanges sends every update through
    ''' it, and FormClosed drops the reference.
    ''' </summary>
    Private statusLoader As StatusGridLoader
    Public Sub New()

        ' This call is required by the Windows Form Designer.
		InitializeComponent()

    End Sub

#Region "Form Manipulation"
    ''' <summary>
    ''' One-time setup called from HousekeepingForm_Load. It sets the title, fills and positions the
    ''' building combo, rebuilds the columns of all five grids and then loads them. Any exception is
    ''' passed to HandleError, and the form stays open with whatever was set up so far.
    ''' </summary>
    Private Sub InitializeForm()
        Try
            ' The title text comes from the string table, and a placeholder in it is replaced with
            ' AppState.AppName.
            Me.Text = Replace(Resources2.StringTable.GetString2(125392), Resources2.StringTable.GetString2(125396), AppState.AppName)

            SalesHelpers.ShowReport(cboBuildingName, False, False, False)
            ' The dialog opens on the building currently shown on the tape chart, read from the
            ' Tag of its toolbar item. The SelectedIndexChanged this raises is ignored because
            ' bFormLoaded is still False.
            cboBuildingName.SelectedValue = My.Forms.TapeChartForm.tsBuilding.Tag
            ' When AppState.Precision is 1 the combo is locked, so the grids stay on the building
            ' copied from the tape chart.
            If AppState.Precision = 1 Then
                cboBuildingName.Enabled = False
            End If


            ' Columns are cleared before SetupColumns adds them, so each grid ends up with exactly
            ' one column set. The move handlers and SaveChanges read cells 0 to 4 by position in
            ' every grid, so all five must share this layout.
            dgCheckIn.Columns.Clear()
            dgCheckOut.Columns.Clear()
            dgClean.Columns.Clear()
            dgVacant.Columns.Clear()
            dgOccpiedDirty.Columns.Clear()
            statusLoader.SetupColumns(dgCheckIn)
            statusLoader.SetupColumns(dgCheckOut)
            statusLoader.SetupColumns(dgClean)
            statusLoader.SetupColumns(dgVacant)
            statusLoader.SetupColumns(dgOccpiedDirty)
            ' Loading comes last because LoadUnitGrids fills the columns created just above.
            LoadGrids()
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125400), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Reloads all five grids for the building in cboBuildingName and refreshes the headings, the
    ''' default selection and the row colors. It runs once from InitializeForm and again on each
    ''' building change after load. The grids are not saved first, so pending moves are not written
    ''' by this path.
    ''' </summary>
    Private Sub LoadGrids()
        Try
            ' The selected building's value becomes the loader's filter. If nothing is selected,
            ' CInt(Nothing) yields 0.
            statusLoader.StatusFilter = CInt(cboBuildingName.SelectedValue)
            statusLoader.LoadUnitGrids(dgCheckIn, dgCheckOut, dgClean, dgVacant, dgOccpiedDirty)

            ' Each group heading is the grid's row count followed by a suffix from the string
            ' table; for example, 7 loaded rows give "7" followed by the suffix. The move handlers
            ' rebuild the same headings after every move, so the counts follow the grids.
            hgCheckIn.ValuesSecondary.Heading = dgCheckIn.RowCount & Resources2.StringTable.GetString2(125404)
            hgCheckOut.ValuesSecondary.Heading = dgCheckOut.RowCount & Resources2.StringTable.GetString2(125408)
            hgClean.ValuesSecondary.Heading = dgClean.RowCount & Resources2.StringTable.GetString2(125412)
            hgVacant.ValuesSecondary.Heading = dgVacant.RowCount & Resources2.StringTable.GetString2(125416)
            hgOccpiedDirty.ValuesSecondary.Heading = dgOccpiedDirty.RowCount & Resources2.StringTable.GetString2(125420)
            ' The heading joins a prefix, AppState.ReferenceDate, a middle text and the following
            ' day (ReferenceDate.AddDays(1)). Both dates use the default Date-to-String conversion
            ' of the & operator.
            hgChangeUnitStatus.ValuesSecondary.Heading = Resources2.StringTable.GetString2(125424) & AppState.ReferenceDate & Resources2.StringTable.GetString2(125428) & AppState.ReferenceDate.AddDays(1)
            ' A placeholder in the heading just built is swapped for the application name.
            ' ApplyStatusCaptions does a similar replace later during load.
            hgChangeUnitStatus.ValuesSecondary.Heading = Replace(hgChangeUnitStatus.ValuesSecondary.Heading, Resources2.StringTable.GetString2(125432), AppState.AppName)
            RefreshGridState()
            ' SelectDefaultGrid runs after the grids are filled, because it chooses the active
            ' grid from their row counts.
            SelectDefaultGrid()
            ' Colors are applied last, once every row is in place. Rows added later by the move
            ' handlers are colored by those handlers.
            SetRowColors(dgCheckIn)
            SetRowColors(dgCheckOut)
            SetRowColors(dgClean)
            SetRowColors(dgVacant)
            SetRowColors(dgOccpiedDirty)
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125436), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Colors each row's text from the integer ARGB value stored in column 4 of that row. Both
    ''' ForeColor and SelectionForeColor are set, so a selected row keeps its color instead of
    ''' taking the grid's selection color.
    ''' </summary>
    Private Sub SetRowColors(grid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        Dim iIndex = 0
        Try
            With grid
                For iIndex = 0 To .Rows.Count - 1
                    ' CInt turns the cell into a 32-bit ARGB value. For example, -16776961 is
                    ' 0xFF0000FF, an opaque blue. An empty cell gives CInt(Nothing) = 0, which is
                    ' fully transparent. Because the Try wraps the whole loop, one bad cell stops
                    ' coloring for every row after it.
                    .Rows(iIndex).DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(CInt(.Item(4, iIndex).Value))
                    .Rows(iIndex).DefaultCellStyle.SelectionForeColor = System.Drawing.Color.FromArgb(CInt(.Item(4, iIndex).Value))
                Next
            End With
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125440), ex.Message, "")
        End Try
    End Sub
    Private Sub RefreshGridState()

    End Sub

    ''' <summary>
    ''' Writes the grid contents back, one grid at a time in this order: check-out, clean, vacant,
    ''' occupied-dirty, check-in. Rows whose status column (2) already equals the grid's own status
    ''' are skipped. The others call ExecuteUnitUpdate with the unit ID from column 0 and one
    ''' positional flag that marks the target grid. The first failed update returns False at once.
    ''' Updates already sent are not undone by this method, and rows in later grids are not
    ''' processed.
    ''' </summary>
    Private Function SaveChanges() As Boolean
        Dim bIsValid As Boolean = False
        Try
            Dim iUnitID As Integer = 0
            ' Check-out grid: rows that are already VacantDirty need no update.
            For iIndex = 0 To dgCheckOut.Rows.Count - 1
                If dgCheckOut(2, iIndex).Value <> Libraries.Enumerations.gEnumUnitStatus.VacantDirty Then
                    ' Rows that were occupied (dirty or clean) set the second argument. For
                    ' example, unit 12 dragged here while OccupiedDirty calls
                    ' ExecuteUnitUpdate(12, True, False, False, False, False, False, 0).
                    If dgCheckOut(2, iIndex).Value = Libraries.Enumerations.gEnumUnitStatus.OccupiedDirty Or dgCheckOut(2, iIndex).Value = Libraries.Enumerations.gEnumUnitStatus.OccupiedClean Then
                        iUnitID = dgCheckOut(0, iIndex).Value
                        bIsValid = statusLoader.ExecuteUnitUpdate(iUnitID, True, False, False, False, False, False, 0)
                        If Not bIsValid Then
                            SaveChanges = False
                            Exit Function
                        End If
                    ElseIf dgCheckOut(2, iIndex).Value = Libraries.Enumerations.gEnumUnitStatus.VacantReady Then
                        iUnitID = dgCheckOut(0, iIndex).Value
                        bIsValid = statusLoader.ExecuteUnitUpdate(iUnitID, False, False, False, False, False, True, 0)
                        If Not bIsValid Then
                            SaveChanges = False
                            Exit Function
                        End If
                    End If
                End If
            Next
            ' Clean grid: VacantClean rows are skipped. The other rows set the third argument, and
            ' the second argument is also set when the row was occupied.
            For iIndex = 0 To dgClean.Rows.Count - 1
                If dgClean(2, iIndex).Value <> Libraries.Enumerations.gEnumUnitStatus.VacantClean Then
                    iUnitID = dgClean(0, iIndex).Value
                    If dgClean(2, iIndex).Value = Libraries.Enumerations.gEnumUnitStatus.OccupiedClean Or dgClean(2, iIndex).Value = Libraries.Enumerations.gEnumUnitStatus.OccupiedDirty Then
                        ' Example: a dgClean row with status OccupiedDirty and unit 5 calls
                        ' ExecuteUnitUpdate(5, True, True, False, False, False, False, 0). A
                        ' VacantDirty row would call it with False as the second argument.
                        bIsValid = statusLoader.ExecuteUnitUpdate(iUnitID, True, True, False, False, False, False, 0)
                    Else
                        bIsValid = statusLoader.ExecuteUnitUpdate(iUnitID, False, True, False, False, False, False, 0)
                    End If
                    If Not bIsValid Then
                        SaveChanges = False
                        Exit Function
                    End If
                End If
            Next
            ' Vacant grid: VacantReady rows are skipped. The others set the fourth argument, plus
            ' the second argument when the row was occupied.
            For iIndex = 0 To dgVacant.Rows.Count - 1
                If dgVacant(2, iIndex).Value <> Libraries.Enumerations.gEnumUnitStatus.VacantReady Then
                    iUnitID = dgVacant(0, iIndex).Value
                    If dgVacant(2, iIndex).Value = Libraries.Enumerations.gEnumUnitStatus.OccupiedClean Or dgVacant(2, iIndex).Value = Libraries.Enumerations.gEnumUnitStatus.OccupiedDirty Then
                        bIsValid = statusLoader.ExecuteUnitUpdate(iUnitID, True, False, True, False, False, False, 0)
                    Else
                        bIsValid = statusLoader.ExecuteUnitUpdate(iUnitID, False, False, True, False, False, False, 0)
                    End If
                    If Not bIsValid Then
                        SaveChanges = False
                        Exit Function
                    End If
                End If
            Next

            ' Occupied-dirty grid: any row not already OccupiedDirty sets the fifth argument only.
            ' The earlier occupied flag is not used here.
            For iIndex = 0 To dgOccpiedDirty.Rows.Count - 1
                If dgOccpiedDirty(2, iIndex).Value <> Libraries.Enumerations.gEnumUnitStatus.OccupiedDirty Then
                    iUnitID = dgOccpiedDirty(0, iIndex).Value
                    bIsValid = statusLoader.ExecuteUnitUpdate(iUnitID, False, False, False, True, False, False, 0)
                    If Not bIsValid Then
                        SaveChanges = False
                        Exit Function
                    End If
                End If
            Next

            ' Check-in grid: any row not already OccupiedClean sets the sixth argument.
            For iIndex = 0 To dgCheckIn.Rows.Count - 1
                If dgCheckIn(2, iIndex).Value <> Libraries.Enumerations.gEnumUnitStatus.OccupiedClean Then
                    iUnitID = dgCheckIn(0, iIndex).Value
                    bIsValid = statusLoader.ExecuteUnitUpdate(iUnitID, False, False, False, False, True, False, 0)
                    If Not bIsValid Then
                        SaveChanges = False
                        Exit Function
                    End If
                End If
            Next

            ' Reached only when every non-skipped row in all five grids updated without a failure.
            ' Empty grids add nothing, so five empty grids return True.
            SaveChanges = True
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125444), ex.Message, "")
            ' An exception also returns False, so btnOK_Click keeps the form open.
            SaveChanges = False
        End Try
    End Function
    ''' <summary>
    ''' Chooses which grid is treated as active after a load. dgCheckIn wins if it has rows, then
    ''' dgOccpiedDirty. Otherwise dgVacant is used even when it is empty. Selections in the other
    ''' grids are cleared and the buttons follow that grid, so the two flags read by
    ''' btnVacantDirty_Click are set here as well.
    ''' </summary>
    Private Sub SelectDefaultGrid()
        Try
            If dgCheckIn.RowCount > 0 Then
                ClearOtherSelections(dgCheckIn.Name)
                SetButtonState(dgCheckIn.Name)
            Else
                If dgOccpiedDirty.RowCount > 0 Then
                    ClearOtherSelections(dgOccpiedDirty.Name)
                    SetButtonState(dgOccpiedDirty.Name)
                Else
                    ClearOtherSelections(dgVacant.Name)
                    SetButtonState(dgVacant.Name)
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125448), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Each time the form is activated it is brought to the front of the z-order.
    ''' </summary>
    Private Sub HousekeepingForm_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub
    ''' <summary>
    ''' On close, the tape chart is refreshed according to AppState.ConfigValue102. Values 1 and 2
    ''' redraw the floor view, 3 applies pending updates, and any other value leaves the tape chart
    ''' alone. This runs for every close path, including after btnOK_Click has already redrawn the
    ''' floor view.
    ''' </summary>
    Private Sub HousekeepingForm_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            If AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2 Then
                My.Forms.TapeChartForm.RefreshFloorView()
            ElseIf AppState.ConfigValue102 = 3 Then
                My.Forms.TapeChartForm.ApplyPendingUpdates()
            End If
            ' Dropping the reference lets the loader be collected along with the form.
            If Not statusLoader Is Nothing Then
                statusLoader = Nothing
            End If
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125452), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Load sequence: mark the form as not loaded, copy the icon and chrome setting, adjust the
    ''' header padding on high-DPI screens, create statusLoader, build and fill the grids, then set
    ''' the captions. bFormLoaded becomes True only if every step succeeds, so after an exception
    ''' the building combo stays inert.
    ''' </summary>
    Private Sub HousekeepingForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            bFormLoaded = False
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome
            ' Above the 96 DPI baseline, the top header's padding is narrowed by negative values
            ' so its content fits the scaled layout.
            If Libraries.Common.GetDPI(Me) > 96.0F Then
                gbTop.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
            End If
            ' statusLoader must exist before InitializeForm, which calls SetupColumns and
            ' LoadUnitGrids on it. Reversing these two lines would raise a null reference that
            ' HandleError would catch.
            statusLoader = New StatusGridLoader
            InitializeForm()
            ' Primary headings and button captions are set only here, not in LoadGrids, so later
            ' building changes keep them.
            ApplyStatusCaptions()
            bFormLoaded = True
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125456), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Moves the selected dgOccpiedDirty rows into dgCheckIn. Also reached by double-clicking
    ''' dgOccpiedDirty. The rows are copied first, then removed from the source, and afterwards the
    ''' column widths, the colors of the target, both headings and the button state are refreshed.
    ''' </summary>
    Private Sub btnOccupiedClean_Click(sender As Object, e As System.EventArgs) Handles btnOccupiedClean.Click
        Try
            For iRowIndex As Integer = 0 To dgOccpiedDirty.RowCount - 1
                ' A row counts as selected when its column-1 cell is selected.
                If dgOccpiedDirty(1, iRowIndex).Selected = True Then
                    With dgCheckIn
                        .Rows.Add()
                        .Item(0, .RowCount - 1).Value = dgOccpiedDirty(0, iRowIndex).Value
                        .Item(1, .RowCount - 1).Value = dgOccpiedDirty(1, iRowIndex).Value
                        .Item(2, .RowCount - 1).Value = dgOccpiedDirty(2, iRowIndex).Value
                        .Item(3, .RowCount - 1).Value = dgOccpiedDirty(3, iRowIndex).Value
                        .Item(4, .RowCount - 1).Value = dgOccpiedDirty(4, iRowIndex).Value
                        ' The copied row is left unselected, so selection stays in the source grid
                        ' only, as ClearOtherSelections keeps it.
                        .Rows(.RowCount - 1).Selected = False
                    End With
                End If
            Next
            ' The upper bound is read once at loop entry, and each pass removes the first entry of
            ' the shrinking SelectedRows collection. For example, 3 selected rows give three
            ' passes that each remove SelectedRows(0).
            For iRowIndex As Integer = 0 To dgOccpiedDirty.SelectedRows.Count - 1
                dgOccpiedDirty.Rows.Remove(dgOccpiedDirty.SelectedRows(0))
            Next
            ' Column 1 is resized to fill the space left after the other columns, for both grids,
            ' because row counts change scrollbar use.
            dgCheckIn.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgCheckIn, 1, 9)
            dgOccpiedDirty.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgOccpiedDirty, 1, 9)
            SetRowColors(dgCheckIn)
            RefreshGridState()
            ' Counts are rebuilt with a localized suffix (message 269, with the string table value
            ' as default) for both grids touched by the move.
            hgOccpiedDirty.ValuesSecondary.Heading = dgOccpiedDirty.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125460))
            hgCheckIn.ValuesSecondary.Heading = dgCheckIn.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125464))

            ' Buttons follow the source grid, so they turn off when its last row has been moved.
            SetButtonState(dgOccpiedDirty.Name)
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125468), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Reverse of btnOccupiedClean_Click: moves the selected dgCheckIn rows into dgOccpiedDirty,
    ''' using the same copy, remove and refresh steps. Double-clicking dgCheckIn calls it.
    ''' </summary>
    Private Sub btnOccupiedDirty_Click(sender As Object, e As System.EventArgs) Handles btnOccupiedDirty.Click
        Try
            For iRowIndex As Integer = 0 To dgCheckIn.RowCount - 1
                If dgCheckIn(1, iRowIndex).Selected = True Then
                    With dgOccpiedDirty
                        .Rows.Add()
                        .Item(0, .RowCount - 1).Value = dgCheckIn(0, iRowIndex).Value

                        .Item(1, .RowCount - 1).Value = dgCheckIn(1, iRowIndex).Value
                        .Item(2, .RowCount - 1).Value = dgCheckIn(2, iRowIndex).Value
                        .Item(3, .RowCount - 1).Value = dgCheckIn(3, iRowIndex).Value
                        .Item(4, .RowCount - 1).Value = dgCheckIn(4, iRowIndex).Value
                        .Rows(.RowCount - 1).Selected = False
                    End With
                End If
            Next
            For iRowIndex As Integer = 0 To dgCheckIn.SelectedRows.Count - 1
                dgCheckIn.Rows.Remove(dgCheckIn.SelectedRows(0))
            Next
            dgCheckIn.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgCheckIn, 1, 9)
            dgOccpiedDirty.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgOccpiedDirty, 1, 9)
            SetRowColors(dgOccpiedDirty)
            RefreshGridState()
            hgOccpiedDirty.ValuesSecondary.Heading = dgOccpiedDirty.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125472))
            hgCheckIn.ValuesSecondary.Heading = dgCheckIn.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125476))

            SetButtonState(dgCheckIn.Name)
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125480), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Moves selected rows into dgCheckOut from dgOccpiedDirty or dgCheckIn, chosen by the flags
    ''' SetButtonState set. Each row must pass CanCheckOut and HasUnauthorizedBalance, and an extra
    ''' status update when AppState.ProgressLabel is positive. Rows that pass are copied and their
    ''' IDs collected. Those IDs are then used to remove exactly those rows from the source. Rows
    ''' whose status update failed stay in place and their unit numbers go into one warning at the
    ''' end.
    ''' </summary>
    Private Sub btnVacantDirty_Click(sender As Object, e As System.EventArgs) Handles btnVacantDirty.Click
        Try
            Dim iUnitID As Integer
            Dim iIndex = 0
            Dim arr As Array
            Dim strAddGuest As String = ""
            Dim strGuest As String = ""
            Dim bRefuse As Boolean
            Dim DeletedCR As Integer = 0
            Dim strUnitNumber As String = ""
            ' The occupied-dirty flag is tested first. If neither flag is True, no rows move, but
            ' the final message and the headings still run.
            If bOccupiedDirtyActive = True Then
                For iRowIndex As Integer = 0 To dgOccpiedDirty.RowCount - 1
                    If dgOccpiedDirty(1, iRowIndex).Selected = True Then
                        ' Column 3 supplies the ID for the database checks, while SaveChanges uses
                        ' column 0.
                        iUnitID = dgOccpiedDirty(3, iRowIndex).Value
                        ' With And, both checks run even when CanCheckOut is False, so
                        ' HasUnauthorizedBalance may still query the database and show its own
                        ' message box.
                        If CanCheckOut(iUnitID) = True And HasUnauthorizedBalance(iUnitID) = False Then
                            ' AndAlso skips UpdateCheckInStatus when Val(ProgressLabel) is 0 or
                            ' less, for example an empty or non-numeric label. In that case the
                            ' row moves without that update.
                            If Val(AppState.ProgressLabel) > 0 AndAlso UpdateCheckInStatus(iUnitID) = False Then
                                ' The unit's display value from column 1 is added to a list that
                                ' becomes one warning after both branches.
                                strUnitNumber = strUnitNumber & Resources2.StringTable.GetString2(125484) & dgOccpiedDirty(1, iRowIndex).Value
                            Else
                                dgCheckOut.Rows.Add()
                                With dgCheckOut
                                    .Item(0, .RowCount - 1).Value = dgOccpiedDirty(0, iRowIndex).Value
                                    .Item(1, .RowCount - 1).Value = dgOccpiedDirty(1, iRowIndex).Value
                                    .Item(2, .RowCount - 1).Value = dgOccpiedDirty(2, iRowIndex).Value
                                    .Item(3, .RowCount - 1).Value = dgOccpiedDirty(3, iRowIndex).Value
                                    .Item(4, .RowCount - 1).Value = dgOccpiedDirty(4, iRowIndex).Value
                                    .Rows(.RowCount - 1).Selected = False
                                End With
                                ' The accepted unit ID is appended with a separator. The list
                                ' later decides which source rows are removed.
                                strAddGuest = strAddGuest & Convert.ToString(iUnitID) & Resources2.StringTable.GetString2(125488)
                            End If
                        End If
                    End If
                Next

                ' Mid drops the final character of the collected list before it is split into the
                ' IDs of the moved rows.
                If strAddGuest.Length > 0 Then
                    strAddGuest = Mid(strAddGuest, 1, strAddGuest.Length - 1)
                    bRefuse = False
                    arr = Split(strAddGuest, Resources2.StringTable.GetString2(125492))
                    strAddGuest = ""
                    ' Each removal moves later rows up, so DeletedCR counts removals and is
                    ' subtracted from the loop index. Example: rows A, B, C with A and C accepted.
                    ' At pass 0, A is removed (DeletedCR = 1). Pass 1 checks row 0, now B, which
                    ' is not selected. Pass 2 checks row 1, now C, which is removed. The
                    ' Rows.Count - 1 bound is read once, before any removal.
                    For iRowIndex As Integer = 0 To dgOccpiedDirty.Rows.Count - 1
                        If dgOccpiedDirty.Rows.Count > 0 Then
                            If iRowIndex < DeletedCR Then
                                Exit For
                            End If
                            If dgOccpiedDirty.Rows(iRowIndex - DeletedCR).Selected = True Then
                                For x As Integer = 0 To arr.Length - 1
                                    If iRowIndex > 0 Then
                                        iIndex = iRowIndex - DeletedCR
                                    End If
                                    ' Val compares column 3 with each collected ID numerically. A
                                    ' selected row whose ID is not in the list (it failed a check)
                                    ' stays in the grid.
                                    If Val(dgOccpiedDirty(3, iIndex).Value) = Val(arr(x)) Then
                                        dgOccpiedDirty.Rows.Remove(dgOccpiedDirty.Rows(iIndex))
                                        DeletedCR += 1
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                    Next
                ElseIf strUnitNumber = "" Then
                    ' Shown when nothing moved and no status update failed. For example, every
                    ' selected unit was refused by CanCheckOut or HasUnauthorizedBalance, or
                    ' nothing was selected. Two placeholders are replaced with AppState.AppName
                    ' and AppState.ContactAddress.
                    strGuest = Localizer.GetMessage(270, Resources2.StringTable.GetString2(125496))
                    strGuest = Replace(strGuest, Resources2.StringTable.GetString2(125500), AppState.AppName)
                    strGuest = Replace(strGuest, Resources2.StringTable.GetString2(125504), AppState.ContactAddress)
                    zaldetiaMsgBox.Show(strGuest, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                ' The button state is refreshed for the source grid, so btnVacantDirty turns off
                ' once it is empty.
                SetButtonState(dgOccpiedDirty.Name)
                dgCheckOut.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgCheckOut, 1, 9)
                dgOccpiedDirty.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgOccpiedDirty, 1, 9)
            ElseIf bCheckInActive = True Then
                For iRowIndex As Integer = 0 To dgCheckIn.RowCount - 1
                    If dgCheckIn(1, iRowIndex).Selected = True Then
                        iUnitID = dgCheckIn(3, iRowIndex).Value
                        ' As above, And runs both checks for every selected row.
                        If CanCheckOut(iUnitID) = True And HasUnauthorizedBalance(iUnitID) = False Then
                            If Val(AppState.ProgressLabel) > 0 AndAlso UpdateCheckInStatus(iUnitID) = False Then
                                strUnitNumber = strUnitNumber & Resources2.StringTable.GetString2(125508) & dgCheckIn(1, iRowIndex).Value
                            Else
                                dgCheckOut.Rows.Add()
                                With dgCheckOut
                                    .Item(0, .RowCount - 1).Value = dgCheckIn(0, iRowIndex).Value
                                    .Item(1, .RowCount - 1).Value = dgCheckIn(1, iRowIndex).Value
                                    .Item(2, .RowCount - 1).Value = dgCheckIn(2, iRowIndex).Value
                                    .Item(3, .RowCount - 1).Value = dgCheckIn(3, iRowIndex).Value
                                    .Item(4, .RowCount - 1).Value = dgCheckIn(4, iRowIndex).Value
                                    .Rows(.RowCount - 1).Selected = False
                                End With
                                strAddGuest = strAddGuest & Convert.ToString(iUnitID) & Resources2.StringTable.GetString2(125512)
                            End If
                        End If
                    End If

                Next
                ' Same trim, split and offset removal as the occupied-dirty branch, applied to
                ' dgCheckIn.
                If strAddGuest.Length > 0 Then
                    strAddGuest = Mid(strAddGuest, 1, strAddGuest.Length - 1)
                    bRefuse = False
                    arr = Split(strAddGuest, Resources2.StringTable.GetString2(125516))
                    strAddGuest = ""
                    For iRowIndex As Integer = 0 To dgCheckIn.Rows.Count - 1
                        If dgCheckIn.Rows.Count > 0 Then
                            If iRowIndex < DeletedCR Then
                                Exit For
                            End If
                            If dgCheckIn.Rows(iRowIndex - DeletedCR).Selected = True Then
                                For x As Integer = 0 To arr.Length - 1
                                    If iRowIndex > 0 Then
                                        iIndex = iRowIndex - DeletedCR
                                    End If
                                    If Val(dgCheckIn(3, iIndex).Value) = Val(arr(x)) Then
                                        dgCheckIn.Rows.Remove(dgCheckIn.Rows(iIndex))
                                        DeletedCR += 1
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    Next
                ElseIf strUnitNumber = "" Then
                    ' The same warning as in the occupied-dirty branch, shown when nothing left
                    ' dgCheckIn.
                    strGuest = Localizer.GetMessage(270, Resources2.StringTable.GetString2(125520))
                    strGuest = Replace(strGuest, Resources2.StringTable.GetString2(125524), AppState.AppName)
                    strGuest = Replace(strGuest, Resources2.StringTable.GetString2(125528), AppState.ContactAddress)
                    zaldetiaMsgBox.Show(strGuest, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                SetButtonState(dgCheckIn.Name)
                dgCheckOut.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgCheckOut, 1, 9)
                dgCheckIn.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgCheckIn, 1, 9)
            End If
            ' Failed status updates from either branch appear together in one message. A closing
            ' text is appended and the same two placeholders are filled before it is shown.
            If strUnitNumber <> "" Then
                strUnitNumber = strUnitNumber & Resources2.StringTable.GetString2(125532)
                strUnitNumber = Replace(strUnitNumber, Resources2.StringTable.GetString2(125536), AppState.AppName)
                strUnitNumber = Replace(strUnitNumber, Resources2.StringTable.GetString2(125540), AppState.ContactAddress)
                zaldetiaMsgBox.Show(strUnitNumber, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' All three headings that either branch could change are rebuilt, whichever branch
            ' ran.
            hgCheckIn.ValuesSecondary.Heading = dgCheckIn.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125544))
            hgCheckOut.ValuesSecondary.Heading = dgCheckOut.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125548))
            hgOccpiedDirty.ValuesSecondary.Heading = dgOccpiedDirty.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125552))
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125556), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Moves the selected dgCheckOut rows into dgClean with the copy, remove and refresh steps of
    ''' the other buttons. dgCheckOut_DoubleClick also calls it.
    ''' </summary>
    Private Sub btnVacantClean_Click(sender As Object, e As System.EventArgs) Handles btnVacantClean.Click
        Try
            For iRowIndex As Integer = 0 To dgCheckOut.RowCount - 1
                If dgCheckOut(1, iRowIndex).Selected = True Then
                    With dgClean
                        .Rows.Add()
                        .Item(0, .RowCount - 1).Value = dgCheckOut(0, iRowIndex).Value
                        .Item(1, .RowCount - 1).Value = dgCheckOut(1, iRowIndex).Value
                        .Item(2, .RowCount - 1).Value = dgCheckOut(2, iRowIndex).Value
                        .Item(3, .RowCount - 1).Value = dgCheckOut(3, iRowIndex).Value
                        .Item(4, .RowCount - 1).Value = dgCheckOut(4, iRowIndex).Value
                        .Rows(.RowCount - 1).Selected = False
                    End With
                End If
            Next
            For iRowIndex As Integer = 0 To dgCheckOut.SelectedRows.Count - 1
                dgCheckOut.Rows.Remove(dgCheckOut.SelectedRows(0))
            Next
            dgCheckOut.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgCheckOut, 1, 9)
            dgClean.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgClean, 1, 9)
            SetRowColors(dgClean)
            RefreshGridState()
            hgCheckOut.ValuesSecondary.Heading = dgCheckOut.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125560))
            hgClean.ValuesSecondary.Heading = dgClean.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125564))
            SetButtonState(dgCheckOut.Name)
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125568), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Moves selected rows into dgVacant from dgClean and from dgCheckOut, in that order.
    ''' SetButtonState enables this button for both grids, and ClearOtherSelections normally leaves
    ''' only one of them with a selection, so usually one loop finds rows.
    ''' </summary>
    Private Sub btnVacantReady_Click(sender As Object, e As System.EventArgs) Handles btnVacantReady.Click
        Try
            For iRowIndex As Integer = 0 To dgClean.RowCount - 1
                If dgClean(1, iRowIndex).Selected = True Then
                    With dgVacant
                        .Rows.Add()
                        .Item(0, .RowCount - 1).Value = dgClean(0, iRowIndex).Value
                        .Item(1, .RowCount - 1).Value = dgClean(1, iRowIndex).Value
                        .Item(2, .RowCount - 1).Value = dgClean(2, iRowIndex).Value
                        .Item(3, .RowCount - 1).Value = dgClean(3, iRowIndex).Value
                        .Item(4, .RowCount - 1).Value = dgClean(4, iRowIndex).Value
                        .Rows(.RowCount - 1).Selected = False
                    End With
                End If
            Next

            ' Removal uses the same fixed-count loop, always taking SelectedRows(0).
            For iRowIndex As Integer = 0 To dgClean.SelectedRows.Count - 1
                dgClean.Rows.Remove(dgClean.SelectedRows(0))
            Next
            ' Second source: the check-out rows handled the same way, since SetButtonState also
            ' enables this button for dgCheckOut.
            For iRowIndex As Integer = 0 To dgCheckOut.RowCount - 1
                If dgCheckOut(1, iRowIndex).Selected = True Then
                    With dgVacant
                        .Rows.Add()
                        .Item(0, .RowCount - 1).Value = dgCheckOut(0, iRowIndex).Value
                        .Item(1, .RowCount - 1).Value = dgCheckOut(1, iRowIndex).Value
                        .Item(2, .RowCount - 1).Value = dgCheckOut(2, iRowIndex).Value
                        .Item(3, .RowCount - 1).Value = dgCheckOut(3, iRowIndex).Value
                        .Item(4, .RowCount - 1).Value = dgCheckOut(4, iRowIndex).Value
                        .Rows(.RowCount - 1).Selected = False
                    End With
                End If
            Next

            For iRowIndex As Integer = 0 To dgCheckOut.SelectedRows.Count - 1
                dgCheckOut.Rows.Remove(dgCheckOut.SelectedRows(0))
            Next
            dgCheckOut.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgCheckOut, 1, 9)
            hgCheckOut.ValuesSecondary.Heading = dgCheckOut.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125572))
            dgVacant.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgVacant, 1, 9)
            dgClean.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgClean, 1, 9)
            SetRowColors(dgVacant)
            RefreshGridState()

            hgClean.ValuesSecondary.Heading = dgClean.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125576))
            hgVacant.ValuesSecondary.Heading = dgVacant.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125580))
            ' The button state follows dgClean even when the rows came from dgCheckOut.
            SetButtonState(dgClean.Name)
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125584), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Closes without calling SaveChanges, so moves made in the grids are not written. FormClosed
    ''' still refreshes the tape chart.
    ''' </summary>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs)
        Me.Close()
    End Sub
    ''' <summary>
    ''' The form closes only after every update succeeds. On failure it stays open with the grids as
    ''' the user left them, so the save can be retried.
    ''' </summary>
    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        If SaveChanges() = True Then
            My.Forms.TapeChartForm.RefreshFloorView()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking a non-empty check-in grid performs the same move as btnOccupiedDirty, acting
    ''' on whatever rows are selected.
    ''' </summary>
    Private Sub dgCheckIn_DoubleClick(sender As System.Object, e As System.EventArgs) Handles dgCheckIn.DoubleClick
        If dgCheckIn.RowCount > 0 Then
            btnOccupiedDirty_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking a non-empty check-out grid performs the same move as btnVacantClean.
    ''' </summary>
    Private Sub dgCheckOut_DoubleClick(sender As System.Object, e As System.EventArgs) Handles dgCheckOut.DoubleClick
        If dgCheckOut.RowCount > 0 Then
            btnVacantClean_Click(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking the clean grid moves its selected rows to dgVacant through
    ''' MoveCleanToVacant. Unlike the button paths, no column resize or button refresh follows.
    ''' </summary>
    Private Sub dgClean_DoubleClick(sender As System.Object, e As System.EventArgs) Handles dgClean.DoubleClick
        If dgClean.RowCount > 0 Then
            MoveCleanToVacant(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking the vacant grid returns selected rows to dgClean, except rows whose status
    ''' is already VacantReady.
    ''' </summary>
    Private Sub dgVacant_DoubleClick(sender As System.Object, e As System.EventArgs) Handles dgVacant.DoubleClick
        If dgVacant.RowCount > 0 Then
            MoveVacantToClean(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking the occupied-dirty grid performs the same move as btnOccupiedClean.
    ''' </summary>
    Private Sub dgOccpiedDirty_DoubleClick(sender As System.Object, e As System.EventArgs) Handles dgOccpiedDirty.DoubleClick
        If dgOccpiedDirty.RowCount > 0 Then
            btnOccupiedClean_Click(sender, e)
        End If
    End Sub

    Private Sub dgClean_DragDrop(sender As System.Object, e As System.EventArgs) Handles dgClean.DragDrop

    End Sub

    Private Sub dgClean_DragEnter(sender As System.Object, e As System.EventArgs) Handles dgClean.DragEnter

    End Sub

    Private Sub dgVacant_DragDrop(sender As System.Object, e As System.EventArgs) Handles dgVacant.DragDrop

    End Sub

    Private Sub dgVacant_DragEnter(sender As System.Object, e As System.EventArgs) Handles dgVacant.DragEnter

    End Sub

    Private Sub dgOccpiedDirty_DragDrop(sender As System.Object, e As System.EventArgs) Handles dgOccpiedDirty.DragDrop

    End Sub

    Private Sub dgOccpiedDirty_DragEnter(sender As System.Object, e As System.EventArgs) Handles dgOccpiedDirty.DragEnter

    End Sub

    Private Sub dgCheckIn_DragDrop(sender As System.Object, e As System.EventArgs) Handles dgCheckIn.DragDrop

    End Sub

    ''' <summary>
    ''' Copies the selected dgCheckIn rows into dgCheckOut and removes them from dgCheckIn. Unlike
    ''' btnVacantDirty_Click, it runs no CanCheckOut, balance or status-update check per unit.
    ''' </summary>
    Private Sub MoveCheckInToCheckOut(sender As Object, e As System.EventArgs)
        Try
            For iRowIndex As Integer = 0 To dgCheckIn.RowCount - 1
                If dgCheckIn(1, iRowIndex).Selected = True Then
                    dgCheckOut.Rows.Add()
                    With dgCheckOut
                        .Item(0, .RowCount - 1).Value = dgCheckIn(0, iRowIndex).Value
                        .Item(1, .RowCount - 1).Value = dgCheckIn(1, iRowIndex).Value
                        .Item(2, .RowCount - 1).Value = dgCheckIn(2, iRowIndex).Value
                        .Item(3, .RowCount - 1).Value = dgCheckIn(3, iRowIndex).Value
                        .Item(4, .RowCount - 1).Value = dgCheckIn(4, iRowIndex).Value
                        .Rows(.RowCount - 1).Selected = False
                    End With
                End If
            Next
            For iRowIndex As Integer = 0 To dgCheckIn.SelectedRows.Count - 1
                dgCheckIn.Rows.Remove(dgCheckIn.SelectedRows(0))
            Next
            SetRowColors(dgCheckOut)
            RefreshGridState()
            hgCheckIn.ValuesSecondary.Heading = dgCheckIn.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125588))
            hgCheckOut.ValuesSecondary.Heading = dgCheckOut.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125592))
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125596), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Moves selected dgVacant rows back to dgClean, except rows whose status column is already
    ''' VacantReady. The copy loop and the removal loop apply the same test, so exactly the copied
    ''' rows are removed.
    ''' </summary>
    Private Sub MoveVacantToClean(sender As Object, e As System.EventArgs)
        Try
            For iRowIndex As Integer = 0 To dgVacant.RowCount - 1
                If dgVacant(1, iRowIndex).Selected = True Then
                    If dgVacant(2, iRowIndex).Value <> Libraries.Enumerations.gEnumUnitStatus.VacantReady Then
                        dgClean.Rows.Add()
                        With dgClean
                            .Item(0, .RowCount - 1).Value = dgVacant(0, iRowIndex).Value
                            .Item(1, .RowCount - 1).Value = dgVacant(1, iRowIndex).Value
                            .Item(2, .RowCount - 1).Value = dgVacant(2, iRowIndex).Value
                            .Item(3, .RowCount - 1).Value = dgVacant(3, iRowIndex).Value
                            .Item(4, .RowCount - 1).Value = dgVacant(4, iRowIndex).Value
                            .Rows(.RowCount - 1).Selected = False
                        End With
                    End If
                End If
            Next
            ' Removal runs from the last row to the first, so removing a row never moves the rows
            ' still to be checked.
            For iRowIndex As Integer = dgVacant.RowCount - 1 To 0 Step -1
                If dgVacant(1, iRowIndex).Selected = True Then
                    If dgVacant(2, iRowIndex).Value <> Libraries.Enumerations.gEnumUnitStatus.VacantReady Then
                        dgVacant.Rows.Remove(dgVacant.Rows(iRowIndex))
                    End If
                End If
            Next
            SetRowColors(dgClean)
            RefreshGridState()
            hgVacant.ValuesSecondary.Heading = dgVacant.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125600))
            hgClean.ValuesSecondary.Heading = dgClean.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125604))
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125608), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Copies every selected dgCheckIn row into dgClean, with no status filter, and removes the
    ''' selection from dgCheckIn.
    ''' </summary>
    Private Sub MoveCheckInToClean(sender As Object, e As System.EventArgs)
        Try
            For iRowIndex As Integer = 0 To dgCheckIn.RowCount - 1
                If dgCheckIn(1, iRowIndex).Selected = True Then
                    dgClean.Rows.Add()
                    With dgClean
                        .Item(0, .RowCount - 1).Value = dgCheckIn(0, iRowIndex).Value
                        .Item(1, .RowCount - 1).Value = dgCheckIn(1, iRowIndex).Value
                        .Item(2, .RowCount - 1).Value = dgCheckIn(2, iRowIndex).Value
                        .Item(3, .RowCount - 1).Value = dgCheckIn(3, iRowIndex).Value
                        .Item(4, .RowCount - 1).Value = dgCheckIn(4, iRowIndex).Value
                        .Rows(.RowCount - 1).Selected = False
                    End With
                End If
            Next
            For iRowIndex As Integer = 0 To dgCheckIn.SelectedRows.Count - 1
                dgCheckIn.Rows.Remove(dgCheckIn.SelectedRows(0))
            Next
            SetRowColors(dgClean)
            RefreshGridState()
            hgCheckIn.ValuesSecondary.Heading = dgCheckIn.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125612))
            hgClean.ValuesSecondary.Heading = dgClean.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125616))
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125620), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Copies every selected dgCheckIn row into dgVacant and removes them from the source, with the
    ''' same recolor and heading steps as the other moves.
    ''' </summary>
    Private Sub MoveCheckInToVacant(sender As Object, e As System.EventArgs)
        Try
            For iRowIndex As Integer = 0 To dgCheckIn.RowCount - 1
                If dgCheckIn(1, iRowIndex).Selected = True Then
                    dgVacant.Rows.Add()
                    With dgVacant
                        .Item(0, .RowCount - 1).Value = dgCheckIn(0, iRowIndex).Value
                        .Item(1, .RowCount - 1).Value = dgCheckIn(1, iRowIndex).Value
                        .Item(2, .RowCount - 1).Value = dgCheckIn(2, iRowIndex).Value
                        .Item(3, .RowCount - 1).Value = dgCheckIn(3, iRowIndex).Value
                        .Item(4, .RowCount - 1).Value = dgCheckIn(4, iRowIndex).Value
                        .Rows(.RowCount - 1).Selected = False
                    End With
                End If
            Next
            For iRowIndex As Integer = 0 To dgCheckIn.SelectedRows.Count - 1
                dgCheckIn.Rows.Remove(dgCheckIn.SelectedRows(0))
            Next
            SetRowColors(dgVacant)
            RefreshGridState()
            hgCheckIn.ValuesSecondary.Heading = dgCheckIn.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125624))
            hgVacant.ValuesSecondary.Heading = dgVacant.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125628))
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125632), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Copies the selected dgCheckOut rows into dgVacant with no status filter, then removes them
    ''' with the fixed-count SelectedRows(0) loop.
    ''' </summary>
    Private Sub MoveCheckOutToVacant(sender As Object, e As System.EventArgs)
        Try
            For iRowIndex As Integer = 0 To dgCheckOut.RowCount - 1
                If dgCheckOut(1, iRowIndex).Selected = True Then
                    dgVacant.Rows.Add()
                    With dgVacant
                        .Item(0, .RowCount - 1).Value = dgCheckOut(0, iRowIndex).Value
                        .Item(1, .RowCount - 1).Value = dgCheckOut(1, iRowIndex).Value
                        .Item(2, .RowCount - 1).Value = dgCheckOut(2, iRowIndex).Value
                        .Item(3, .RowCount - 1).Value = dgCheckOut(3, iRowIndex).Value
                        .Item(4, .RowCount - 1).Value = dgCheckOut(4, iRowIndex).Value
                        .Rows(.RowCount - 1).Selected = False
                    End With
                End If
            Next
            For iRowIndex As Integer = 0 To dgCheckOut.SelectedRows.Count - 1
                dgCheckOut.Rows.Remove(dgCheckOut.SelectedRows(0))
            Next
            SetRowColors(dgVacant)
            RefreshGridState()
            hgCheckOut.ValuesSecondary.Heading = dgCheckOut.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125636))
            hgVacant.ValuesSecondary.Heading = dgVacant.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125640))
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125644), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Moves selected dgClean rows to dgCheckIn only when their status is OccupiedClean. Selected
    ''' rows with any other status stay selected in dgClean.
    ''' </summary>
    Private Sub MoveCleanToCheckIn(sender As Object, e As System.EventArgs)
        Try
            For iRowIndex As Integer = 0 To dgClean.RowCount - 1
                If dgClean(1, iRowIndex).Selected = True Then
                    If dgClean(2, iRowIndex).Value = Libraries.Enumerations.gEnumUnitStatus.OccupiedClean Then
                        dgCheckIn.Rows.Add()
                        With dgCheckIn
                            .Item(0, .RowCount - 1).Value = dgClean(0, iRowIndex).Value
                            .Item(1, .RowCount - 1).Value = dgClean(1, iRowIndex).Value
                            .Item(2, .RowCount - 1).Value = dgClean(2, iRowIndex).Value
                            .Item(3, .RowCount - 1).Value = dgClean(3, iRowIndex).Value
                            .Item(4, .RowCount - 1).Value = dgClean(4, iRowIndex).Value
                            .Rows(.RowCount - 1).Selected = False
                        End With
                    End If
                End If
            Next
            ' The backward pass repeats the same status test, so only the rows copied above are
            ' removed.
            For iRowIndex As Integer = dgClean.RowCount - 1 To 0 Step -1
                If dgClean(1, iRowIndex).Selected = True Then
                    If dgClean(2, iRowIndex).Value = Libraries.Enumerations.gEnumUnitStatus.OccupiedClean Then
                        dgClean.Rows.Remove(dgClean.Rows(iRowIndex))
                    End If
                End If
            Next
            SetRowColors(dgCheckIn)
            RefreshGridState()
            hgClean.ValuesSecondary.Heading = dgClean.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125648))
            hgCheckIn.ValuesSecondary.Heading = dgCheckIn.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125652))
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125656), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Copies all selected dgClean rows into dgVacant and removes them. dgClean_DoubleClick calls
    ''' it.
    ''' </summary>
    Private Sub MoveCleanToVacant(sender As Object, e As System.EventArgs)
        Try
            For iRowIndex As Integer = 0 To dgClean.RowCount - 1
                If dgClean(1, iRowIndex).Selected = True Then
                    dgVacant.Rows.Add()
                    With dgVacant
                        .Item(0, .RowCount - 1).Value = dgClean(0, iRowIndex).Value
                        .Item(1, .RowCount - 1).Value = dgClean(1, iRowIndex).Value
                        .Item(2, .RowCount - 1).Value = dgClean(2, iRowIndex).Value
                        .Item(3, .RowCount - 1).Value = dgClean(3, iRowIndex).Value
                        .Item(4, .RowCount - 1).Value = dgClean(4, iRowIndex).Value
                        .Rows(.RowCount - 1).Selected = False
                    End With
                End If
            Next
            For iRowIndex As Integer = 0 To dgClean.SelectedRows.Count - 1
                dgClean.Rows.Remove(dgClean.SelectedRows(0))
            Next
            SetRowColors(dgVacant)
            RefreshGridState()
            hgClean.ValuesSecondary.Heading = dgClean.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125660))
            hgVacant.ValuesSecondary.Heading = dgVacant.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125664))
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125668), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Moves only OccupiedClean rows from dgVacant to dgCheckIn and removes them with the same
    ''' test, walking backward.
    ''' </summary>
    Private Sub MoveVacantToCheckIn(sender As Object, e As System.EventArgs)
        Try
            For iRowIndex As Integer = 0 To dgVacant.RowCount - 1
                If dgVacant(1, iRowIndex).Selected = True Then
                    If dgVacant(2, iRowIndex).Value = Libraries.Enumerations.gEnumUnitStatus.OccupiedClean Then
                        dgCheckIn.Rows.Add()
                        With dgCheckIn
                            .Item(0, .RowCount - 1).Value = dgVacant(0, iRowIndex).Value
                            .Item(1, .RowCount - 1).Value = dgVacant(1, iRowIndex).Value
                            .Item(2, .RowCount - 1).Value = dgVacant(2, iRowIndex).Value
                            .Item(3, .RowCount - 1).Value = dgVacant(3, iRowIndex).Value
                            .Item(4, .RowCount - 1).Value = dgVacant(4, iRowIndex).Value
                            .Rows(.RowCount - 1).Selected = False
                        End With
                    End If
                End If
            Next
            For iRowIndex As Integer = dgVacant.RowCount - 1 To 0 Step -1
                If dgVacant(1, iRowIndex).Selected = True Then
                    If dgVacant(2, iRowIndex).Value = Libraries.Enumerations.gEnumUnitStatus.OccupiedClean Then
                        dgVacant.Rows.Remove(dgVacant.Rows(iRowIndex))
                    End If
                End If
            Next
            SetRowColors(dgCheckIn)
            RefreshGridState()
            hgVacant.ValuesSecondary.Heading = dgVacant.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125672))
            hgCheckIn.ValuesSecondary.Heading = dgCheckIn.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125676))
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125680), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Moves selected dgVacant rows whose status is OccupiedClean or VacantDirty into dgCheckOut.
    ''' The backward removal repeats the same two-status test, so both passes handle the same rows.
    ''' </summary>
    Private Sub MoveVacantToCheckOut(sender As Object, e As System.EventArgs)
        Try
            For iRowIndex As Integer = 0 To dgVacant.RowCount - 1
                If dgVacant(1, iRowIndex).Selected = True Then
                    If dgVacant(2, iRowIndex).Value = Libraries.Enumerations.gEnumUnitStatus.OccupiedClean Or dgVacant(2, iRowIndex).Value = Libraries.Enumerations.gEnumUnitStatus.VacantDirty Then
                        dgCheckOut.Rows.Add()
                        With dgCheckOut
                            .Item(0, .RowCount - 1).Value = dgVacant(0, iRowIndex).Value
                            .Item(1, .RowCount - 1).Value = dgVacant(1, iRowIndex).Value
                            .Item(2, .RowCount - 1).Value = dgVacant(2, iRowIndex).Value
                            .Item(3, .RowCount - 1).Value = dgVacant(3, iRowIndex).Value
                            .Item(4, .RowCount - 1).Value = dgVacant(4, iRowIndex).Value
                        End With
                    End If
                End If
            Next
            For iRowIndex As Integer = dgVacant.RowCount - 1 To 0 Step -1
                If dgVacant(1, iRowIndex).Selected = True Then
                    If dgVacant(2, iRowIndex).Value = Libraries.Enumerations.gEnumUnitStatus.OccupiedClean Or dgVacant(2, iRowIndex).Value = Libraries.Enumerations.gEnumUnitStatus.VacantDirty Then
                        dgVacant.Rows.Remove(dgVacant.Rows(iRowIndex))
                    End If
                End If
            Next
            SetRowColors(dgCheckOut)
            RefreshGridState()
            hgVacant.ValuesSecondary.Heading = dgVacant.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125684))
            hgCheckOut.ValuesSecondary.Heading = dgCheckOut.RowCount & Localizer.GetMessage(269, Resources2.StringTable.GetString2(125688))
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125692), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all five grids. A mouse-down in any cell makes that grid the active one.
    ''' It reads a property of the sender whose name comes from the string table, by late binding,
    ''' and passes that string as the grid name to both helpers.
    ''' </summary>
    Private Sub Grid_CellMouseDown(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgVacant.CellMouseDown, dgClean.CellMouseDown, dgCheckOut.CellMouseDown, dgCheckIn.CellMouseDown, dgOccpiedDirty.CellMouseDown
        Try
            ClearOtherSelections(CStr(CallByName(sender, Resources2.StringTable.GetString2(125696), CallType.Get)))
            SetButtonState(CStr(CallByName(sender, Resources2.StringTable.GetString2(125700), CallType.Get)))
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125704), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Deselects every row in each grid whose Name differs from strGridName, so only one grid keeps
    ''' a selection. The button handlers then act on a single source grid. A name that matches no
    ''' grid clears all five.
    ''' </summary>
    Private Sub ClearOtherSelections(strGridName As String)
        Try
            If dgCheckIn.Name <> strGridName Then
                For iRowIndex As Integer = 0 To dgCheckIn.Rows.Count - 1
                    If dgCheckIn.Rows(iRowIndex).Selected = True Then
                        dgCheckIn.Rows(iRowIndex).Selected = False
                    End If
                Next
            End If

            If dgOccpiedDirty.Name <> strGridName Then
                For iRowIndex As Integer = 0 To dgOccpiedDirty.Rows.Count - 1
                    If dgOccpiedDirty.Rows(iRowIndex).Selected = True Then
                        dgOccpiedDirty.Rows(iRowIndex).Selected = False
                    End If
                Next
            End If

            If dgCheckOut.Name <> strGridName Then
                For iRowIndex As Integer = 0 To dgCheckOut.Rows.Count - 1
                    If dgCheckOut.Rows(iRowIndex).Selected = True Then
                        dgCheckOut.Rows(iRowIndex).Selected = False
                    End If
                Next
            End If

            If dgClean.Name <> strGridName Then
                For iRowIndex As Integer = 0 To dgClean.Rows.Count - 1
                    If dgClean.Rows(iRowIndex).Selected = True Then
                        dgClean.Rows(iRowIndex).Selected = False
                    End If
                Next
            End If

            If dgVacant.Name <> strGridName Then
                For iRowIndex As Integer = 0 To dgVacant.Rows.Count - 1
                    If dgVacant.Rows(iRowIndex).Selected = True Then
                        dgVacant.Rows(iRowIndex).Selected = False
                    End If
                Next
            End If
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125708), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Enables the buttons that apply to the named grid and sets the flags btnVacantDirty_Click
    ''' reads. Each case first disables the buttons that do not apply, then enables the rest only
    ''' when the grid has rows. A name that matches no case changes nothing.
    ''' </summary>
    Private Sub SetButtonState(strGridName As String)
        Select Case strGridName
            ' Check-in: btnOccupiedDirty and btnVacantDirty need rows. bCheckInActive follows the
            ' row count, and the occupied-dirty flag is always cleared so the check-in branch is
            ' the one used.
            Case dgCheckIn.Name
                btnVacantClean.Enabled = False
                btnOccupiedClean.Enabled = False
                btnVacantReady.Enabled = False
                If dgCheckIn.RowCount > 0 Then
                    btnOccupiedDirty.Enabled = True
                    btnVacantDirty.Enabled = True
                    bCheckInActive = True
                Else
                    btnOccupiedDirty.Enabled = False
                    btnVacantDirty.Enabled = False
                    bCheckInActive = False
                End If

                bOccupiedDirtyActive = False
            ' Check-out: with rows, both btnVacantClean and btnVacantReady are enabled, because
            ' btnVacantReady_Click also moves check-out rows. Both flags are left as they were.
            Case dgCheckOut.Name
                btnVacantDirty.Enabled = False
                btnOccupiedClean.Enabled = False
                btnOccupiedDirty.Enabled = False
                btnVacantReady.Enabled = False
                If dgCheckOut.RowCount > 0 Then
                    btnVacantClean.Enabled = True
                    btnVacantReady.Enabled = True
                Else
                    btnVacantClean.Enabled = False
                End If
            ' Clean: only btnVacantReady can apply, and only when the grid has rows.
            Case dgClean.Name
                btnOccupiedClean.Enabled = False
                btnOccupiedDirty.Enabled = False
                btnVacantDirty.Enabled = False
                btnVacantClean.Enabled = False

                If dgClean.RowCount > 0 Then
                    btnVacantReady.Enabled = True
                Else
                    btnVacantReady.Enabled = False
                End If
            ' Occupied-dirty: btnOccupiedClean and btnVacantDirty need rows. bCheckInActive is
            ' always cleared, so btnVacantDirty_Click uses this grid whenever it has rows.
            Case dgOccpiedDirty.Name
                btnOccupiedDirty.Enabled = False
                btnVacantClean.Enabled = False
                btnVacantReady.Enabled = False
                If dgOccpiedDirty.RowCount > 0 Then
                    btnOccupiedClean.Enabled = True
                    btnVacantDirty.Enabled = True
                    bOccupiedDirtyActive = True
                Else
                    btnOccupiedClean.Enabled = False
                    btnVacantDirty.Enabled = False
                    bOccupiedDirtyActive = False
                End If
                bCheckInActive = False
            ' Vacant: all buttons are disabled, then btnVacantDirty is enabled whatever the row
            ' count. The occupied-dirty flag is cleared and bCheckInActive keeps its earlier
            ' value.
            Case dgVacant.Name
                btnOccupiedClean.Enabled = False
                btnOccupiedDirty.Enabled = False
                btnVacantDirty.Enabled = False
                btnVacantClean.Enabled = False
                btnVacantReady.Enabled = False
                btnVacantDirty.Enabled = True
                bOccupiedDirtyActive = False
        End Select
    End Sub
    ''' <summary>
    ''' Asks the database whether a unit may be checked out. A stored procedure, named in the string
    ''' table, receives the unit ID, the formatted reference date and AppState.MinValue and
    ''' MaxValue, and its scalar result counts as yes when Val gives more than 0. Example: "2" gives
    ''' True, while "0" or an empty string give False. Any exception also gives False, so a failed
    ''' lookup keeps the row out of dgCheckOut.
    ''' </summary>
    Private Function CanCheckOut(iUnitID As Integer) As Boolean
        Dim strStoredProcedure As String = ""
        Dim objParameters As Dictionary(Of String, String) = Nothing
        Dim bReturn As Boolean
        Try
            strStoredProcedure = Resources2.StringTable.GetString2(125712)
            objParameters = New Dictionary(Of String, String)()
            objParameters.Clear()
            With objParameters
                .Add(Resources2.StringTable.GetString2(125716), CStr(iUnitID))
                ' The reference date is passed as text formatted by DateFormatting.FormatDate,
                ' since every parameter in this dictionary is a string.
                .Add(Resources2.StringTable.GetString2(125720), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Add(Resources2.StringTable.GetString2(125724), CStr(AppState.MinValue))
                .Add(Resources2.StringTable.GetString2(125728), CStr(AppState.MaxValue))
            End With

            If Val(DatabaseModule.ExecuteScalarString(strStoredProcedure, objParameters)) > 0 Then
                bReturn = True
            Else
                bReturn = False
            End If
        Catch ex As SqlClient.SqlException
            ' SQL errors are logged with the procedure name and the unit ID, so the failing call
            ' can be traced.
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125732), ex.Message, strStoredProcedure & Resources2.StringTable.GetString2(125736) & iUnitID)
            bReturn = False
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125740), ex.Message, "")
            bReturn = False
        Finally
            ' The parameter dictionary is emptied in Finally, on both the success and the failure
            ' path.
            If Not objParameters Is Nothing Then
                objParameters.Clear()
                objParameters = Nothing
            End If
        End Try
        Return bReturn

    End Function

    ''' <summary>
    ''' Runs a status update for one unit before it moves to check-out. A fresh GUID serves as the
    ''' session ID shared by UpdateStatus and RunStoredProcedure, tying the two calls together. The
    ''' value 1 is passed as the status argument. Returns False when RunStoredProcedure reports
    ''' failure or any exception occurs, and btnVacantDirty_Click then keeps the row and lists its
    ''' unit number.
    ''' </summary>
    Private Function UpdateCheckInStatus(iUnitID As Integer) As Boolean
        Dim bReturn As Boolean
        Dim tmpUnit As CheckInInfoLoader
        Dim strSessionID As String
        Try

            tmpUnit = Nothing
            strSessionID = ""
            tmpUnit = New CheckInInfoLoader
            strSessionID = Guid.NewGuid().ToString
            tmpUnit.UpdateStatus(iUnitID, 1, strSessionID)
            If tmpUnit.RunStoredProcedure(strSessionID) = False Then
                tmpUnit = Nothing
                Return False
            End If
            tmpUnit = Nothing
            bReturn = True
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125744), ex.Message, "")
            bReturn = False
        End Try
        Return bReturn
    End Function

    ''' <summary>
    ''' Sets the fixed captions once during load. It fills a placeholder in the status-change
    ''' headings with the application name, then gives each group header and its button one shared
    ''' AppState text. Each button's caption matches the header of the grid it moves rows into; for
    ''' example, btnOccupiedClean moves rows to dgCheckIn and shares hgCheckIn's text.
    ''' </summary>
    Private Sub ApplyStatusCaptions()
        Try
            hgChangeUnitStatus.ValuesPrimary.Heading = Replace(hgChangeUnitStatus.ValuesPrimary.Heading, Resources2.StringTable.GetString2(125748), AppState.AppName)
            hgChangeUnitStatus.ValuesSecondary.Heading = Replace(hgChangeUnitStatus.ValuesSecondary.Heading, Resources2.StringTable.GetString2(125752), AppState.AppName)
            ' Pairs: hgCheckIn with btnOccupiedClean, hgOccpiedDirty with btnOccupiedDirty,
            ' hgCheckOut with btnVacantDirty, hgClean with btnVacantClean, hgVacant with
            ' btnVacantReady.
            hgCheckIn.ValuesPrimary.Heading = AppState.ContactPhone
            hgOccpiedDirty.ValuesPrimary.Heading = AppState.ContactFaxNumber
            hgCheckOut.ValuesPrimary.Heading = AppState.ContactAddress
            hgClean.ValuesPrimary.Heading = AppState.CleanStatusText
            hgVacant.ValuesPrimary.Heading = AppState.VacantStatusText

            btnOccupiedClean.Text = AppState.ContactPhone
            btnOccupiedDirty.Text = AppState.ContactFaxNumber
            btnVacantDirty.Text = AppState.ContactAddress
            btnVacantClean.Text = AppState.CleanStatusText
            btnVacantReady.Text = AppState.VacantStatusText
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125756), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Returns True, which blocks check-out, unless two lookups agree. Two stored procedures are
    ''' called, each with the NotAuthorized status and the unit ID. The first row's value from the
    ''' first result is compared with the absolute value of the first row's value from the second.
    ''' Example: 150 and -150 match, giving False, while 150 and -100 give True. An empty result
    ''' from either query also gives True.
    ''' </summary>
    Private Function HasUnauthorizedBalance(ByVal iUnitID As Integer) As Boolean
        Dim dblResidentValue As Double
        Dim dblUnitValue As Double
        Dim strStoredProcedure As String = ""
        Dim bReturn As Boolean = False
        Dim dt As DataTable = Nothing
        Dim dtr As DataTable = Nothing
        Dim da As SqlClient.SqlDataAdapter = Nothing

        Try
            dt = New DataTable()
            dtr = New DataTable()
            strStoredProcedure = Resources2.StringTable.GetString2(125760)

            da = New SqlClient.SqlDataAdapter()
            ' Both adapters use the shared AppState.DbConnection. Fill opens a closed connection
            ' for the call and closes it again, and leaves an already open one open.
            da.SelectCommand = New SqlClient.SqlCommand(strStoredProcedure, AppState.DbConnection)
            With da.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(125764), Libraries.Enumerations.gEnumAuthorizeStatus.NotAuthorized)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(125768), iUnitID)
            End With

            da.Fill(dt)
            da.Dispose()

            strStoredProcedure = Resources2.StringTable.GetString2(125772)

            da = New SqlClient.SqlDataAdapter()
            da.SelectCommand = New SqlClient.SqlCommand(strStoredProcedure, AppState.DbConnection)
            With da.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(125776), Libraries.Enumerations.gEnumAuthorizeStatus.NotAuthorized)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(125780), iUnitID)
            End With

            da.Fill(dtr)
            da.Dispose()

            ' Both queries must return a row before any comparison. Otherwise the unit is treated
            ' as blocked.
            If dt.Rows.Count > 0 And dtr.Rows.Count > 0 Then
                ' A DBNull value counts as 0 on either side, so two null values compare equal and
                ' do not block.
                If IsDBNull(dt.Rows(0).Item(Resources2.StringTable.GetString2(125784))) Then
                    dblResidentValue = 0
                Else
                    dblResidentValue = Val(dt.Rows(0).Item(Resources2.StringTable.GetString2(125788)))
                End If
                If IsDBNull(dtr.Rows(0).Item(Resources2.StringTable.GetString2(125792))) Then
                    dblUnitValue = 0
                Else
                    ' Only the second value is made positive, so its sign does not affect the
                    ' match. The first value is compared as returned.
                    dblUnitValue = Math.Abs(Val(dtr.Rows(0).Item(Resources2.StringTable.GetString2(125796))))
                End If
                ' The values must be exactly equal as Doubles to allow check-out.
                If dblResidentValue = dblUnitValue Then
                    bReturn = False
                Else
                    bReturn = True
                End If
            Else
                bReturn = True
            End If
            ' The warning is shown only when the comparison blocks. On the exception paths below,
            ' the unit is blocked without this message and the error goes to HandleError instead.
            If bReturn Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(299, Resources2.StringTable.GetString2(125800)) & Resources2.StringTable.GetString2(125804) & Localizer.GetMessage(300, Resources2.StringTable.GetString2(125808)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            HasUnauthorizedBalance = bReturn

        Catch ex As SqlClient.SqlException
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125812), ex.Message, "")
            ' A database error blocks the unit, so failures never let a row into dgCheckOut.
            HasUnauthorizedBalance = True

        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125816), ex.Message, "")
            HasUnauthorizedBalance = True
        Finally
            If Not dt Is Nothing Then
                dt = Nothing
            End If
            If Not dtr Is Nothing Then
                dtr = Nothing
            End If
            If Not da Is Nothing Then
                da = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reloads the grids for the newly chosen building once loading has finished. Moves made before
    ''' the change are not saved by this path.
    ''' </summary>
    Private Sub cboBuildingName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBuildingName.SelectedIndexChanged
        Try
            ' Ignores the change raised while InitializeForm sets the combo's value, before the
            ' grids are ready.
            If bFormLoaded = False Then Exit Sub
            LoadGrids()
        Catch ex As Exception
            AppState.HandleError(strFormName & Resources2.StringTable.GetString2(125820), ex.Message, "")
        End Try
    End Sub

#End Region

End Class
