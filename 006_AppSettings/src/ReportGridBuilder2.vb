' Fills a FlexCell grid with a grouped report for one email address. PopulateGrid first calls
' LoadSourceTable, which runs a parameterized query and keeps the result in mTable. It then writes
' a styled caption row and walks mTable in order. Whenever the group value changes, it writes two
' summary rows before the next detail row, so rows must arrive sorted by group for each group to
' appear once. Errors in both methods are logged through GlobalState.LogError rather than thrown.
Imports System.Data.SqlClient
Imports App.Localization

Public Class ReportGridBuilder2
    ''' <summary>
    ''' Result of the last LoadSourceTable call. It stays Nothing until a call reaches its New
    ''' DataTable step, and it keeps the earlier table if a later call fails before that step.
    ''' </summary>
    Private mTable As DataTable
    ''' <summary>
    ''' Column count applied to the grid: indexes 0 through 13 exist, and only 0 to 12 are written
    ''' below.
    ''' </summary>
    Private mColumnCount As Integer = 14
    ''' <summary>
    ''' Loads the table, then redraws the grid. A failed load is logged inside LoadSourceTable, not
    ''' here. If mTable was never created, the first mTable access below throws and this method logs
    ''' that instead, leaving the grid with cleared text and the new column settings.
    ''' </summary>
    Public Sub PopulateGrid(ByRef targetGrid As FlexCell.Grid, ByVal email As String)
        ' Next grid row to write. It starts at the Integer default of 0, so the caption row is row
        ' 0, and each written row advances it by one.
        Dim gridRow As Integer
        Dim Col As Integer
        Dim Row As Integer = 0
        ' Group value of the previous detail row; a new pair of summary rows is written whenever
        ' the current row's group value differs from it.
        Dim previousGroup As String = ""
        Dim rowCount As Integer = 0

        Try
            LoadSourceTable(email)
            With targetGrid
                .SelectionMode = CType(3, FlexCell.SelectionModeEnum)
                .AllowUserResizing = CType(0, FlexCell.ResizeEnum)
                .ScrollBars = CType(2, FlexCell.ScrollBarsEnum)
                ' Clears cell text across the old grid size before the column count changes.
                .Range(0, 0, .Rows - 1, .Cols - 1).ClearText()
                .Cols = mColumnCount
                ' Columns 0 and 8 to 12 are hidden but still receive values from each row, so they
                ' carry data alongside the visible columns.
                .Column(0).Visible = False
                .Column(8).Visible = False
                .Column(9).Visible = False
                .Column(10).Visible = False
                .Column(11).Visible = False
                .Column(12).Visible = False
                ' Column 1 is unlocked while the rows are filled and locked again after the loop.
                .Column(1).Locked = False

                ' The loop fills 1 + N + 2G rows for N table rows in G groups, which is at most
                ' 1 + 3N. The count here adds N + 1 to the looked-up value and is raised to 1 + 3N
                ' when that is fewer. A non-numeric result throws on conversion.
                rowCount = DataAccess.GetStringValue(ProcessMemoryHelper.ResolveName(19256))
                ' Example: a looked-up value of 2 with 4 table rows gives Max(2 + 4 + 1, 1 + 12) =
                ' 13 rows.
                rowCount = Math.Max(rowCount + mTable.Rows.Count + 1, 1 + 3 * mTable.Rows.Count)
                .Rows = rowCount
                ' Row 0 is unlocked from column 1 while the captions are written, then fully
                ' locked once they are set.
                .Range(gridRow, 1, gridRow, .Cols - 1).Locked = False
                ' Caption row: column 1 shows the unit text, columns 2 to 7 show localized
                ' captions looked up by number together with a ResolveName text, and columns 8 to
                ' 12 show plain ResolveName text.
                .Cell(gridRow, 1).Text = GlobalState.UnitTypeText
                .Cell(gridRow, 2).Text = ResourceHelper.GetLocalizedString(386, ProcessMemoryHelper.ResolveName(19260))
                .Cell(gridRow, 3).Text = ResourceHelper.GetLocalizedString(466, ProcessMemoryHelper.ResolveName(19264))
                .Cell(gridRow, 4).Text = ResourceHelper.GetLocalizedString(467, ProcessMemoryHelper.ResolveName(19268))
                .Cell(gridRow, 5).Text = ResourceHelper.GetLocalizedString(468, ProcessMemoryHelper.ResolveName(19272))
                .Cell(gridRow, 6).Text = ResourceHelper.GetLocalizedString(469, ProcessMemoryHelper.ResolveName(19276))
                .Cell(gridRow, 7).Text = ResourceHelper.GetLocalizedString(470, ProcessMemoryHelper.ResolveName(19280))
                .Cell(gridRow, 8).Text = ProcessMemoryHelper.ResolveName(19284)
                .Cell(gridRow, 9).Text = ProcessMemoryHelper.ResolveName(19288)
                .Cell(gridRow, 10).Text = ProcessMemoryHelper.ResolveName(19292)
                .Cell(gridRow, 11).Text = ProcessMemoryHelper.ResolveName(19296)
                .Cell(gridRow, 12).Text = ProcessMemoryHelper.ResolveName(19300)
                .Cell(gridRow, 1).Alignment = CType(6, FlexCell.AlignmentEnum)
                .Range(gridRow, 0, gridRow, .Cols - 1).Locked = True
                ' Fixed-cell and grid-line colors come from the current Krypton global palette, so
                ' the grid follows the theme active at the time of the call.
                .BackColorFixed = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(50, ComponentFactory.Krypton.Toolkit.PaletteBorderStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                .BackColorFixedSel = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(50, ComponentFactory.Krypton.Toolkit.PaletteBorderStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                .GridColor = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(39, ComponentFactory.Krypton.Toolkit.PaletteBorderStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                .CellBorderColorFixed = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(38, ComponentFactory.Krypton.Toolkit.PaletteBorderStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                'en tx row change color
                For Col = 0 To .Cols - 1
                    ' Row 0 gets bold text and palette colors. Its cell (0, 0) background is later
                    ' copied into each summary row, so this loop must run before the data loop.
                    .Cell(gridRow, Col).FontBold = True
                    .Cell(gridRow, Col).BackColor = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(50, ComponentFactory.Krypton.Toolkit.PaletteBorderStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                    .Cell(gridRow, Col).ForeColor = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetContentShortTextColor1(CType(50, ComponentFactory.Krypton.Toolkit.PaletteContentStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                Next
                gridRow = gridRow + 1
                'sets the data in grid
                Row = 0
                ' With an empty table the loop body never runs and only the caption row is filled.
                For Row = 0 To mTable.Rows.Count - 1
                    If previousGroup <> mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19304)) Then
                        ' First summary row of a group: unlocked and unmerged before columns 1 to
                        ' 7 are merged into one caption cell.
                        .Range(gridRow, 0, gridRow, .Cols - 1).Locked = False
                        .Range(gridRow, 0, gridRow, .Cols - 1).MergeCells = False
                        .Cell(gridRow, 1).BackColor = .Cell(0, 0).BackColor
                        .Range(gridRow, 1, gridRow, 7).Merge()
                        ' The caption joins three fields of the current table row with two
                        ' ResolveName separators.
                        .Cell(gridRow, 1).Text = mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19308)) & ProcessMemoryHelper.ResolveName(19312) & mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19316)) & ProcessMemoryHelper.ResolveName(19320) & mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19324))
                        .Cell(gridRow, 1).Alignment = CType(10, FlexCell.AlignmentEnum)
                        .Cell(gridRow, 1).FontBold = True
                        .Cell(gridRow, 8).Text = mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19328))
                        .Cell(gridRow, 9).Text = mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19332))
                        .Cell(gridRow, 10).Text = mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19336))
                        .Cell(gridRow, 11).Text = mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19340))
                        ' Column 12 gets a fixed ResolveName text on this row, another on the
                        ' second summary row, and is blanked on detail rows.
                        .Cell(gridRow, 12).Text = ProcessMemoryHelper.ResolveName(19344)
                        gridRow = gridRow + 1
                        .Range(gridRow, 0, gridRow, .Cols - 1).Locked = False
                        .Range(gridRow, 0, gridRow, .Cols - 1).MergeCells = False
                        .Cell(gridRow, 1).BackColor = .Cell(0, 0).BackColor
                        .Cell(gridRow, 1).FontBold = True
                        .Cell(gridRow, 1).Alignment = CType(6, FlexCell.AlignmentEnum)
                        .Range(gridRow, 1, gridRow, 7).Merge()
                        ' Second summary row: a localized label in merged columns 1 to 7, and four
                        ' more fields of the same table row in columns 8 to 11.
                        .Cell(gridRow, 1).Text = ResourceHelper.GetLocalizedString(330, ProcessMemoryHelper.ResolveName(19348))
                        .Cell(gridRow, 1).ForeColor = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetContentShortTextColor1(CType(50, ComponentFactory.Krypton.Toolkit.PaletteContentStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                        .Cell(gridRow, 8).Text = mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19352))
                        .Cell(gridRow, 9).Text = mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19356))
                        .Cell(gridRow, 10).Text = mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19360))
                        .Cell(gridRow, 11).Text = mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19364))
                        .Cell(gridRow, 12).Text = ProcessMemoryHelper.ResolveName(19368)
                        ' This locks the second summary row before the detail row.
                        .Range(gridRow, 0, gridRow, .Cols - 1).Locked = True
                        gridRow = gridRow + 1
                    End If
                    ' Each detail row resets its own lock, merge, bold and background, so styles
                    ' left in a reused grid row from an earlier call do not carry over.
                    .Range(gridRow, 0, gridRow, .Cols - 1).Locked = False
                    .Range(gridRow, 1, gridRow, .Cols - 1).MergeCells = False

                    .Range(gridRow, 0, gridRow, .Cols - 1).FontBold = False
                    .Range(gridRow, 0, gridRow, .Cols - 1).BackColor = Color.White
                    ' Column 0 is hidden, so this field travels with the row without being shown.
                    .Cell(gridRow, 0).Text = mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19372))
                    .Cell(gridRow, 1).Text = mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19376))
                    ' Columns 2 to 7 pass through Format with GlobalState.DecimalFormat and are
                    ' aligned together afterwards.
                    .Cell(gridRow, 2).Text = Format(mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19380)), GlobalState.DecimalFormat)
                    .Cell(gridRow, 3).Text = Format(mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19384)), GlobalState.DecimalFormat)
                    .Cell(gridRow, 4).Text = Format(mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19388)), GlobalState.DecimalFormat)
                    .Cell(gridRow, 5).Text = Format(mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19392)), GlobalState.DecimalFormat)
                    .Cell(gridRow, 6).Text = Format(mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19396)), GlobalState.DecimalFormat)
                    .Cell(gridRow, 7).Text = Format(mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19400)), GlobalState.DecimalFormat)
                    .Cell(gridRow, 8).Text = mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19404))
                    .Cell(gridRow, 9).Text = mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19408))
                    .Cell(gridRow, 10).Text = mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19412))
                    .Cell(gridRow, 11).Text = mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19416))
                    .Cell(gridRow, 12).Text = ""
                    .Range(gridRow, 2, gridRow, 7).Alignment = CType(14, FlexCell.AlignmentEnum)

                    ' Remembered so the next row's comparison can tell whether a new group starts.
                    previousGroup = mTable.Rows(Row)(ProcessMemoryHelper.ResolveName(19420))
                    gridRow = gridRow + 1
                Next
                .Column(1).Locked = True

                ' With BusinessType 2, only column 2 of the six numeric columns stays visible; the
                ' values in columns 3 to 7 are still written.
                If GlobalState.BusinessType = 2 Then
                    .Column(3).Visible = False
                    .Column(4).Visible = False
                    .Column(6).Visible = False
                    .Column(5).Visible = False
                    .Column(7).Visible = False

                End If
                ' Column 1 width comes from UiHelpers.GetRemainingGridWidth less one, set after
                ' all visibility changes are made.
                .Column(1).Width = UiHelpers.GetRemainingGridWidth(targetGrid, 1, 17) - 1
            End With

        Catch sqlEx As SqlException
            ' Errors are logged and swallowed; the grid keeps whatever rows were written before
            ' the failure.
            GlobalState.LogError(sqlEx.Source, sqlEx.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally

        End Try

    End Sub
    'to fill the data from table
    Public Sub LoadSourceTable(ByVal Email As String)
        ' Replaces mTable with the result of one query filtered by the given email, which is
        ' passed as a command parameter.
        Dim Sql As String = ""
        Dim SqlAdapter As SqlDataAdapter
        Try
            Sql = ProcessMemoryHelper.ResolveName(19424)
            Sql = Sql + ProcessMemoryHelper.ResolveName(19428)
            ' The extra fragments, including GlobalState.PropertyUnitText placed between two of
            ' them, are added only when GlobalState.IsOptionEnabled is set.
            If GlobalState.IsOptionEnabled Then
                Sql = Sql + ProcessMemoryHelper.ResolveName(19432) + GlobalState.PropertyUnitText + ProcessMemoryHelper.ResolveName(19436)
                Sql = Sql + ProcessMemoryHelper.ResolveName(19440)
            End If
            Sql = Sql + ProcessMemoryHelper.ResolveName(19444)
            SqlAdapter = New SqlDataAdapter()
            ' Uses the shared GlobalState.DatabaseConnection; SqlDataAdapter.Fill opens it if it
            ' is closed and returns it to its earlier state.
            SqlAdapter.SelectCommand = New SqlCommand(Sql, GlobalState.DatabaseConnection)
            With SqlAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(ProcessMemoryHelper.ResolveName(19448), Email)
            End With
            ' A new table is created before Fill, so a Fill error leaves mTable empty or partly
            ' filled rather than holding the previous result.
            mTable = New DataTable
            SqlAdapter.Fill(mTable)
        Catch sqlEx As SqlException
            ' Failures are only logged; callers get no signal other than the state of mTable.
            GlobalState.LogError(sqlEx.Source, sqlEx.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally

        End Try
    End Sub
End Class
