' Loads the rows for one record into a FlexCell grid and writes single values back to the
' database. FillGrid builds a query from string-table fragments plus the record id and an optional
' filter id. It fills a DataTable kept in _ds, binds that table's default view to the grid, then
' hides, locks and sizes columns and styles the header row. The Table property exposes the same
' DataTable, so it holds data only after FillGrid runs or a caller sets it. SaveValue runs a
' parameterised command over AppState.DbConnection, and both methods report errors through
' AppState.HandleError with _path as a prefix.
Imports FlexCell
Imports ComponentFactory.Krypton.Toolkit

Public Class GridLoader4

    ''' <summary>
    ''' Prefix for every error location passed to HandleError, so reports from this class can be
    ''' told apart.
    ''' </summary>
    Private _path As String = Resources2.StringTable.GetString2(84180)

    Private _ds As DataTable

    Public Property Table() As DataTable
        Get
            Return _ds
        End Get
        Set(ByVal value As DataTable)
            _ds = value
        End Set
    End Property

    Public Sub FillGrid(ByVal grid As Grid, ByVal recordId As Integer, ByVal filterId As Integer)
        Dim da As SqlClient.SqlDataAdapter
        Dim sqlcmd As String = ""
        Dim filter As String = ""
        da = Nothing

        Try

            sqlcmd = Resources2.StringTable.GetString2(84184)

            ' The record id is always appended, so the query is limited to one record.
            filter = filter & Resources2.StringTable.GetString2(84188) & CStr(recordId) & Resources2.StringTable.GetString2(84192)
            If filter <> "" Then
                ' A filterId of 0 adds no condition and -1 appends a fixed clause. Any other
                ' value, for example 7, is inserted as the text "7" between two fragments.
                If filterId <> 0 Then
                    If filterId <> -1 Then
                        filter = filter & Resources2.StringTable.GetString2(84196) & CStr(filterId) & Resources2.StringTable.GetString2(84200)
                    Else
                        filter = filter & Resources2.StringTable.GetString2(84204)
                    End If
                End If
            Else
                If filterId <> 0 Then
                    If filterId <> -1 Then
                        filter = filter & Resources2.StringTable.GetString2(84208) & CStr(filterId) & Resources2.StringTable.GetString2(84212)
                    Else
                        filter = filter & Resources2.StringTable.GetString2(84216)
                    End If
                End If
            End If

            sqlcmd = sqlcmd + filter
            ' The closing fragment is added after the filter, so it must stay last.
            sqlcmd = sqlcmd + Resources2.StringTable.GetString2(84220)

            da = New SqlClient.SqlDataAdapter(sqlcmd, AppState.DbConnection)

            ' A fresh table replaces any earlier one, so Table reflects only the latest load.
            _ds = New DataTable
            da.Fill(_ds)
            da.Dispose()

            With grid
                ' The old binding is dropped before the row and column counts are set for the new
                ' table.
                .DataSource = Nothing
                .SelectionMode = SelectionModeEnum.ByRow
                .AllowUserResizing = ResizeEnum.None
                .ScrollBars = ScrollBarsEnum.Vertical
                ' Row 0 is the header row, so 12 data rows need 13 grid rows.
                .Rows = _ds.Rows.Count + 1
                .Cols = _ds.Columns.Count + 1
                ' Blocking new rows in the view keeps the bound grid from offering an empty entry
                ' row.
                _ds.DefaultView.AllowNew = False
                .SetDataBinding(_ds.DefaultView)

                ' These indexes assume the query's column order, so changing the selected columns
                ' shifts which ones are hidden, locked or widened.
                .Column(0).Visible = False
                .Column(1).Visible = False
                .Column(4).Visible = False
                .Column(2).Locked = True
                .Column(3).Width = SalesHelpers.CalculateRemainingWidth(grid, 3, 14) - 1

                .BackColorFixed = KryptonManager.CurrentGlobalPalette.GetBorderColor1(PaletteBorderStyle.HeaderDockActive, PaletteState.Normal)
                .BackColorFixedSel = AppState.BackColorPrimary
                .GridColor = KryptonManager.CurrentGlobalPalette.GetBorderColor1(PaletteBorderStyle.GridHeaderColumnSheet, PaletteState.Normal)
                .CellBorderColorFixed = KryptonManager.CurrentGlobalPalette.GetBorderColor1(PaletteBorderStyle.GridHeaderColumnList, PaletteState.Normal)

                ' Only header row 0 is styled, across every column including the hidden ones.
                For index As Integer = 0 To .Cols - 1
                    .Cell(0, index).FontBold = True
                    .Cell(0, index).BackColor = AppState.BackColorPrimary
                    .Cell(0, index).ForeColor = AppState.ColorHighlight
                Next

                .Cell(0, 2).Text = AppState.AppName + Resources2.StringTable.GetString2(84224)
                .Cell(0, 3).Text = AppState.AppName + Resources2.StringTable.GetString2(84228)
            End With

        Catch ex As SqlClient.SqlException
            ' Only SQL errors pass the query text to HandleError, so the failing statement can be
            ' seen. Other errors pass an empty string.
            AppState.HandleError(_path + Resources2.StringTable.GetString2(84232), ex.Message, sqlcmd)
        Catch ex As Exception
            AppState.HandleError(_path + Resources2.StringTable.GetString2(84236), ex.Message, "")
        Finally
            ' This releases the adapter when the Try leaves early, for example when Fill throws.
            If Not da Is Nothing Then
                da.Dispose()
                da = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes value for the record id. Failures are reported through HandleError and return False,
    ''' so the caller can tell whether the save succeeded.
    ''' </summary>
    Public Function SaveValue(ByVal id As Integer, ByVal value As String) As Boolean
        Dim cmd As SqlClient.SqlCommand

        Try
            Dim sqlquery As String

            ' The value is rewritten only when it contains the first fragment, and this happens
            ' before it is bound as a parameter.
            If InStr(1, value, Resources2.StringTable.GetString2(84240)) > 0 Then
                value = Replace(value, Resources2.StringTable.GetString2(84244), Resources2.StringTable.GetString2(84248))
            End If

            sqlquery = Resources2.StringTable.GetString2(84252)

            cmd = New SqlClient.SqlCommand

            With cmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sqlquery
                .Connection = AppState.DbConnection
                ' Both values are bound as parameters, so the text is not spliced into the
                ' command.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(84256), value)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(84260), id)

                .ExecuteNonQuery()
            End With
            Return True

        Catch ex As Exception
            AppState.HandleError(_path + Resources2.StringTable.GetString2(84264), ex.Message, "")
            Return False
        Finally

            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If
            cmd = Nothing

        End Try
    End Function

End Class
