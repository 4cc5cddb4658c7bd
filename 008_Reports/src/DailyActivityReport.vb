' Builds a day-by-day activity grid in a FlexCell control: a list of items down the left side and
' one column per day across the top. FillGridValues is the entry point. On a full build it clears
' the grid, then calls LoadGridRows to create the item rows and a closing totals row, and then
' BuildDateHeader to lay out the date columns. It then fetches a table from UnitTypeInventory and
' writes each matching value at the cell where an item's key meets a date. The row keys stored in
' column 0 Tag by LoadGridRows are what tie the fetched values to rows, and the last grid row is
' always treated as the totals row. Errors in every method go to AppState.HandleError with the
' shared prefix and are not re-thrown.
Imports System.Data.SqlClient
Partial Public Class DailyActivityReport
    ''' <summary>
    ''' Loaded once in the constructor and put in front of every message passed to
    ''' AppState.HandleError.
    ''' </summary>
    Private _errorPrefix As String
    ''' <summary>
    ''' Integer-to-integer map filled by the constructor from a query, through
    ''' DatabaseModule.LoadIntDictionary.
    ''' </summary>
    Private _columnMap As Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' When True, FillGridValues clears and refills only the data cells and keeps the headers, row
    ''' labels and layout from the last full build.
    ''' </summary>
    Private _refreshOnly As Boolean
    ''' <summary>
    ''' These cache tables are fields, so the same references are handed to
    ''' UnitTypeInventory.GetDataTable on every fill of this instance.
    ''' </summary>
    Private _cacheTotals As DataTable
    Private _cacheUnits As DataTable
    Private _cacheDays As DataTable
    Private _cacheDetails As DataTable
    Private _extraCounts As DataTable
    Private _cacheCosts As DataTable
    Private _priceTable As DataTable
    Private _helper As TreeNode2
    Private _activeDepth As Integer
    Private _columnFlags As Dictionary(Of Integer, Boolean)
    Private _keyedTable1 As DataTable
    Private _keyedTable2 As DataTable
    Private _keyedTable3 As DataTable
    Private _adjustTable As DataTable
    Private _auditTable As DataTable
    Private _balanceTable As DataTable
    Private _cacheRates As DataTable
    Private _cacheOrders As DataTable

    ''' <summary>
    ''' Win32 call: passing a window handle stops that window from repainting, and passing
    ''' IntPtr.Zero releases the lock again.
    ''' </summary>
    Private Declare Auto Function LockWindowUpdate Lib "user32.dll" (ByVal hWnd As IntPtr) As Integer

    ''' <summary>
    ''' sql starts empty so that, if reading the query text itself fails, the error handler receives
    ''' an empty string rather than Nothing.
    ''' </summary>
    Public Sub New()
        Me._errorPrefix = Resources2.StringTable.GetString2(18232)
        Me._columnMap = New Dictionary(Of Integer, Integer)
        Me._refreshOnly = False
        Me._helper = New TreeNode2
        Dim sql As String
        sql = String.Empty
        Try
            sql = Resources2.StringTable.GetString2(18236)
            ' A failed load is only reported, and the object is still created with an empty or
            ' partly filled map.
            DatabaseModule.LoadIntDictionary(sql, Me._columnMap)
        Catch exception1 As Exception
            AppState.HandleError((Me._errorPrefix & Resources2.StringTable.GetString2(18240)), exception1.Message, sql)
        End Try
    End Sub

    Public Property RefreshOnly As Boolean
        Get
            Return Me._refreshOnly
        End Get
        Set(ByVal value As Boolean)
            Me._refreshOnly = value
        End Set
    End Property

    ''' <summary>
    ''' Sizes and labels one column per day from startDate over AppState.VisibleColumns days,
    ''' starting at column 2, the first one after the two fixed columns.
    ''' </summary>
    Public Sub BuildDateHeader(ByRef ctrl As FlexCell.Grid, ByVal startDate As Date)
        Dim firstDate As Date
        Dim currentDate As Date
        Dim column As Integer
        Dim columnWidth As Integer
        Dim fixedWidth As Integer
        Dim sql As String = String.Empty
        Try
            firstDate = startDate
            currentDate = firstDate
            ' The grid is resized to exactly the day columns plus the fixed ones, so columns left
            ' over from a wider earlier layout are removed.
            ctrl.Cols = (AppState.VisibleColumns + ctrl.FixedCols)
            column = 2
            ctrl.Cell(0, column).FontBold = False
            ctrl.Cell(0, column).ForeColor = AppState.ColorHighlight
            ctrl.Cell(1, column).FontBold = False
            ctrl.Cell(1, column).ForeColor = AppState.ColorHighlight
            Dim index As Integer
            Dim lastFixed As Integer = 1
            ' Adds up the widths of fixed columns 0 and 1 so the day columns can share the rest of
            ' the control's width.
            Do While (index <= lastFixed)
                fixedWidth = (fixedWidth + ctrl.Column(index).Width)
                index += 1
            Loop
            ' For example, a control width of 800, fixed widths of 80 + 70 and 7 visible days give
            ' (800 - 150) / 7 = 92.86, which CInt turns into 93 per day column.
            columnWidth = CInt((ctrl.Width - fixedWidth) / CDbl(AppState.VisibleColumns))
            ' The loop runs VisibleColumns times, through startDate + VisibleColumns - 1, so
            ' column number and date move forward in step.
            Do While (currentDate <= firstDate.AddDays(CDbl(AppState.VisibleColumns - 1)))
                ctrl.Column(column).Width = CShort(columnWidth)
                ctrl.Column(column).Alignment = FlexCell.AlignmentEnum.CenterCenter
                ' The header text format depends on how many days are visible. The 7 and 14 day
                ' layouts build a longer label, while 21, 28 and any other count show only the day
                ' number.
                Select Case AppState.VisibleColumns
                    Case 7
                        ctrl.Cell(0, column).Text = (Format(currentDate, Resources2.StringTable.GetString2(18244)) & Resources2.StringTable.GetString2(18248) & Format(currentDate.Day, Resources2.StringTable.GetString2(18252)) & Resources2.StringTable.GetString2(18256) & Right(CStr(Year(currentDate)), 2))
                        ' The Tag joins the four-digit year, the month and the day, so each column
                        ' keeps its date in a form that does not depend on the displayed text.
                        ctrl.Cell(0, column).Tag = ((Right(CStr(Year(currentDate)), 4) & Format(currentDate.Month, Resources2.StringTable.GetString2(18260))) & Format(currentDate.Day, Resources2.StringTable.GetString2(18264)))
                        ctrl.Cell(1, column).Text = Format(currentDate, Resources2.StringTable.GetString2(18268))
                        Exit Select
                    Case 14
                        ctrl.Cell(0, column).Text = (Format(currentDate, Resources2.StringTable.GetString2(18272)) & Resources2.StringTable.GetString2(18276) & Format(currentDate.Day, Resources2.StringTable.GetString2(18280)))
                        ctrl.Cell(0, column).Tag = ((Right(CStr(Year(currentDate)), 4) & Format(currentDate.Month, Resources2.StringTable.GetString2(18284))) & Format(currentDate.Day, Resources2.StringTable.GetString2(18288)))
                        ctrl.Cell(1, column).Text = Format(currentDate, Resources2.StringTable.GetString2(18292))
                        Exit Select
                    Case 21
                        ctrl.Cell(0, column).Text = Format(currentDate.Day, Resources2.StringTable.GetString2(18296))
                        ctrl.Cell(0, column).Tag = ((Right(CStr(Year(currentDate)), 4) & Format(currentDate.Month, Resources2.StringTable.GetString2(18300))) & Format(currentDate.Day, Resources2.StringTable.GetString2(18304)))
                        ctrl.Cell(1, column).Text = Format(currentDate, Resources2.StringTable.GetString2(18308))
                        Exit Select
                    Case 28
                        ctrl.Cell(0, column).Text = Format(currentDate.Day, Resources2.StringTable.GetString2(18312))
                        ctrl.Cell(0, column).Tag = ((Right(CStr(Year(currentDate)), 4) & Format(currentDate.Month, Resources2.StringTable.GetString2(18316))) & Format(currentDate.Day, Resources2.StringTable.GetString2(18320)))
                        ' With 28 or more columns, only the first character of the formatted date
                        ' goes in row 1, to keep the narrow columns readable.
                        ctrl.Cell(1, column).Text = Left(Format(currentDate, Resources2.StringTable.GetString2(18324)), 1)
                        Exit Select
                    Case Else
                        ctrl.Cell(0, column).Text = Format(currentDate.Day, Resources2.StringTable.GetString2(18328))
                        ctrl.Cell(0, column).Tag = ((Right(CStr(Year(currentDate)), 4) & Format(currentDate.Month, Resources2.StringTable.GetString2(18332))) & Format(currentDate.Day, Resources2.StringTable.GetString2(18336)))
                        ctrl.Cell(1, column).Text = Left(Format(currentDate, Resources2.StringTable.GetString2(18340)), 1)
                        Exit Select
                End Select
                ' Weekday with Sunday as the first day gives 1 to 7, and subtracting 1 makes it an
                ' index of 0 to 6 into AppState.CodeSource. Days whose entry matches the resource
                ' string are shown in red.
                If (CStr(AppState.CodeSource(Weekday(currentDate, FirstDayOfWeek.Sunday) - 1)) = Resources2.StringTable.GetString2(18344)) Then
                    ctrl.Cell(0, column).ForeColor = Color.Red
                    ctrl.Cell(1, column).ForeColor = Color.Red
                Else
                    ctrl.Cell(0, column).ForeColor = AppState.ColorHighlight
                    ctrl.Cell(1, column).ForeColor = AppState.ColorHighlight
                End If
                ctrl.Cell(0, column).Font = New Font(Resources2.StringTable.GetString2(18348), 8.25!, FontStyle.Regular)
                ctrl.Cell(1, column).Font = New Font(Resources2.StringTable.GetString2(18352), 8.25!, FontStyle.Regular)
                ' The column for AppState.ReferenceDate gets a white background and bold text in
                ' both header rows.
                If (currentDate = AppState.ReferenceDate) Then
                    ctrl.Cell(0, column).BackColor = Color.White
                    ctrl.Cell(1, column).BackColor = Color.White
                    ctrl.Cell(0, column).FontBold = True
                    ctrl.Cell(1, column).FontBold = True
                End If
                column = (column + 1)
                currentDate = currentDate.AddDays(1)
            Loop
        Catch exception1 As Exception
            AppState.HandleError((Me._errorPrefix & Resources2.StringTable.GetString2(18356)), exception1.Message, sql)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the fixed header cells and one grid row per record returned by the row query, then
    ''' adds a final row with the sum of one record column.
    ''' </summary>
    Public Sub LoadGridRows(ByRef ctrl As FlexCell.Grid)
        Dim adapter As SqlDataAdapter
        Dim table As DataTable = Nothing
        Dim total As Integer
        Dim sql As String = String.Empty
        total = 0
        adapter = Nothing
        Try
            Try
                ctrl.Column(0).Width = 80
                With ctrl
                    ' MessageCatalog.GetText is given an id and a fallback text, and Replace then
                    ' puts AppState.AppName in place of a marker string.
                    .Cell(1, 0).Text = Replace(MessageCatalog.GetText(1963, Resources2.StringTable.GetString2(18360)), Resources2.StringTable.GetString2(18364), AppState.AppName)
                    .Cell(1, 0).FontBold = True
                    .Cell(1, 0).Alignment = FlexCell.AlignmentEnum.CenterCenter
                    .Cell(0, 1).Text = MessageCatalog.GetText(5, Resources2.StringTable.GetString2(18368))
                    .Cell(0, 1).FontBold = True
                    .Cell(0, 1).Alignment = FlexCell.AlignmentEnum.CenterCenter
                    .Cell(1, 1).Text = Replace(MessageCatalog.GetText(6, Resources2.StringTable.GetString2(18372)), Resources2.StringTable.GetString2(18376), AppState.AppName)
                    .Cell(1, 1).FontBold = True
                    .Cell(1, 1).Alignment = FlexCell.AlignmentEnum.CenterCenter
                    .Cell(0, 0).ForeColor = AppState.ColorHighlight
                    .Cell(1, 1).ForeColor = AppState.ColorHighlight
                    .Cell(0, 1).ForeColor = AppState.ColorHighlight
                    .Cell(1, 0).ForeColor = AppState.ColorHighlight
                End With
                sql = Resources2.StringTable.GetString2(18380)
                table = New DataTable
                adapter = New SqlDataAdapter(sql, AppState.DbConnection)
                adapter.Fill(table)
                ' One extra row is added beyond the records and the fixed rows for the totals
                ' line. With 5 records and 2 fixed rows, Rows becomes 8, records go in rows 2 to
                ' 6, and row 7 holds the total.
                ctrl.Rows = ((table.Rows.Count + ctrl.FixedRows) + 1)
                Dim source As DataTable = table
                Dim row As Integer = 2
                Dim lastRow As Integer = (table.Rows.Count + 1)
                Do While (row <= lastRow)
                    ctrl.Row(row).Height = 19
                    ctrl.Cell(row, 0).ForeColor = AppState.ColorHighlight
                    ctrl.Cell(row, 1).ForeColor = AppState.ColorHighlight
                    If AppState.UseCategoryColors Then
                        ' When category colours are on, a record column is read as an ARGB integer
                        ' for the label colour, which replaces the default just set above.
                        ctrl.Cell(row, 0).ForeColor = Color.FromArgb(CInt(source.Rows((row - 2)).Item(Resources2.StringTable.GetString2(18384))))
                    Else
                        ctrl.Cell(row, 0).ForeColor = AppState.ColorHighlight
                    End If
                    ctrl.Cell(row, 0).Alignment = FlexCell.AlignmentEnum.LeftCenter
                    ctrl.Cell(row, 0).Text = CStr(source.Rows((row - 2)).Item(Resources2.StringTable.GetString2(18388)))
                    ' The key is converted to Integer and back to a string, so the Tag always
                    ' holds a plain whole number. FillGridValues reads this Tag with Val to look
                    ' up values.
                    ctrl.Cell(row, 0).Tag = CStr(CInt(source.Rows((row - 2)).Item(Resources2.StringTable.GetString2(18392))))
                    ctrl.Cell(row, 1).Alignment = FlexCell.AlignmentEnum.CenterCenter
                    ctrl.Cell(row, 1).Text = CStr(source.Rows((row - 2)).Item(Resources2.StringTable.GetString2(18396)))
                    ' The value is turned into a string and then into an Integer, so a null or
                    ' non-numeric value throws here and the whole load ends in the error handler.
                    total = (total + CInt(CStr(source.Rows((row - 2)).Item(Resources2.StringTable.GetString2(18400)))))
                    row += 1
                Loop
                source = Nothing
                ' After the loop, row is one past the last record, which is the totals row. With
                ' an empty result it is row 2, and the total shows 0.
                ctrl.Row(row).Height = 19
                ctrl.Cell(row, 0).ForeColor = AppState.ColorHighlight
                ctrl.Cell(row, 0).ForeColor = Color.Black
                ctrl.Cell(row, 0).Alignment = FlexCell.AlignmentEnum.LeftCenter
                ctrl.Cell(row, 0).Text = Resources2.StringTable.GetString2(18404)
                ctrl.Cell(row, 0).Tag = Resources2.StringTable.GetString2(18408)
                ctrl.Cell(row, 0).FontBold = True
                ctrl.Cell(row, 1).ForeColor = AppState.ColorHighlight
                ctrl.Cell(row, 1).Alignment = FlexCell.AlignmentEnum.CenterCenter
                ctrl.Cell(row, 1).Text = total.ToString()
                ctrl.Cell(row, 1).FontBold = True
            Catch exception1 As Exception
                AppState.HandleError((Me._errorPrefix & Resources2.StringTable.GetString2(18412)), exception1.Message, sql)
            End Try
        Finally
            ' Only the local references are cleared here. The grid keeps everything that was
            ' written into it.
            table = Nothing
            If (Not adapter Is Nothing) Then
                adapter = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills the day cells for the date range that starts at startDate. If currentOnly is set,
    ''' values are shown only for AppState.ReferenceDate. displayMode is passed to the inventory
    ''' query and also turns the value colour blue when it equals 1.
    ''' </summary>
    Public Sub FillGridValues(ByRef ctrl As FlexCell.Grid, ByVal startDate As Date, ByVal currentOnly As Boolean, ByVal displayMode As Integer)
        ' Repainting is locked before any change and released in the Finally block, so the grid
        ' does not flicker while it is rebuilt, even if an error occurs.
        LockWindowUpdate(ctrl.Handle)
        Dim endDate As Date
        Dim currentDate As Date
        Dim result As DataTable = Nothing
        Try
            Try
                ctrl.AutoRedraw = False
                ctrl.Locked = False
                ctrl.BoldFixedCell = False
                ' A full build wipes the whole grid and rebuilds rows before columns. LoadGridRows
                ' sets the row count that BuildDateHeader's formatting depends on.
                If Not Me._refreshOnly Then
                    ctrl.BackColorFixed = AppState.BackColorPrimary
                    ctrl.BackColorFixedSel = AppState.BackColorSecondary
                    ctrl.GridColor = AppState.BorderColorPrimary
                    ctrl.CellBorderColorFixed = AppState.BorderColorSecondary
                    ctrl.Range(0, 0, (ctrl.Rows - 1), (ctrl.Cols - 1)).ClearAll()
                    Me.LoadGridRows(ctrl)
                    Me.BuildDateHeader(ctrl, startDate)
                Else
                    ' On a refresh, only the area from row 2 and column 2 onward is cleared, so
                    ' the existing date headers must already match startDate.
                    ctrl.Range(2, 2, (ctrl.Rows - 1), (ctrl.Cols - 1)).ClearAll()
                    ctrl.Range(2, 2, (ctrl.Rows - 1), (ctrl.Cols - 1)).Locked = False
                End If
                ' Same last date as BuildDateHeader: startDate plus VisibleColumns minus 1.
                endDate = startDate.AddDays(CDbl(AppState.VisibleColumns - 1))
                Dim inventory As ELTETIX.Libraries.UnitTypeInventory = New ELTETIX.Libraries.UnitTypeInventory
                With inventory
                    .ApplicationName = AppState.AppTitle
                    .DatabaseConnection = AppState.DbConnection
                    .MaxDate = AppState.ReferenceDate
                    .WorkingDate = AppState.LastBusinessDate
                    result = .GetDataTable(startDate, endDate, currentOnly, displayMode, 0, Me._cacheTotals, Me._cacheDetails, Me._cacheDays, Me._cacheUnits, Me._cacheCosts, Me._cacheRates, Me._cacheOrders)
                End With
                inventory = Nothing
                ' keys(0) is the formatted date and keys(1) is the row key. This order has to
                ' match the primary key of the result table for Rows.Find.
                Dim keys(1) As Object
                ' VB sizes this array with an upper bound of ctrl.Cols, so every grid column index
                ' can be used as a slot for that day's sum.
                Dim totals(ctrl.Cols) As Integer
                Dim col As Integer
                Dim found As DataRow
                ' The loop also passes over the last row, and its text for each day column is then
                ' overwritten by the totals pass below.
                For row As Integer = 2 To ctrl.Rows - 1
                    keys(1) = Val(ctrl.Cell(row, 0).Tag)
                    col = 2
                    currentDate = startDate
                    Do While (currentDate <= endDate)
                        keys(0) = DateFormatting.FormatDate(CStr(currentDate), False, True, True)
                        ' DataRowCollection.Find needs a primary key on the result table. If no
                        ' record matches the key, the cell is left empty and nothing is added to
                        ' the total.
                        found = result.Rows.Find(keys)
                        If (Not found Is Nothing) Then
                            ' The displayed value and the amount added to the column total come
                            ' from separately named result columns. In currentOnly mode, only the
                            ' reference date's column counts toward the total.
                            If (Not currentOnly Or (currentDate.Date = AppState.ReferenceDate)) Then
                                ctrl.Cell(row, col).Text = CStr(found.Item(Resources2.StringTable.GetString2(18416)))
                                totals(col) = CInt(totals(col) + found.Item(Resources2.StringTable.GetString2(18420)))
                                If ((displayMode = 1) Or currentOnly) Then
                                    ctrl.Cell(row, col).ForeColor = Color.Blue
                                End If
                            Else
                                ' In currentOnly mode, a date other than the reference date that
                                ' still has a match shows placeholder text instead of its value.
                                ctrl.Cell(row, col).Text = Resources2.StringTable.GetString2(18424)
                                ctrl.Cell(row, col).ForeColor = Color.Blue
                            End If
                        End If
                        col += 1
                        currentDate = currentDate.AddDays(1)
                    Loop
                Next
                ' Writes the per-day sums into the last grid row, using the same currentOnly rules
                ' as the data cells.
                col = 2
                currentDate = startDate
                Do While (currentDate <= endDate)
                    If (Not currentOnly Or (currentDate.Date = AppState.ReferenceDate)) Then
                        ctrl.Cell((ctrl.Rows - 1), col).Text = CStr(totals(col))
                        If ((displayMode = 1) Or currentOnly) Then
                            ctrl.Cell((ctrl.Rows - 1), col).ForeColor = Color.Blue
                        End If
                    Else
                        ctrl.Cell((ctrl.Rows - 1), col).Text = Resources2.StringTable.GetString2(18428)
                        ctrl.Cell((ctrl.Rows - 1), col).ForeColor = Color.Blue
                    End If
                    ctrl.Cell((ctrl.Rows - 1), col).FontBold = True
                    col += 1
                    currentDate = currentDate.AddDays(1)
                Loop
                ' The grid is locked again only when filling succeeds. After an error it stays
                ' editable, as set at the start.
                ctrl.Locked = True
            Catch exception1 As Exception
                AppState.HandleError((Me._errorPrefix & Resources2.StringTable.GetString2(18432)), exception1.Message, String.Empty)
            End Try
        Finally
            result = Nothing
            ' Redraw is turned back on and forced in every case, because AutoRedraw was switched
            ' off before the update began.
            ctrl.AutoRedraw = True
            ctrl.Refresh()
            LockWindowUpdate(IntPtr.Zero)
        End Try
    End Sub

End Class
