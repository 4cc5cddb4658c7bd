' Loads a keyed report from the database, lays it out in a FlexCell grid, and writes edited values
' back. LoadData runs a parameterised query and stores the result in reportTable, which FillGrid
' reads right away to build the rows. Each unit gets a heading row and a summary row, and each
' activity gets an editable row. SaveGridValues reads the six value columns of each activity row,
' updates them per row, then calls ExecuteUpdateForKey once for the key. Every database method
' shares GlobalState.DatabaseCommand and GlobalState.DatabaseConnection, and each one logs and
' swallows its own exceptions.
Imports App.Localization

Public Class GridReportLoader

    ''' <summary>
    ''' Only LoadData assigns this table, and only after Fill succeeds. If a load fails, FillGrid
    ''' reads the table from an earlier load, or Nothing, in which case the first Rows access throws
    ''' and the generic handler logs it.
    ''' </summary>
    Dim reportTable As System.Data.DataTable
    ''' <summary>
    ''' The grid has columns 0 to 13. Column 0 holds the row id that SaveGridValues reads. Columns 2
    ''' to 7 hold the six month values, and columns 8 to 13 are hidden carriers of extra row data.
    ''' </summary>
    Dim columnCount As Int32 = 14

    Public Sub FillGrid(ByRef grid As FlexCell.Grid, _
                       ByVal key As String)
        Dim dataRowIndex As Int32
        Dim totalRows As Int32
        Dim gridRow As Int32 = 0
        Dim colIndex As Int32
        Dim strUnit As String = ""
        totalRows = 0


        Try

            ' The data is loaded inside the same Try block, so a query failure is logged by
            ' LoadData and the layout continues with whatever reportTable holds.
            Call LoadData(key)

            With grid

                .SelectionMode = FlexCell.SelectionModeEnum.ByRow

                .AllowUserResizing = FlexCell.ResizeEnum.flexResizeNone

                .ScrollBars = FlexCell.ScrollBarsEnum.Both
                ' Text is cleared over the old dimensions before Cols and Rows change, so no stale
                ' text survives in cells the new layout keeps.
                .Range(0, 0, .Rows - 1, .Cols - 1).ClearText()
                .Cols = columnCount
                .Column(0).Visible = False
                .Column(8).Visible = False
                .Column(9).Visible = False
                .Column(10).Visible = False
                .Column(11).Visible = False
                .Column(12).Visible = False
                .Column(13).Visible = False
                .Column(1).Locked = False


                ' CInt throws on a non-numeric stored value, and the generic handler below logs it
                ' before any rows are built.
                totalRows = CInt(DataAccess.GetStringValue(ProcessMemoryHelper.ResolveName(18552)))

                ' The grid needs one header row plus rows for every unit heading, unit summary and
                ' activity. Each data row moves gridRow on twice, at the lock step and after the
                ' activity row, and each unit group adds one more. The stored count read above is
                ' added on top. For example, a stored 10, 25 data rows and 3 units give 64.
                Dim countUnit As String = ""
                For dataRowIndex = 0 To reportTable.Rows.Count - 1
                    ' countUnit starts as an empty string, so a first row with an empty Unit_Name
                    ' is not counted as a new group. This matches the strUnit test in the fill
                    ' loop, which keeps the row count and the rows actually written in step.
                    If countUnit <> reportTable.Rows(dataRowIndex)("Unit_Name") Then totalRows = totalRows + 1
                    countUnit = CStr(reportTable.Rows(dataRowIndex).Item("Unit_Name"))
                Next
                totalRows = totalRows + 2 * reportTable.Rows.Count + 1

                .Rows = totalRows
                ' The header row must be unlocked for its text to be set. It is locked again once
                ' the labels are written.
                .Range(gridRow, 1, gridRow, .Cols - 1).Locked = False

                .Cell(gridRow, 1).Text = GlobalState.UnitTypeText
                .Cell(gridRow, 2).Text = ResourceHelper.GetLocalizedString(386, ProcessMemoryHelper.ResolveName(18556))
                .Cell(gridRow, 3).Text = ResourceHelper.GetLocalizedString(480, ProcessMemoryHelper.ResolveName(18560))
                .Cell(gridRow, 4).Text = ResourceHelper.GetLocalizedString(481, ProcessMemoryHelper.ResolveName(18564))
                .Cell(gridRow, 5).Text = ResourceHelper.GetLocalizedString(482, ProcessMemoryHelper.ResolveName(18568))
                .Cell(gridRow, 6).Text = ResourceHelper.GetLocalizedString(483, ProcessMemoryHelper.ResolveName(18572))
                .Cell(gridRow, 7).Text = ResourceHelper.GetLocalizedString(484, ProcessMemoryHelper.ResolveName(18576))

                ' These labels sit over the hidden columns 8 to 13 and are not shown to the user.
                .Cell(gridRow, 8).Text = "User"
                .Cell(gridRow, 9).Text = "Date"
                .Cell(gridRow, 10).Text = "Kosong1"
                .Cell(gridRow, 11).Text = "Kosong2"
                .Cell(gridRow, 12).Text = "Kosong3"
                .Cell(gridRow, 13).Text = "ItemId"
                .Cell(gridRow, 1).Alignment = FlexCell.AlignmentEnum.MiddleCenter

                .Range(gridRow, 0, gridRow, .Cols - 1).Locked = True

                .BackColorFixed = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(ComponentFactory.Krypton.Toolkit.PaletteBorderStyle.HeaderPrimary, ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                .BackColorFixedSel = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(ComponentFactory.Krypton.Toolkit.PaletteBorderStyle.HeaderPrimary, ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                .GridColor = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(ComponentFactory.Krypton.Toolkit.PaletteBorderStyle.GridBackgroundSheet, ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                .CellBorderColorFixed = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(ComponentFactory.Krypton.Toolkit.PaletteBorderStyle.GridHeaderSheet, ComponentFactory.Krypton.Toolkit.PaletteState.Normal)

                ' Bolding and colouring cell by cell also sets cell (0, 0), whose background
                ' colour later unit rows copy.
                For colIndex = 0 To .Cols - 1

                    .Cell(gridRow, colIndex).FontBold = True
                    .Cell(gridRow, colIndex).BackColor = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(ComponentFactory.Krypton.Toolkit.PaletteBorderStyle.HeaderPrimary, ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                    .Cell(gridRow, colIndex).ForeColor = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetContentShortTextColor1(ComponentFactory.Krypton.Toolkit.PaletteContentStyle.HeaderPrimary, ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                Next

                ' Data begins at row 1, below the single header row.
                gridRow = gridRow + 1

                dataRowIndex = 0

                For dataRowIndex = 0 To reportTable.Rows.Count - 1
                    ' A group starts whenever Unit_Name differs from the previous row's. Rows must
                    ' arrive ordered by unit, or the same unit gets a second heading.
                    If strUnit <> reportTable.Rows(dataRowIndex)("Unit_Name") Then
                        .Range(gridRow, 0, gridRow, .Cols - 1).Locked = False
                        .Range(gridRow, 0, gridRow, .Cols - 1).MergeCells = False
                        .Cell(gridRow, 1).BackColor = .Cell(0, 0).BackColor
                        ' Columns 1 to 7 merge so the heading text spans the visible value
                        ' columns.
                        .Range(gridRow, 1, gridRow, 7).Merge()
                        ' The heading joins three fields of the current row with two separators,
                        ' all resolved by name at run time.
                        .Cell(gridRow, 1).Text = reportTable.Rows(dataRowIndex).Item(ProcessMemoryHelper.ResolveName(18608)) & ProcessMemoryHelper.ResolveName(18612) & reportTable.Rows(dataRowIndex).Item(ProcessMemoryHelper.ResolveName(18616)) & ProcessMemoryHelper.ResolveName(18620) & reportTable.Rows(dataRowIndex).Item(ProcessMemoryHelper.ResolveName(18624))
                        .Cell(gridRow, 1).Alignment = FlexCell.AlignmentEnum.LeftMiddle

                        .Cell(gridRow, 1).FontBold = True

                        .Cell(gridRow, 8).Text = CStr(reportTable.Rows(dataRowIndex).Item("LoginId"))
                        .Cell(gridRow, 9).Text = CStr(reportTable.Rows(dataRowIndex).Item("Tgl_"))
                        .Cell(gridRow, 10).Text = CStr(reportTable.Rows(dataRowIndex).Item("Kecamatan_Id"))
                        .Cell(gridRow, 11).Text = CStr(reportTable.Rows(dataRowIndex).Item("Kecamatan_Display"))
                        .Cell(gridRow, 12).Text = CStr(reportTable.Rows(dataRowIndex).Item("Desa_Id"))
                        ' This marker in hidden column 13 identifies a unit heading row. Column 0
                        ' stays empty on this row, so SaveGridValues skips it.
                        .Cell(gridRow, 13).Text = "KEGIATAN1"

                        ' The summary row follows the heading directly. The lock step below then
                        ' locks it and moves on to the activity row.
                        gridRow = gridRow + 1
                        .Range(gridRow, 0, gridRow, .Cols - 1).Locked = False
                        .Range(gridRow, 0, gridRow, .Cols - 1).MergeCells = False
                        .Cell(gridRow, 1).BackColor = .Cell(0, 0).BackColor
                        .Cell(gridRow, 1).FontBold = True

                        .Cell(gridRow, 1).Alignment = FlexCell.AlignmentEnum.MiddleCenter
                        .Range(gridRow, 1, gridRow, 7).Merge()
                        .Cell(gridRow, 1).Text = ResourceHelper.GetLocalizedString(330, ProcessMemoryHelper.ResolveName(18652))

                        .Cell(gridRow, 1).ForeColor = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetContentShortTextColor1(ComponentFactory.Krypton.Toolkit.PaletteContentStyle.HeaderPrimary, ComponentFactory.Krypton.Toolkit.PaletteState.Normal)

                        ' The summary row's hidden columns take the unit totals from the first
                        ' data row of the group.
                        .Cell(gridRow, 8).Text = CStr(reportTable.Rows(dataRowIndex).Item("Jumlah_Pengungsi_Bantuan"))
                        .Cell(gridRow, 9).Text = CStr(reportTable.Rows(dataRowIndex).Item("Jumlah_Jiwa"))
                        .Cell(gridRow, 10).Text = CStr(reportTable.Rows(dataRowIndex).Item("Jumlah_Jiwa_Bantuan"))
                        .Cell(gridRow, 11).Text = CStr(reportTable.Rows(dataRowIndex).Item("Jumlah_Jiwa_Rusak"))
                        .Cell(gridRow, 12).Text = CStr(reportTable.Rows(dataRowIndex).Item("Luas_Tanah"))
                        .Cell(gridRow, 13).Text = "KEGIATAN2"

                    End If

                    ' For a new unit this locks the summary row. For a later row of the same unit
                    ' it locks a spacer row that stays empty. This is why each data row costs two
                    ' grid rows.
                    .Range(gridRow, 0, gridRow, .Cols - 1).Locked = True
                    gridRow = gridRow + 1

                    ' An activity row is unlocked so its value columns can be edited. Its style is
                    ' reset because earlier heading rows may have left bold text and colours on
                    ' these cells.
                    .Range(gridRow, 0, gridRow, .Cols - 1).Locked = False
                    .Range(gridRow, 1, gridRow, .Cols - 1).MergeCells = False
                    .Range(gridRow, 0, gridRow, .Cols - 1).FontBold = False
                    .Range(gridRow, 0, gridRow, .Cols - 1).BackColor = Color.White

                    ' This id in hidden column 0 is what SaveGridValues uses to pick and identify
                    ' the rows it writes back.
                    .Cell(gridRow, 0).Text = CStr(reportTable.Rows(dataRowIndex).Item("Kegiatan_Id"))
                    .Cell(gridRow, 1).Text = CStr(reportTable.Rows(dataRowIndex).Item("Kegiatan_Dis"))
                    ' The values are shown with GlobalState.DecimalFormat and later read back with
                    ' Val. Val stops at the first character it cannot parse, so "1,234.50" is read
                    ' as 1.
                    .Cell(gridRow, 2).Text = Format(reportTable.Rows(dataRowIndex).Item("Jumlah_Agustus"), GlobalState.DecimalFormat)
                    .Cell(gridRow, 3).Text = Format(reportTable.Rows(dataRowIndex).Item("Jumlah_September"), GlobalState.DecimalFormat)
                    .Cell(gridRow, 4).Text = Format(reportTable.Rows(dataRowIndex).Item("Jumlah_Oktober"), GlobalState.DecimalFormat)
                    .Cell(gridRow, 5).Text = Format(reportTable.Rows(dataRowIndex).Item("Jumlah_Nopember"), GlobalState.DecimalFormat)
                    .Cell(gridRow, 6).Text = Format(reportTable.Rows(dataRowIndex).Item("Jumlah_Desember"), GlobalState.DecimalFormat)
                    .Cell(gridRow, 7).Text = Format(reportTable.Rows(dataRowIndex).Item("Jumlah_Januari"), GlobalState.DecimalFormat)

                    .Cell(gridRow, 8).Text = CStr(reportTable.Rows(dataRowIndex).Item("LoginId"))
                    .Cell(gridRow, 9).Text = CStr(reportTable.Rows(dataRowIndex).Item("Tgl_"))
                    .Cell(gridRow, 10).Text = CStr(reportTable.Rows(dataRowIndex).Item("Kecamatan_Id"))
                    .Cell(gridRow, 11).Text = CStr(reportTable.Rows(dataRowIndex).Item("Kecamatan_Display"))
                    .Cell(gridRow, 12).Text = CStr(reportTable.Rows(dataRowIndex).Item("Desa_Id"))
                    .Cell(gridRow, 13).Text = ""

                    .Range(gridRow, 2, gridRow, 7).Alignment = FlexCell.AlignmentEnum.RightMiddle


                    ' The current unit is remembered only after the row is written, so the next
                    ' row's comparison at the group test sees it.
                    strUnit = CStr(reportTable.Rows(dataRowIndex).Item("Unit_Name"))


                    gridRow = gridRow + 1

                Next


                ' Locking column 1 after all rows are built makes activity and heading names
                ' read-only. Columns 2 to 7 stay editable on activity rows.
                .Column(1).Locked = True

                ' With BusinessType 2, only the first month column (column 2) remains visible.
                If GlobalState.BusinessType = 2 Then

                    .Column(3).Visible = False
                    .Column(4).Visible = False
                    .Column(6).Visible = False
                    .Column(5).Visible = False
                    .Column(7).Visible = False
                End If

                .Column(1).Width = UiHelpers.GetRemainingGridWidth(grid, 1, 17) - 1

            End With

        Catch sqlex As SqlClient.SqlException
            ' After an error the grid stays partly filled as far as the loop got.
            GlobalState.LogError(sqlex.Source, sqlex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        Finally

        End Try

    End Sub

    Public Sub LoadData(ByVal key As String)

        Dim Versi As String
        Dim sFullQueryAddColumn As String = ""

        Dim DataAdapter As SqlClient.SqlDataAdapter

        Versi = ""

        Try

            ' The query text is assembled from strings resolved by name. The key is bound as a
            ' parameter and never concatenated in.
            sFullQueryAddColumn = ProcessMemoryHelper.ResolveName(18736)

            ' When the option is on, two more fragments are appended, with
            ' GlobalState.PropertyUnitText substituted into one of them through Replace.
            If GlobalState.IsOptionEnabled Then
                Versi = Replace(ProcessMemoryHelper.ResolveName(18740), ProcessMemoryHelper.ResolveName(18744), GlobalState.PropertyUnitText)
                sFullQueryAddColumn = sFullQueryAddColumn & ProcessMemoryHelper.ResolveName(18748)
                sFullQueryAddColumn = sFullQueryAddColumn & ProcessMemoryHelper.ResolveName(18752) & Versi & ProcessMemoryHelper.ResolveName(18756)
                Versi = Replace(ProcessMemoryHelper.ResolveName(18760), ProcessMemoryHelper.ResolveName(18764), GlobalState.PropertyUnitText)
            End If

            sFullQueryAddColumn = sFullQueryAddColumn & ProcessMemoryHelper.ResolveName(18768)

            DataAdapter = New SqlClient.SqlDataAdapter

            DataAdapter.SelectCommand = New SqlClient.SqlCommand(sFullQueryAddColumn, GlobalState.DatabaseConnection)
            With DataAdapter.SelectCommand.Parameters
                ' Clearing first keeps the parameter list to exactly the one key value.
                .Clear()
                .AddWithValue(ProcessMemoryHelper.ResolveName(18772), key)
            End With

            Dim loadedTable As New System.Data.DataTable()
            ' Filling a fresh table and assigning it afterwards means a failed Fill leaves
            ' reportTable as it was.
            DataAdapter.Fill(loadedTable)
            reportTable = loadedTable

        Catch sqlex As SqlClient.SqlException
            GlobalState.LogError(sqlex.Source, sqlex.Message, "")

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub

    Public Sub DeleteRecord(ByVal key As String)
        Dim sqlQuery As String

        Try

            ' The key is stored through DataAccess.SaveValue before the delete runs, and even if
            ' the statement then fails.
            DataAccess.SaveValue(ProcessMemoryHelper.ResolveName(18776), key)

            sqlQuery = ProcessMemoryHelper.ResolveName(18780)

            ' The command object is shared, so text, type, connection and parameters are all reset
            ' on every use before executing.
            With GlobalState.DatabaseCommand

                .CommandText = sqlQuery
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection

                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(18784), key)

                .ExecuteNonQuery()

            End With

        Catch sqlex As SqlClient.SqlException
            GlobalState.LogError(sqlex.Source, sqlex.Message, "")

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try

    End Sub

    Public Sub SaveGridValues(ByVal key As String, ByVal grid As FlexCell.Grid)

        Dim sqlQuery As String
        Dim i As Int32

        Try

            sqlQuery = ProcessMemoryHelper.ResolveName(18788)

            ' Each row is checked, including the header, heading and summary rows. Only rows whose
            ' column 0 parses to a positive number are written. For example, a row with "12" in
            ' column 0 and "3.5" in column 2 sends 12 as the row id and 3.5 as the first value.
            For i = 0 To grid.Rows - 1
                If Val(grid.Cell(i, 0).Text) > 0 Then

                    With GlobalState.DatabaseCommand

                        .CommandText = sqlQuery
                        .CommandType = CommandType.Text
                        .Connection = GlobalState.DatabaseConnection

                        With .Parameters
                            .Clear()
                            ' Six values come from columns 2 to 7, followed by the key and the row
                            ' id. Empty or non-numeric cells go through Val as 0.
                            .AddWithValue(ProcessMemoryHelper.ResolveName(18792), Val(grid.Cell(i, 2).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(18796), Val(grid.Cell(i, 3).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(18800), Val(grid.Cell(i, 4).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(18804), Val(grid.Cell(i, 5).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(18808), Val(grid.Cell(i, 6).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(18812), Val(grid.Cell(i, 7).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(18816), key)
                            .AddWithValue(ProcessMemoryHelper.ResolveName(18820), Val(grid.Cell(i, 0).Text))

                        End With

                        .ExecuteNonQuery()

                    End With

                End If

            Next

            ' This runs only after every row updated without an exception. An error in the loop
            ' jumps to the handlers, so rows already written stay written and this call is
            ' skipped.
            Call ExecuteUpdateForKey(key)

        Catch sqlex As SqlClient.SqlException
            GlobalState.LogError(sqlex.Source, sqlex.Message, "")

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Runs one statement for the key on the shared command. SaveGridValues calls it after its row
    ''' updates, and it can also be called on its own.
    ''' </summary>
    Public Sub ExecuteUpdateForKey(ByVal key As String)

        Dim sqlQuery As String
        Try


            sqlQuery = ProcessMemoryHelper.ResolveName(18824)

            With GlobalState.DatabaseCommand

                .CommandText = sqlQuery
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection

                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(18828), key)

                .ExecuteNonQuery()

            End With

        Catch sqlex As SqlClient.SqlException
            GlobalState.LogError(sqlex.Source, sqlex.Message, "")

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try

    End Sub

End Class
