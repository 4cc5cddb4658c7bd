' Loads rows of time settings for one category into a FlexCell grid and writes the edited values
' back to the database. RenderGrid calls LoadData, which fills the shared dt field, then builds a
' header row and, for each run of rows sharing a POEID, two caption rows followed by the value
' rows. SaveGridValues walks the same grid, runs one statement per row whose hidden column 0 holds
' an id, then calls DeleteSavedRows. Every database method reuses GlobalState.DatabaseCommand and
' GlobalState.DatabaseConnection, and every method logs its exceptions and swallows them instead
' of raising them.
Imports ComponentFactory.Krypton.Toolkit
Imports App.Localization

Public Class ReportGridController
    ''' <summary>
    ''' Holds the result of the last LoadData call and is Nothing after a failed load; RenderGrid
    ''' reads it straight after loading.
    ''' </summary>
    Dim dt As DataTable
    ''' <summary>
    ''' Column 0 holds the row id, columns 1 to 7 the visible values, and columns 8 and 9 hidden
    ''' identifiers and row-kind markers; column 10 receives no text.
    ''' </summary>
    Dim columncount As Integer = 11

    Public Sub New()
    End Sub

    ''' <summary>
    ''' fg is reconfigured in place: column count, row count, locks, merges and colours are all
    ''' reset from dt. On an error the grid is left as far as it had been built.
    ''' </summary>
    Public Sub RenderGrid(ByRef fg As FlexCell.Grid, ByVal categoryid As String)

        Dim R As Integer = 0
        Dim m As Integer
        Dim i As Integer
        Dim LastPOEID As String = ""
        Dim lastr As Integer = 0

        Try

            LoadData(categoryid)

            With fg

                .SelectionMode = FlexCell.SelectionModeEnum.ByRow
                .AllowUserResizing = FlexCell.ResizeEnum.None
                .ScrollBars = FlexCell.ScrollBarsEnum.Vertical
                ' Clearing uses the grid's current size, before Cols and Rows are reset, so old
                ' text is gone even when the load failed.
                .Range(0, 0, .Rows - 1, .Cols - 1).ClearText()
                If dt Is Nothing Then Exit Sub

                .Cols = columncount
                .Column(0).visible = False
                .Column(8).visible = False
                .Column(9).visible = False

                .Column(1).Locked = False
                ' CInt throws if the stored setting is not numeric, which ends rendering through
                ' the catch below.
                lastr = CInt(DataAccess.GetStringValue(ProcessMemoryHelper.ResolveName(19884))) 'ambil settingan row

                ' The grid needs one header row, two caption rows per position and 2n-1 rows for a
                ' position with n rules, so 1 + 2N + G rows for N rules in G positions. The stored
                ' setting adds rows on top of N + 1, and the grid is never made smaller than
                ' 1 + 2N + G. For example, 3 rules in 2 positions need 9 rows.
                lastr = lastr + dt.Rows.Count + 1
                For m = 0 To dt.Rows.Count - 1
                    ' Only changes between consecutive rows count, so the query's row order
                    ' matters: POEIDs A, A, B give 2 groups, but A, B, A give 3.
                    If LastPOEID <> dt.Rows(m)("POEID") Then i = i + 1
                    LastPOEID = dt.Rows(m)("POEID")
                Next
                lastr = Math.Max(lastr, 1 + 2 * dt.Rows.Count + i)
                ' Reset so the first row of the main loop always starts a new group with its
                ' caption rows.
                LastPOEID = ""

                .Rows = lastr

                .Range(R, 1, R, .Cols - 1).Locked = False

                .Cell(R, 1).Text = GlobalState.UnitTypeText
                .Cell(R, 2).Text = ResourceHelper.GetLocalizedString(386, ProcessMemoryHelper.ResolveName(19888))
                .Cell(R, 3).Text = ResourceHelper.GetLocalizedString(466, ProcessMemoryHelper.ResolveName(19892))
                .Cell(R, 4).Text = ResourceHelper.GetLocalizedString(467, ProcessMemoryHelper.ResolveName(19896))
                .Cell(R, 5).Text = ResourceHelper.GetLocalizedString(468, ProcessMemoryHelper.ResolveName(19900))
                .Cell(R, 6).Text = ResourceHelper.GetLocalizedString(469, ProcessMemoryHelper.ResolveName(19904))
                .Cell(R, 7).Text = ResourceHelper.GetLocalizedString(470, ProcessMemoryHelper.ResolveName(19908))
                .Cell(R, 8).Text = "Her"
                .Cell(R, 9).Text = ProcessMemoryHelper.ResolveName(19916)

                .Cell(R, 1).Alignment = FlexCell.AlignmentEnum.LeftCenter
                ' The header row is locked after its captions are written, so it cannot be edited.
                .Range(R, 0, R, .Cols - 1).Locked = True

                ' Fixed-cell and grid-line colours follow the current Krypton global palette, so
                ' the grid matches the active theme.
                .BackColorFixed = KryptonManager.CurrentGlobalPalette.GetBorderColor1(ComponentFactory.Krypton.Toolkit.PaletteBorderStyle.HeaderPrimary, ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                .BackColorFixedSel = KryptonManager.CurrentGlobalPalette.GetBorderColor1(ComponentFactory.Krypton.Toolkit.PaletteBorderStyle.HeaderPrimary, ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                .GridColor = KryptonManager.CurrentGlobalPalette.GetBorderColor1(ComponentFactory.Krypton.Toolkit.PaletteBorderStyle.GridHeaderRowList, ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                .CellBorderColorFixed = KryptonManager.CurrentGlobalPalette.GetBorderColor1(ComponentFactory.Krypton.Toolkit.PaletteBorderStyle.GridHeaderColumnList, ComponentFactory.Krypton.Toolkit.PaletteState.Normal)

                ' i is reused as a column index here; the group count it held has already been
                ' used.
                For i = 0 To .Cols - 1
                    .Cell(R, i).FontBold = True
                    .Cell(R, i).BackColor = KryptonManager.CurrentGlobalPalette.GetBorderColor1(ComponentFactory.Krypton.Toolkit.PaletteBorderStyle.HeaderPrimary, ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                    .Cell(R, i).ForeColor = KryptonManager.CurrentGlobalPalette.GetContentShortTextColor1(ComponentFactory.Krypton.Toolkit.PaletteContentStyle.HeaderPrimary, ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                Next

                R = R + 1
                m = 0
                For m = 0 To dt.Rows.Count - 1

                    ' A new POEID starts a group: one merged row over columns 1 to 7 with the
                    ' group's name and colour, then a second merged caption row.
                    If LastPOEID <> dt.Rows(m)("POEID") Then
                        .Range(R, 0, R, .Cols - 1).Locked = False
                        .Range(R, 0, R, .Cols - 1).MergeCells = False

                        ' Cell (0, 0) has the header colour set in the loop above, so the caption
                        ' cells share the header background.
                        .Cell(R, 1).BackColor = .Cell(0, 0).BackColor
                        .Range(R, 1, R, 7).Merge()
                        .Cell(R, 1).Text = dt.Rows(m)(ProcessMemoryHelper.ResolveName(19924))
                        .Cell(R, 1).Alignment = FlexCell.AlignmentEnum.CenterCenter
                        .Cell(R, 1).FontBold = True
                        ' The RGBEtt value is read as a packed ARGB integer; a missing or
                        ' non-numeric value gives 0, which is fully transparent.
                        .Cell(R, 1).ForeColor = System.Drawing.Color.FromArgb(CInt(Val(dt.Rows(m)("RGBEtt"))))

                        ' The hidden columns mark the row kind: "Parent" and "Parent2" caption
                        ' rows keep their own ids in column 8, while value rows keep POEID there
                        ' and leave column 9 empty.
                        .Cell(R, 8).Text = dt.Rows(m)("VChartID")
                        .Cell(R, 9).Text = "Parent"

                        R = R + 1
                        .Range(R, 0, R, .Cols - 1).Locked = False
                        .Range(R, 0, R, .Cols - 1).MergeCells = False
                        .Cell(R, 1).BackColor = .Cell(0, 0).BackColor
                        .Cell(R, 1).FontBold = True
                        .Cell(R, 1).Alignment = FlexCell.AlignmentEnum.LeftCenter
                        .Range(R, 1, R, 7).Merge()
                        .Cell(R, 1).Text = ResourceHelper.GetLocalizedString(330, ProcessMemoryHelper.ResolveName(19940))
                        .Cell(R, 1).ForeColor = KryptonManager.CurrentGlobalPalette.GetContentShortTextColor1(ComponentFactory.Krypton.Toolkit.PaletteContentStyle.HeaderPrimary, ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                        .Cell(R, 8).Text = dt.Rows(m)("PCaptionID")
                        .Cell(R, 9).Text = "Parent2"

                    End If

                    ' Locks the row at R: the second caption row for a new group, or otherwise the
                    ' empty row left after the previous value row. That empty row becomes a locked
                    ' separator between rules of the same POEID.
                    .Range(R, 0, R, .Cols - 1).Locked = True
                    R = R + 1
                    .Range(R, 0, R, .Cols - 1).Locked = False
                    .Range(R, 1, R, .Cols - 1).MergeCells = False
                    .Range(R, 0, R, .Cols - 1).FontBold = False
                    .Range(R, 0, R, .Cols - 1).BackColor = System.Drawing.Color.White

                    ' Only value rows receive an id in column 0; SaveGridValues relies on this to
                    ' skip header, caption and separator rows.
                    .Cell(R, 0).Text = dt.Rows(m)("AttdCatID")
                    .Cell(R, 1).Text = dt.Rows(m)("Days")
                    ' Values are shown with GlobalState.DecimalFormat, and SaveGridValues reads
                    ' them back with Val.
                    .Cell(R, 2).Text = Format((dt.Rows(m)("TimeIn")), GlobalState.DecimalFormat)
                    .Cell(R, 3).Text = Format((dt.Rows(m)("TimeOut")), GlobalState.DecimalFormat)
                    .Cell(R, 4).Text = Format((dt.Rows(m)("ToleranceSTime")), GlobalState.DecimalFormat)
                    .Cell(R, 5).Text = Format((dt.Rows(m)("LateETime")), GlobalState.DecimalFormat)
                    .Cell(R, 6).Text = Format((dt.Rows(m)("TimeOutEarly")), GlobalState.DecimalFormat)
                    .Cell(R, 7).Text = Format((dt.Rows(m)("OTSTime")), GlobalState.DecimalFormat)
                    .Cell(R, 8).Text = dt.Rows(m)("POEID")
                    .Cell(R, 9).Text = ""

                    .Range(R, 2, R, 7).Alignment = FlexCell.AlignmentEnum.RightCenter
                    LastPOEID = dt.Rows(m)("POEID")
                    R = R + 1

                Next

                ' Column 1 stays unlocked while rows are written and is locked once the whole grid
                ' is filled.
                .Column(1).Locked = True

                ' When BusinessType is 2, only columns 1 and 2 stay visible.
                If GlobalState.BusinessType = 2 Then
                    .Column(3).visible = False
                    .Column(4).visible = False
                    .Column(6).visible = False
                    .Column(5).visible = False
                    .Column(7).visible = False
                End If

                ' Column 1 takes whatever width UiHelpers.GetRemainingGridWidth returns for it,
                ' less one pixel.
                .Column(1).Width = UiHelpers.GetRemainingGridWidth(fg, 1, 17) - 1

            End With
        Catch ex As SqlClient.SqlException
            ' The exception is logged and not raised again, so callers cannot tell whether
            ' rendering finished.
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally


        End Try
    End Sub

    ''' <summary>
    ''' Replaces dt with a fresh table for categoryid on each call, so results from earlier calls
    ''' are never merged in.
    ''' </summary>
    Sub LoadData(ByVal categoryid As String)

        Dim SQLQuery As String = ""
        Dim SQLAdapt As SqlClient.SqlDataAdapter
        Dim prm As SqlClient.SqlParameterCollection

        Try
            SQLQuery = ProcessMemoryHelper.ResolveName(19992)

            SQLQuery = SQLQuery & ProcessMemoryHelper.ResolveName(19996)

            SQLAdapt = New SqlClient.SqlDataAdapter()
            ' The query runs on the shared connection; Fill opens it if it is closed and returns
            ' it to closed afterwards.
            SQLAdapt.SelectCommand = New SqlClient.SqlCommand(SQLQuery, GlobalState.DatabaseConnection)
            prm = SQLAdapt.SelectCommand.Parameters

            prm.Clear()
            prm.AddWithValue(ProcessMemoryHelper.ResolveName(20000), categoryid)
            ' Only the local reference is dropped; the parameter stays on the command used by
            ' Fill.
            prm = Nothing

            ' On failure the error is logged and dt is set to Nothing, so RenderGrid only clears
            ' the grid.
            dt = New DataTable
            SQLAdapt.Fill(dt)

        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            dt = Nothing
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            dt = Nothing
        Finally


        End Try
    End Sub

    ''' <summary>
    ''' Stores categoryid through DataAccess.SaveValue, then runs one parameterised statement for
    ''' that category.
    ''' </summary>
    Sub RemoveRecord(ByVal categoryid As String)

        Dim SQLQuery As String = ""

        Try

            ' The value is stored before the statement runs, so it stays stored even if the
            ' statement fails.
            DataAccess.SaveValue(ProcessMemoryHelper.ResolveName(20004), categoryid)

            ' The shared command's text, connection, type and parameters are all overwritten here,
            ' as in every method that uses it.
            With GlobalState.DatabaseCommand

                SQLQuery = ProcessMemoryHelper.ResolveName(20008)

                .CommandText = SQLQuery
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text

                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(20012), categoryid)
                End With

                .ExecuteNonQuery()
            End With
        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Runs one statement per grid row and then DeleteSavedRows. An exception stops the remaining
    ''' rows and skips DeleteSavedRows, but statements that have already run are not undone.
    ''' </summary>
    Sub SaveGridValues(ByVal categoryid As String, ByVal fg As FlexCell.Grid) 'save per baris

        Dim SQLQuery As String = ""
        Dim R As Integer

        Try
            SQLQuery = ProcessMemoryHelper.ResolveName(20016)

            For R = 0 To fg.Rows - 1
                ' Val of an empty cell is 0, so rows without an id are skipped.
                If Val(fg.Cell(R, 0).Text) > 0 Then
                    With GlobalState.DatabaseCommand
                        .CommandText = SQLQuery
                        .Connection = GlobalState.DatabaseConnection
                        .CommandType = CommandType.Text

                        With .Parameters
                            .Clear()
                            ' Val reads only the leading number of the cell text: "7.5" gives 7.5,
                            ' and text that does not start with a digit gives 0.
                            .AddWithValue(ProcessMemoryHelper.ResolveName(20020), Val(fg.Cell(R, 2).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(20024), Val(fg.Cell(R, 3).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(20028), Val(fg.Cell(R, 4).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(20032), Val(fg.Cell(R, 5).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(20036), Val(fg.Cell(R, 6).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(20040), Val(fg.Cell(R, 7).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(20044), categoryid)
                            .AddWithValue(ProcessMemoryHelper.ResolveName(20048), Val(fg.Cell(R, 0).Text))
                        End With

                        .ExecuteNonQuery()
                    End With

                End If

            Next
            ' Reached only when every row statement has succeeded.
            DeleteSavedRows(categoryid)
        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally


        End Try
    End Sub

    ''' <summary>
    ''' Runs one statement with categoryid on the shared command. SaveGridValues calls it after all
    ''' rows are saved.
    ''' </summary>
    Sub DeleteSavedRows(ByVal categoryid As String)
        Dim SQLquery As String = ""

        Try
            SQLquery = ProcessMemoryHelper.ResolveName(20052)

            With GlobalState.DatabaseCommand
                .CommandText = SQLquery
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text

                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(20056), categoryid)
                End With

                .ExecuteNonQuery()
            End With
        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally

        End Try

    End Sub

End Class
