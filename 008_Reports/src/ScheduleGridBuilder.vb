' Builds and paints a FlexCell grid with unit lines as rows and one column per visible day.
' BuildReportTable turns a query into a table with one row per grid line. FormatHeaders lays out
' the label columns and unit or floor rows from that table, and FillDateHeaders writes the day
' columns from column 4 onward. RenderGrid loads assignment, unit-type and reservation data for
' the window, folds it into an intermediate table and draws merged, coloured spans over the day
' columns, then optionally fills rates and per-floor counts. Cell tags written by the layout steps
' (IDs in columns 0 to 2, date keys in row 0) are what RenderGrid matches against, so layout must
' run before painting. The setter methods must be called before BuildReportTable or RenderGrid to
' take effect, and each method reports its own errors to AppState.HandleError without rethrowing.
Imports System.Data.SqlClient
Imports FlexCell
Imports ELTETIX.Libraries.Enumerations

''' <summary>
''' Holds per-instance settings (display mode, filtered view, selected units) and two colour
''' lookups; a caller sets these through the setter methods and then asks the instance to build the
''' row table or render the grid.
''' </summary>
Public Class ScheduleGridBuilder

    ''' <summary>
    ''' Prefix joined to the error context in most HandleError calls below; the handlers in
    ''' CheckUnitAssignmentWithUnitTypeIfDateRangeIsOverlap, FillCalendar, RenderGrid and
    ''' UnitMoveChangeColor pass only a string-table text without it.
    ''' </summary>
    Private _mMe As String = ResourceStrings.StringTable.GetString(22528)
    ''' <summary>
    ''' Layout switch: 0 selects one query ordering, enables unit break rows and merges column 0 in
    ''' FormatHeaders; any other value uses the other ordering and skips both. Stored as Int16, so
    ''' the property setter's CShort raises an OverflowException for values outside -32768 to 32767.
    ''' </summary>
    Private _mDisplayMode As Int16
    ''' <summary>
    ''' Maps an integer key to a packed ARGB value handed to Color.FromArgb; filled once by the
    ''' constructor and read through the dictionary indexer, so a key absent from the loaded data
    ''' raises KeyNotFoundException inside the calling method's Try.
    ''' </summary>
    Private _mUnitTypeRGBColor As New Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Second integer-to-integer lookup, reloaded by CopytoLocalColBuyMultipleRoom at the start of
    ''' every RenderGrid call with the current reference date.
    ''' </summary>
    Private _mStatusRGBColor As New Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' When True, RenderGrid keeps the existing header and row layout and only clears day cells
    ''' instead of rebuilding everything.
    ''' </summary>
    Private _mFilteredView As Boolean = False
    ''' <summary>
    ''' Only the keys are read, by BuildReportTable, which writes them into the query filter.
    ''' </summary>
    Private _mSelectedUnits As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' Gates whether _mSelectedUnits becomes a filter clause at all; with this flag set and an
    ''' empty dictionary a clause is still added, built from a fixed string-table value.
    ''' </summary>
    Private _mUseSelectedUnits As Boolean

#Region "Window Draw"

    ''' <summary>
    ''' Win32 call that stops a window from repainting while its handle is locked; RenderGrid locks
    ''' the grid's handle before its updates and passes IntPtr.Zero in its Finally block to release
    ''' it, so the two calls must stay paired.
    ''' </summary>
    Private Declare Auto Function LockWindowUpdate Lib "user32.dll" (ByVal hWndLock As IntPtr) As Boolean

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Loads _mUnitTypeRGBColor once per instance; a failure is reported but not rethrown, so the
    ''' instance is still created and later colour lookups may fail inside the methods that use
    ''' them.
    ''' </summary>
    Public Sub New()

        Dim _strError As String = ""

        Try

            'Retrieve Unit Type List that has RGBColor
            _strError = ResourceStrings.StringTable.GetString(22532)
            ' The query text sits in _strError so that, if loading fails, HandleError receives it
            ' as its third argument.
            DatabaseModule.LoadIntDictionary(_strError, _mUnitTypeRGBColor)

        Catch ex As Exception

            AppState.HandleError(_mMe & ResourceStrings.StringTable.GetString(22536), ex.ToString, _strError)

        End Try

    End Sub

#End Region

#Region "Property"

    ''' <summary>
    ''' Setter written as a Sub rather than a property; RenderGrid reads the value at its start to
    ''' choose between a full rebuild and a day-cell refresh.
    ''' </summary>
    Public Sub FilteredView(ByVal value As Boolean)
        _mFilteredView = value
    End Sub

    ''' <summary>
    ''' Exposed as Integer but stored in an Int16 field; see _mDisplayMode for the range rule.
    ''' </summary>
    Public Property DisplayMode() As Integer
        Get
            Return _mDisplayMode
        End Get
        Set(ByVal value As Integer)
            _mDisplayMode = CShort(value)
        End Set
    End Property

    ''' <summary>
    ''' Stores the caller's dictionary reference itself, so changes the caller makes afterwards are
    ''' seen by the next BuildReportTable call.
    ''' </summary>
    Public Sub SelectedUnits(ByVal value As Dictionary(Of Integer, String))
        _mSelectedUnits = value
    End Sub

    ''' <summary>
    ''' Must be True for BuildReportTable to add the selected-unit filter; calling SelectedUnits
    ''' alone has no effect on the query.
    ''' </summary>
    Public Sub UseSelectedUnits(ByVal value As Boolean)
        _mUseSelectedUnits = value
    End Sub

#End Region

#Region "Calendar"

    ''' <summary>
    ''' Builds rdtCalendarAndReservation, a table of 14 text columns with one row per grid line:
    ''' optional break rows where the unit value changes, one row per query result, and a final
    ''' blank row. The first column of each row holds the loop counter, which starts at 2 so it
    ''' lines up with grid rows after the two header rows FormatHeaders fills. The query depends on
    ''' pintFloorID (positive, -1, or anything else), on the selected-unit filter, on
    ''' AppState.IsPrinterReady and on _mDisplayMode. On error the table may be partly built; the
    ''' error goes to HandleError and is not rethrown.
    ''' </summary>
    Public Sub BuildReportTable(ByVal pintBuildingID As Integer, _
                                ByVal pintFloorID As Integer, _
                                ByRef rdtCalendarAndReservation As DataTable)

        Dim _da As SqlDataAdapter
        Dim _intLoopRow As Integer = 0
        Dim _intRow As Integer
        Dim _aryDataColumn() As DataColumn
        Dim _strFilter As String
        Dim _strSQLstring As String = ""
        _intRow = 0
        _aryDataColumn = New DataColumn(0) {}
        Dim _strFloorSetup As String = ""
        _strFilter = ""
        _da = Nothing

        Try
            'Tbl structure
            rdtCalendarAndReservation = New DataTable
            With rdtCalendarAndReservation
                ' Column names come from consecutive string-table entries; the row writers below
                ' set every column through their own string-table IDs, so those names must stay in
                ' step with these.
                .Columns.Add(ResourceStrings.StringTable.GetString(22540))
                .Columns.Add(ResourceStrings.StringTable.GetString(22544))
                .Columns.Add(ResourceStrings.StringTable.GetString(22548))
                .Columns.Add(ResourceStrings.StringTable.GetString(22552))
                .Columns.Add(ResourceStrings.StringTable.GetString(22556))
                .Columns.Add(ResourceStrings.StringTable.GetString(22560))
                .Columns.Add(ResourceStrings.StringTable.GetString(22564))
                .Columns.Add(ResourceStrings.StringTable.GetString(22568))
                .Columns.Add(ResourceStrings.StringTable.GetString(22572))
                .Columns.Add(ResourceStrings.StringTable.GetString(22576))
                .Columns.Add(ResourceStrings.StringTable.GetString(22580))
                .Columns.Add(ResourceStrings.StringTable.GetString(22584))
                .Columns.Add(ResourceStrings.StringTable.GetString(22588))
                .Columns.Add(ResourceStrings.StringTable.GetString(22592))
            End With

            'Check if selected units are used
            If _mUseSelectedUnits = True Then
                'Check if dictionary has items
                If _mSelectedUnits.Count > 0 Then
                    ' Each key is put in front of what has been built so far, followed by a
                    ' string-table separator, so keys enumerated as 5 then 9 give 9, separator, 5,
                    ' separator: reverse enumeration order with a trailing separator.
                    For Each _intItem As Integer In _mSelectedUnits.Keys
                        _strFloorSetup = CType(_intItem, String) & ResourceStrings.StringTable.GetString(22596) & _strFloorSetup
                    Next
                    ' Mid keeps all but the last character, so exactly one trailing character is
                    ' removed; the guard skips this when nothing was built.
                    If _strFloorSetup.Length > 0 Then
                        _strFloorSetup = Mid(_strFloorSetup, 1, Len(_strFloorSetup) - 1)
                    End If
                Else
                    ' With the flag on but no keys, a fixed string-table value takes the place of
                    ' the key list, so the clause is still appended.
                    _strFloorSetup = ResourceStrings.StringTable.GetString(22600)
                End If
                ' The key list is wrapped between an opening and a closing string-table fragment;
                ' each floor branch appends it after its own clause, and the printer-ready path
                ' appends it once more.
                _strFilter = ResourceStrings.StringTable.GetString(22604) & _strFloorSetup & ResourceStrings.StringTable.GetString(22608)
            End If


            Dim _rdtView As New DataTable
            With _rdtView
                ' Three query shapes: a positive floor ID restricts to that floor in the building,
                ' -1 uses one query text with only the building ID, and zero or any other negative
                ' value uses a third text, also with only the building ID.
                If pintFloorID > 0 Then
                    _strSQLstring = ResourceStrings.StringTable.GetString(22612) & pintBuildingID & ResourceStrings.StringTable.GetString(22616) & pintFloorID & ResourceStrings.StringTable.GetString(22620)
                    'If Filter Floor is On
                    If _mUseSelectedUnits = True Then
                        ' The filter goes straight after the floor clause so it applies to that
                        ' first part of the query.
                        _strSQLstring &= _strFilter
                    End If
                    If AppState.IsPrinterReady Then
                        ' With AppState.IsPrinterReady a second block naming the same building and
                        ' floor is appended; the block after this if-chain adds the filter again
                        ' behind it.
                        _strSQLstring &= ResourceStrings.StringTable.GetString(22624) & pintBuildingID & ResourceStrings.StringTable.GetString(22628) & pintFloorID & ResourceStrings.StringTable.GetString(22632)
                    End If

                ElseIf pintFloorID = -1 Then
                    _strSQLstring = ResourceStrings.StringTable.GetString(22636) & pintBuildingID & ResourceStrings.StringTable.GetString(22640)
                    If _mUseSelectedUnits = True Then
                        _strSQLstring &= _strFilter
                    End If
                    If AppState.IsPrinterReady Then
                        _strSQLstring &= ResourceStrings.StringTable.GetString(22644) & pintBuildingID & ResourceStrings.StringTable.GetString(22648)
                    End If

                Else
                    _strSQLstring = ResourceStrings.StringTable.GetString(22652) & pintBuildingID & ResourceStrings.StringTable.GetString(22656)
                    If _mUseSelectedUnits = True Then
                        _strSQLstring &= _strFilter
                    End If
                    If AppState.IsPrinterReady Then
                        _strSQLstring &= ResourceStrings.StringTable.GetString(22660) & pintBuildingID & ResourceStrings.StringTable.GetString(22664)
                    End If
                End If

                ' The printer-ready case appends the filter after the extra block and chooses from
                ' its own pair of ordering texts; otherwise a different pair is used. In each pair
                ' _mDisplayMode 0 picks one ordering and any other value the other.
                If AppState.IsPrinterReady Then
                    If _mUseSelectedUnits = True Then
                        _strSQLstring &= _strFilter
                    End If

                    'Sort by type or by number
                    If _mDisplayMode = 0 Then
                        _strSQLstring &= ResourceStrings.StringTable.GetString(22668)
                    Else
                        _strSQLstring &= ResourceStrings.StringTable.GetString(22672)
                    End If
                Else
                    'Sort by type or by number
                    If _mDisplayMode = 0 Then
                        _strSQLstring &= ResourceStrings.StringTable.GetString(22676)
                    Else
                        _strSQLstring &= ResourceStrings.StringTable.GetString(22680)
                    End If
                End If

                'Initiate
                _da = New SqlDataAdapter
                ' Building and floor IDs are Integer values concatenated into the text, while the
                ' client module ID and reference date are bound as parameters.
                _da.SelectCommand = New SqlCommand(_strSQLstring, AppState.DbConnection)

                'Variables
                With _da.SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(ResourceStrings.StringTable.GetString(22684), AppState.ClientModuleId)
                    ' The reference date is turned into text by DateFormatting.FormatDate with the
                    ' flags (False, True, True), the form used throughout this class for values
                    ' sent to or compared with the database.
                    .AddWithValue(ResourceStrings.StringTable.GetString(22688), DateFormatting.FormatDate(CType(AppState.ReferenceDate, String), False, True, True))
                End With

                'Get data
                _da.Fill(_rdtView)
                ' The adapter is disposed right after Fill; the Finally block only clears the
                ' variable.
                _da.Dispose()

                ' Inside the With block .Rows refers to _rdtView, so _intRow is the number of
                ' query rows; with none, the loop below does not run and the table holds only the
                ' trailing blank row, numbered 3.
                _intRow = .Rows.Count
                ' Tracks the unit value of the last break row. Grid row numbers run from 2 and
                ' each one reads view row number minus 2; starting at 0 means the first result row
                ' gets a break row when breaks apply, unless its own value is 0.
                Dim _lngUnitID As Integer = 0

                'Read all floors in Building
                For _intLoopRow = 2 To _intRow + 1

                    'Fill unit information
                    If _rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22692)) <> _lngUnitID And AppState.ShowUnitBreak And _mDisplayMode = 0 Then
                        ' A break row is added before a result row when its unit value differs
                        ' from the last one seen, AppState.ShowUnitBreak is on and _mDisplayMode
                        ' is 0. It copies three columns from that result row, sets one flag column
                        ' to True, stores two numeric columns negated, fills one column from the
                        ' string table and leaves the rest empty.
                        With rdtCalendarAndReservation
                            Dim _drwA As DataRow = rdtCalendarAndReservation.NewRow
                            ' The break row reuses the current counter, so it and the result row
                            ' after it carry the same value in the first column.
                            _drwA.Item(ResourceStrings.StringTable.GetString(22696)) = _intLoopRow
                            _drwA.Item(ResourceStrings.StringTable.GetString(22700)) = _rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22704))
                            _drwA.Item(ResourceStrings.StringTable.GetString(22708)) = _rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22712))
                            _drwA.Item(ResourceStrings.StringTable.GetString(22716)) = _rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22720))
                            _drwA.Item(ResourceStrings.StringTable.GetString(22724)) = True
                            ' -Val turns the source text into a negative number, for example "12"
                            ' becomes -12; a non-numeric text gives 0.
                            _drwA.Item(ResourceStrings.StringTable.GetString(22728)) = -Val(_rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22732)))
                            _drwA.Item(ResourceStrings.StringTable.GetString(22736)) = ResourceStrings.StringTable.GetString(22740)
                            _drwA.Item(ResourceStrings.StringTable.GetString(22744)) = ""
                            _drwA.Item(ResourceStrings.StringTable.GetString(22748)) = ""
                            _drwA.Item(ResourceStrings.StringTable.GetString(22752)) = -Val(_rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22756)))
                            _drwA.Item(ResourceStrings.StringTable.GetString(22760)) = ""
                            _drwA.Item(ResourceStrings.StringTable.GetString(22764)) = ""
                            _drwA.Item(ResourceStrings.StringTable.GetString(22768)) = ""
                            _drwA.Item(ResourceStrings.StringTable.GetString(22772)) = ""
                            .Rows.Add(_drwA)
                        End With
                        ' Remembering the unit value here limits break rows to the first row of
                        ' each run; whether equal values are adjacent depends on the query
                        ' ordering chosen above.
                        _lngUnitID = _rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22776))
                    End If

                    With rdtCalendarAndReservation

                        ' Every result row is copied: three columns straight across, a flag column
                        ' set to True, and nine more columns from the matching view columns.
                        Dim _drw As DataRow = rdtCalendarAndReservation.NewRow
                        _drw.Item(ResourceStrings.StringTable.GetString(22780)) = _intLoopRow
                        _drw.Item(ResourceStrings.StringTable.GetString(22784)) = _rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22788))
                        _drw.Item(ResourceStrings.StringTable.GetString(22792)) = _rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22796))
                        _drw.Item(ResourceStrings.StringTable.GetString(22800)) = _rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22804))
                        _drw.Item(ResourceStrings.StringTable.GetString(22808)) = True
                        _drw.Item(ResourceStrings.StringTable.GetString(22812)) = _rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22816))
                        _drw.Item(ResourceStrings.StringTable.GetString(22820)) = _rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22824))
                        _drw.Item(ResourceStrings.StringTable.GetString(22828)) = _rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22832))
                        _drw.Item(ResourceStrings.StringTable.GetString(22836)) = _rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22840))
                        _drw.Item(ResourceStrings.StringTable.GetString(22844)) = _rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22848))
                        _drw.Item(ResourceStrings.StringTable.GetString(22852)) = _rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22856))
                        _drw.Item(ResourceStrings.StringTable.GetString(22860)) = _rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22864))
                        _drw.Item(ResourceStrings.StringTable.GetString(22868)) = _rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22872))
                        _drw.Item(ResourceStrings.StringTable.GetString(22876)) = _rdtView.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22880))

                        .Rows.Add(_drw)
                    End With
                Next

                With rdtCalendarAndReservation
                    ' The trailing row carries _intLoopRow + 1, where _intLoopRow is already one
                    ' past the last counter used: with 3 result rows the loop runs 2 to 4, ends at
                    ' 5, and this row gets 6. All other columns are empty except the True flag.
                    Dim _drwB As DataRow = rdtCalendarAndReservation.NewRow
                    _drwB.Item(ResourceStrings.StringTable.GetString(22884)) = _intLoopRow + 1
                    _drwB.Item(ResourceStrings.StringTable.GetString(22888)) = ""
                    _drwB.Item(ResourceStrings.StringTable.GetString(22892)) = ""
                    _drwB.Item(ResourceStrings.StringTable.GetString(22896)) = ""
                    _drwB.Item(ResourceStrings.StringTable.GetString(22900)) = True
                    _drwB.Item(ResourceStrings.StringTable.GetString(22904)) = ""
                    _drwB.Item(ResourceStrings.StringTable.GetString(22908)) = ""
                    _drwB.Item(ResourceStrings.StringTable.GetString(22912)) = ""
                    _drwB.Item(ResourceStrings.StringTable.GetString(22916)) = ""
                    _drwB.Item(ResourceStrings.StringTable.GetString(22920)) = ""
                    _drwB.Item(ResourceStrings.StringTable.GetString(22924)) = ""
                    _drwB.Item(ResourceStrings.StringTable.GetString(22928)) = ""
                    _drwB.Item(ResourceStrings.StringTable.GetString(22932)) = ""
                    _drwB.Item(ResourceStrings.StringTable.GetString(22936)) = ""

                    .Rows.Add(_drwB)

                End With
            End With
            _rdtView = Nothing

        Catch ex As Exception
            AppState.HandleError(_mMe & ResourceStrings.StringTable.GetString(22940), ex.ToString(), "")
        Finally
            If _da IsNot Nothing Then
                _da = Nothing
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Lays out the two header rows and one grid row per line of rdtTbl, the table BuildReportTable
    ''' produces. A counting pass sizes the grid, then each line is written as a unit row or a floor
    ''' row, with IDs placed in cell tags that RenderGrid later matches. Grid row r shows table row
    ''' r - 2, so the table must already be in display order.
    ''' </summary>
    Public Sub FormatHeaders(ByRef grdCalendar As FlexCell.Grid, ByVal rdtTbl As DataTable)
        Dim _intLoopRow As Integer
        Dim _intSum As Integer
        Dim _intStartRow As Integer
        Dim _blnIsMerge As Boolean
        Dim _intUnitBreak As Integer
        Dim _intLastR As Integer
        Dim _fontStyle As FontStyle

        Try

            With grdCalendar
                .AllowUserResizing = FlexCell.ResizeEnum.Rows

                ' Fixed widths for the label columns; FillDateHeaders sums columns 0 to 3 and
                ' divides the rest of the grid width among the days, so changing these changes
                ' every day column's width.
                .Column(0).Width = 80
                .Column(1).Width = 60
                .Column(2).Width = 60


                ' The header text comes from MessageCatalog label 5, with a string-table text as
                ' the second argument.
                .Cell(0, 0).Text = MessageCatalog.GetLabel(5, ResourceStrings.StringTable.GetString(22944))
                .Cell(0, 0).FontBold = True
                .Cell(0, 0).Alignment = AlignmentEnum.CenterCenter

                ' Replace is called with a count of 1, so only the first occurrence of the
                ' string-table placeholder in label 1963 becomes AppState.AppName.
                .Cell(1, 0).Text = Replace(MessageCatalog.GetLabel(1963, ResourceStrings.StringTable.GetString(22948)), ResourceStrings.StringTable.GetString(22952), AppState.AppName, 1)
                .Cell(1, 0).FontBold = True
                .Cell(1, 0).Alignment = AlignmentEnum.CenterCenter

                'Check font size
                If AppState.GridFontSize > 15 Then
                    ' GridFontSize is the font size used across this class. Above 15, rows
                    ' take the configured height; otherwise a fixed 20.
                    .Row(0).Height = AppState.GridFontHeight
                    .Row(1).Height = AppState.GridFontHeight
                Else
                    .Row(0).Height = 20
                    .Row(1).Height = 20
                End If

                .Cell(1, 1).Text = AppState.AppName
                .Cell(1, 1).FontBold = True
                .Cell(1, 1).Alignment = AlignmentEnum.CenterCenter

                .Cell(1, 2).Text = AppState.PrinterQueue
                .Cell(1, 2).FontBold = True
                .Cell(1, 2).Alignment = AlignmentEnum.CenterCenter

                ' Column 2 is shown only with AppState.IsPrinterReady; FillDateHeaders may hide it
                ' again after a query, and zeroes its width when the flag is off.
                .Column(2).Visible = AppState.IsPrinterReady


                'Set Color
                grdCalendar.Cell(0, 0).ForeColor = AppState.ColorHighlight
                grdCalendar.Cell(1, 0).ForeColor = AppState.ColorHighlight
                grdCalendar.Cell(1, 1).ForeColor = AppState.ColorHighlight
                grdCalendar.Cell(0, 1).ForeColor = AppState.ColorHighlight
                grdCalendar.Cell(0, 2).ForeColor = AppState.ColorHighlight
                grdCalendar.Cell(1, 2).ForeColor = AppState.ColorHighlight

            End With


            'set grid, get fixed row for every floor start
            With rdtTbl
                ' First pass counts the grid rows needed: each row whose flag column is True
                ' counts once, and among the others a row counts only when its group value differs
                ' from the last one counted. Example: flags True, True, False with value 7, False
                ' with 7, False with 9 give 1 + 1 + 1 + 0 + 1 = 4.
                _intSum = 0
                _intStartRow = 0

                If .Rows.Count > 0 Then
                    For _intLoopRow = 0 To .Rows.Count - 1
                        If .Rows(_intLoopRow).Item(ResourceStrings.StringTable.GetString(22956)) = True Then
                            _intSum += 1
                        Else
                            If .Rows(_intLoopRow).Item(ResourceStrings.StringTable.GetString(22960)) <> _intStartRow Then
                                _intSum += 1
                                _intStartRow = .Rows(_intLoopRow).Item(ResourceStrings.StringTable.GetString(22964))
                            End If
                        End If
                    Next
                End If

                _intStartRow = 0
                ' The row count is the counted lines plus the grid's fixed rows; the loop below
                ' writes rows 2 to _intSum, so it relies on two fixed header rows.
                grdCalendar.Rows = _intSum + grdCalendar.FixedRows
                _blnIsMerge = False
                ' _intLastR is the last grid row already covered by a merge; starting at 1 makes
                ' the first merge begin at row 2, the first data row.
                _intLastR = 1
                ' The integer in AppState.GridFontStyle is used as FontStyle flags.
                _fontStyle = CType(AppState.GridFontStyle, FontStyle)

                ' Grid row r reads table row r - 2, and the merge test below also reads row r - 1,
                ' so the table needs at least _intSum rows or the lookahead raises an error that
                ' the Catch reports.
                For _intLoopRow = 2 To _intSum

                    'Check font size
                    If AppState.GridFontSize > 15 Then
                        grdCalendar.Row(_intLoopRow).Height = AppState.GridFontHeight
                    Else
                        grdCalendar.Row(_intLoopRow).Height = 20
                    End If

                    ' All three label cells start with the highlight colour; unit rows may
                    ' override column 0 below.
                    grdCalendar.Cell(_intLoopRow, 0).ForeColor = AppState.ColorHighlight
                    grdCalendar.Cell(_intLoopRow, 1).ForeColor = AppState.ColorHighlight
                    grdCalendar.Cell(_intLoopRow, 2).ForeColor = AppState.ColorHighlight


                    'Fill in unit information
                    If .Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22968)) = True Then

                        'Fill Unit ID
                        If AppState.ShowStatusColor Then
                            ' With AppState.ShowStatusColor, column 0 takes its text colour from
                            ' an integer column read as a packed ARGB value.
                            grdCalendar.Cell(_intLoopRow, 0).ForeColor = System.Drawing.Color.FromArgb(CType(.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22972)), Integer))
                        Else
                            grdCalendar.Cell(_intLoopRow, 0).ForeColor = AppState.ColorHighlight
                        End If
                        grdCalendar.Cell(_intLoopRow, 0).Alignment = AlignmentEnum.LeftTop
                        grdCalendar.Cell(_intLoopRow, 0).Text = .Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22976))
                        grdCalendar.Cell(_intLoopRow, 0).WrapText = True
                        ' Column 0's tag first receives Val of one column; rows that pass the
                        ' string-table test just below overwrite it with another column.
                        grdCalendar.Cell(_intLoopRow, 0).Tag = Val(.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22980)))

                        ' A row whose marker column equals a string-table value is written as a
                        ' separator line: its column 1 tag becomes -1, which RenderGrid uses to
                        ' skip the row when drawing spans and rates and to pick the rows that get
                        ' per-floor counts. Continue For keeps such rows out of the merge logic.
                        If .Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22984)) = ResourceStrings.StringTable.GetString(22988) Then
                            grdCalendar.Cell(_intLoopRow, 0).Tag = .Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22992))
                            grdCalendar.Cell(_intLoopRow, 1).Alignment = AlignmentEnum.CenterCenter
                            grdCalendar.Cell(_intLoopRow, 1).Text = .Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(22996))
                            grdCalendar.Cell(_intLoopRow, 1).Tag = -1
                            'Set row visible
                            grdCalendar.Row(_intLoopRow).Visible = True
                            'Exit this loop
                            Continue For
                        End If

                        'Set Flag
                        If .Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(23000)) <> .Rows(_intLoopRow - 1).Item(ResourceStrings.StringTable.GetString(23004)) Or .Rows(_intLoopRow - 1).Item(ResourceStrings.StringTable.GetString(23008)) = "" Then
                            ' A run of rows sharing a group value ends where the next table row's
                            ' value differs or is empty. Example: grid rows 2 to 4 share a value
                            ' and row 5 differs, so at row 4 the range from _intLastR + 1 = 2 to 4
                            ' in column 0 is closed.
                            _blnIsMerge = True
                            _intUnitBreak = _intLoopRow
                        End If

                        If _blnIsMerge Then
                            With grdCalendar.Range(_intLastR + 1, 0, _intUnitBreak, 0)
                                .FontUnderline = True
                                ' The range is underlined, and in display mode 0 merged between
                                ' unlocking and re-locking it; in other modes it only gets
                                ' underline, lock, back colour and font.
                                .Locked = False
                                If _mDisplayMode = 0 Then
                                    .Merge()
                                End If
                                .Locked = True
                                .BackColor = AppState.BackColorPrimary
                                ' The range uses the configured grid font name and size with the
                                ' stored style flags.
                                .Font = New Font(AppState.GridFontName, AppState.GridFontSize, _fontStyle)
                            End With
                            ' The next run starts on the row after this break.
                            _intLastR = _intUnitBreak
                            _blnIsMerge = False
                        End If


                        ' A positive value in this column marks a row carrying two IDs: column 1
                        ' and column 2 tags are both set and column 2 holds the text while column
                        ' 1's text is blank. RenderGrid requires non-empty column 1 text for a
                        ' match, unless the span row has a positive value of its own and matches
                        ' column 2's tag.
                        If Val(.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(23012))) > 0 Then
                            grdCalendar.Cell(_intLoopRow, 1).Alignment = AlignmentEnum.CenterCenter
                            grdCalendar.Cell(_intLoopRow, 1).Tag = CType(.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(23016)), Integer)
                            grdCalendar.Cell(_intLoopRow, 1).Text = ""
                            grdCalendar.Cell(_intLoopRow, 2).Alignment = AlignmentEnum.CenterCenter
                            grdCalendar.Cell(_intLoopRow, 2).Tag = CType(.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(23020)), Integer)
                            grdCalendar.Cell(_intLoopRow, 2).Text = .Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(23024))

                            ' Column 3's tag joins three pieces, each chosen between two
                            ' string-table values by a Boolean column, giving a fixed three-part
                            ' code; the cell is locked so users cannot edit it.
                            grdCalendar.Cell(_intLoopRow, 3).Tag = IIf(.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(23028)) = True, ResourceStrings.StringTable.GetString(23032), ResourceStrings.StringTable.GetString(23036)) & IIf(.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(23040)) = True, ResourceStrings.StringTable.GetString(23044), ResourceStrings.StringTable.GetString(23048)) & IIf(.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(23052)) = True, ResourceStrings.StringTable.GetString(23056), ResourceStrings.StringTable.GetString(23060))
                            grdCalendar.Cell(_intLoopRow, 3).Locked = True
                            If .Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(23064)) = True Then
                                ' Strikeout marks the row's text when a flag column is True; it
                                ' goes on column 2 here and on column 1 in the other branch,
                                ' matching where the text is.
                                grdCalendar.Cell(_intLoopRow, 2).FontStrikeout = True
                            End If
                        Else
                            grdCalendar.Cell(_intLoopRow, 1).Alignment = AlignmentEnum.CenterCenter
                            ' Rows without the positive value keep their ID and text in column 1,
                            ' so RenderGrid matches spans against column 1.
                            grdCalendar.Cell(_intLoopRow, 1).Tag = CType(.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(23068)), Integer)
                            grdCalendar.Cell(_intLoopRow, 1).Text = .Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(23072))

                            grdCalendar.Cell(_intLoopRow, 3).Tag = IIf(.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(23076)) = True, ResourceStrings.StringTable.GetString(23080), ResourceStrings.StringTable.GetString(23084)) & IIf(.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(23088)) = True, ResourceStrings.StringTable.GetString(23092), ResourceStrings.StringTable.GetString(23096)) & IIf(.Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(23100)) = True, ResourceStrings.StringTable.GetString(23104), ResourceStrings.StringTable.GetString(23108))
                            grdCalendar.Cell(_intLoopRow, 3).Locked = True
                            If .Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(23112)) = True Then
                                grdCalendar.Cell(_intLoopRow, 1).FontStrikeout = True
                            End If
                        End If
                    Else

                        'Floor line
                        grdCalendar.Cell(_intLoopRow, 0).Alignment = AlignmentEnum.LeftTop
                        ' Rows whose flag column is False were counted once per group in the first
                        ' pass and are written as floor lines with a label in column 0 and a
                        ' number in column 1.
                        grdCalendar.Cell(_intLoopRow, 0).Text = .Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(23116))
                        grdCalendar.Cell(_intLoopRow, 1).Alignment = AlignmentEnum.CenterCenter
                        grdCalendar.Cell(_intLoopRow, 1).Text = 0
                        _intStartRow = .Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(23120))
                        Do While .Rows(_intLoopRow - 2).Item(ResourceStrings.StringTable.GetString(23124)) = _intStartRow
                            grdCalendar.Cell(_intLoopRow, 1).Text = Val(grdCalendar.Cell(_intLoopRow, 1)) + 1
                            If .Rows.Count <> 0 Then
                                Exit Do
                            End If
                        Loop
                    End If

                    'Set row visible
                    grdCalendar.Row(_intLoopRow).Visible = True

                Next
                ' After the loop _intLoopRow is _intSum + 1, which with two fixed rows is the
                ' grid's last row, left over from the row count set above; it is hidden.
                grdCalendar.Row(_intLoopRow).Visible = False
            End With

        Catch ex As Exception
            AppState.HandleError(_mMe & ResourceStrings.StringTable.GetString(23128), ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the grid to AppState.VisibleColumns day columns starting at column 4 and writes, for
    ''' each day, a header text in row 0, a date key in row 0's tag and a second text in row 1.
    ''' RenderGrid later turns those row-0 tags back into dates with FormatDate and uses them as
    ''' keys for rates and floor counts, so the tag layout and those lookups must agree.
    ''' </summary>
    Public Sub FillDateHeaders(ByRef grdCalendar As FlexCell.Grid, ByVal dateBegin As Date)

        Dim _intSize As Integer
        Dim _dateBegin As Date
        Dim _dateLoop As Date
        Dim _intloop As Integer
        Dim _intWidth As Integer
        Dim _fontStyle As FontStyle
        Dim _strWorkDay As String = ""

        _fontStyle = CType(AppState.GridFontStyle, FontStyle)

        Try
            _dateBegin = dateBegin
            _dateLoop = _dateBegin

            ' The column count is the visible day count plus the fixed columns; with
            ' VisibleColumns 7 and four fixed columns the grid has 11 columns, days in 4 to 10.
            grdCalendar.Cols = AppState.VisibleColumns + grdCalendar.FixedCols
            _intloop = 4
            grdCalendar.Cell(0, _intloop).FontBold = False
            grdCalendar.Cell(0, _intloop).ForeColor = AppState.ColorHighlight
            grdCalendar.Cell(1, _intloop).FontBold = False
            grdCalendar.Cell(1, _intloop).ForeColor = AppState.ColorHighlight

            ' Column 3 is 60 wide only when AppState.IsRestricted() returns True, otherwise it has
            ' zero width.
            grdCalendar.Column(3).Width = IIf(AppState.IsRestricted(), 60, 0)

            'If Grid Section show, set grid section
            If AppState.IsPrinterReady Then
                ' With the printer flag a string-table query decides column 2: a result whose Val
                ' is 0 hides it and zeroes its width; without the flag it is only zeroed, so the
                ' sum below leaves it out either way when it is not used.
                _strWorkDay = ResourceStrings.StringTable.GetString(23132)
                If Val(DatabaseModule.QueryString(_strWorkDay)) = 0 Then
                    grdCalendar.Column(2).Visible = False
                    grdCalendar.Column(2).Width = 0
                End If
            Else
                grdCalendar.Column(2).Width = 0
            End If

            'Set Column Width
            'Calculate Width
            For _intLoopColumn As Integer = 0 To 3
                ' _intSize collects the widths of columns 0 to 3 after the adjustments above, so
                ' zeroed columns add nothing.
                _intSize += grdCalendar.Column(_intLoopColumn).Width
            Next

            ' Day width is the remaining width divided by the day count plus a margin that depends
            ' on the count and on whether the grid has more than 33 rows. Example: grid width
            ' 1000, label width 200 and 7 days give CInt(800 / 7.1) = 113 above 33 rows, and
            ' CInt(800 / 7) = 114 otherwise.
            If grdCalendar.Rows > 33 Then
                Select Case AppState.VisibleColumns

                    Case 7
                        _intWidth = CInt((grdCalendar.Width - _intSize) / (AppState.VisibleColumns + 0.1))

                    Case 14
                        _intWidth = CInt((grdCalendar.Width - _intSize) / (AppState.VisibleColumns + 0.2))

                    Case 21
                        _intWidth = CInt((grdCalendar.Width - _intSize) / (AppState.VisibleColumns + 0.5))

                    Case 28
                        _intWidth = CInt((grdCalendar.Width - _intSize) / (AppState.VisibleColumns + 0.5))

                    ' For counts other than 7, 14, 21 and 28 a whole extra day's share is held
                    ' back, so 30 days divide by 31.
                    Case Else
                        _intWidth = CInt((grdCalendar.Width - _intSize) / (AppState.VisibleColumns + 1))

                End Select
            Else
                Select Case AppState.VisibleColumns
                    Case 7, 14
                        _intWidth = CInt((grdCalendar.Width - _intSize) / AppState.VisibleColumns)
                    Case Else
                        _intWidth = CInt((grdCalendar.Width - _intSize) / (AppState.VisibleColumns + 0.5))
                End Select
            End If

            ' Loops from dateBegin through dateBegin + VisibleColumns - 1 inclusive, so exactly
            ' VisibleColumns columns from 4 upward are written; _intloop and _dateLoop advance
            ' together at the end of each pass.
            Do While _dateLoop <= _dateBegin.AddDays(AppState.VisibleColumns - 1)

                grdCalendar.Column(_intloop).Width = _intWidth
                grdCalendar.Column(_intloop).Alignment = AlignmentEnum.CenterCenter

                'Write days and year and weekday
                Select Case AppState.VisibleColumns
                    Case 7
                        ' Each case formats the header from its own string-table patterns; for 7
                        ' days, Right(..., 2) keeps the last two digits of the year.
                        grdCalendar.Cell(0, _intloop).Text = Format(_dateLoop, ResourceStrings.StringTable.GetString(23136)) & ResourceStrings.StringTable.GetString(23140) & Format(_dateLoop.Day, ResourceStrings.StringTable.GetString(23144)) & ResourceStrings.StringTable.GetString(23148) & Right(CType(Year(_dateLoop), String), 2)
                        ' The row-0 tag is built the same way in every case, Right(year, 4)
                        ' followed by month and day formatted with string-table patterns, so the
                        ' key does not depend on how many days are shown.
                        grdCalendar.Cell(0, _intloop).Tag = Right(CType(Year(_dateLoop), String), 4) & Format(_dateLoop.Month, ResourceStrings.StringTable.GetString(23152)) & Format(_dateLoop.Day, ResourceStrings.StringTable.GetString(23156))
                        grdCalendar.Cell(1, _intloop).Text = Format(_dateLoop, ResourceStrings.StringTable.GetString(23160))
                    Case 14
                        grdCalendar.Cell(0, _intloop).Text = Format(_dateLoop, ResourceStrings.StringTable.GetString(23164)) & ResourceStrings.StringTable.GetString(23168) & Format(_dateLoop.Day, ResourceStrings.StringTable.GetString(23172))
                        grdCalendar.Cell(0, _intloop).Tag = Right(CType(Year(_dateLoop), String), 4) & Format(_dateLoop.Month, ResourceStrings.StringTable.GetString(23176)) & Format(_dateLoop.Day, ResourceStrings.StringTable.GetString(23180))
                        grdCalendar.Cell(1, _intloop).Text = Format(_dateLoop, ResourceStrings.StringTable.GetString(23184))
                    Case 21
                        grdCalendar.Cell(0, _intloop).Text = Format(_dateLoop.Day, ResourceStrings.StringTable.GetString(23188))
                        grdCalendar.Cell(0, _intloop).Tag = Right(CType(Year(_dateLoop), String), 4) & Format(_dateLoop.Month, ResourceStrings.StringTable.GetString(23192)) & Format(_dateLoop.Day, ResourceStrings.StringTable.GetString(23196))
                        grdCalendar.Cell(1, _intloop).Text = Format(_dateLoop, ResourceStrings.StringTable.GetString(23200))
                    Case 28
                        grdCalendar.Cell(0, _intloop).Text = Format(_dateLoop.Day, ResourceStrings.StringTable.GetString(23204))
                        grdCalendar.Cell(0, _intloop).Tag = Right(CType(Year(_dateLoop), String), 4) & Format(_dateLoop.Month, ResourceStrings.StringTable.GetString(23208)) & Format(_dateLoop.Day, ResourceStrings.StringTable.GetString(23212))
                        ' For 28 days and any count not listed, only the first character of the
                        ' row-1 text is kept.
                        grdCalendar.Cell(1, _intloop).Text = Left(Format(_dateLoop, ResourceStrings.StringTable.GetString(23216)), 1)
                    Case Else
                        grdCalendar.Cell(0, _intloop).Text = Format(_dateLoop.Day, ResourceStrings.StringTable.GetString(23220))
                        grdCalendar.Cell(0, _intloop).Tag = Right(CType(Year(_dateLoop), String), 4) & Format(_dateLoop.Month, ResourceStrings.StringTable.GetString(23224)) & Format(_dateLoop.Day, ResourceStrings.StringTable.GetString(23228))
                        grdCalendar.Cell(1, _intloop).Text = Left(Format(_dateLoop, ResourceStrings.StringTable.GetString(23232)), 1)
                End Select

                'Check if Weekday is Sunday
                If CStr(AppState.CodeSource(Weekday(_dateLoop, FirstDayOfWeek.Sunday) - 1)) = ResourceStrings.StringTable.GetString(23236) Then
                    ' Weekday with FirstDayOfWeek.Sunday returns 1 to 7, so subtracting 1 gives an
                    ' index 0 to 6 into AppState.CodeSource; when that entry equals the
                    ' string-table code, both header cells turn red.
                    grdCalendar.Cell(0, _intloop).ForeColor = System.Drawing.Color.Red
                    grdCalendar.Cell(1, _intloop).ForeColor = System.Drawing.Color.Red
                Else
                    grdCalendar.Cell(0, _intloop).ForeColor = AppState.ColorHighlight
                    grdCalendar.Cell(1, _intloop).ForeColor = AppState.ColorHighlight
                End If

                'Set font
                grdCalendar.Cell(0, _intloop).Font = New Font(AppState.GridFontName, AppState.GridFontSize, _fontStyle)
                grdCalendar.Cell(1, _intloop).Font = New Font(AppState.GridFontName, AppState.GridFontSize, _fontStyle)


                'Check if Today
                If _dateLoop = AppState.ReferenceDate Then
                    ' The column whose date equals AppState.ReferenceDate gets a white background
                    ' and bold text in both header rows; the comparison uses the whole Date value,
                    ' including any time part.
                    grdCalendar.Cell(0, _intloop).BackColor = System.Drawing.Color.White
                    grdCalendar.Cell(1, _intloop).BackColor = System.Drawing.Color.White
                    grdCalendar.Cell(0, _intloop).FontBold = True
                    grdCalendar.Cell(1, _intloop).FontBold = True

                End If
                _intloop = _intloop + 1
                _dateLoop = _dateLoop.AddDays(1)
            Loop

        Catch ex As Exception
            AppState.HandleError(_mMe & ResourceStrings.StringTable.GetString(23240), ex.ToString(), "")
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the row keyed by the first integer argument in rdtUnitTypeAssignment and, if found,
    ''' appends one row to rdtTbl built from the arguments and from that row's columns; if nothing
    ''' is found nothing is added. isUnitTypeAssignment chooses the source column for a few fields
    ''' and whether a Promised override applies. RenderGrid passes its buy- or lend-attribute ID as
    ''' the first argument and the merged end date as commentary.
    ''' </summary>
    Private Sub CheckUnitAssignmentWithUnitTypeIfDateRangeIsOverlap(ByRef rdtTbl As DataTable, _
                                                                    ByVal unitID As Integer, _
                                                                    ByVal unitTypeID As Integer, _
                                                                    ByVal unitBuyLendAttributeID As Integer, _
                                                                    ByVal unitBuyAttributeID As Integer, _
                                                                    ByVal unitLendAttributeID As Integer, _
                                                                    ByVal unitAssignmentID As Integer, _
                                                                    ByVal statusID As String, _
                                                                    ByVal commentary As String, _
                                                                    ByVal rdtUnitTypeAssignment As DataTable, _
                                                                    ByVal isUnitTypeAssignment As Boolean)

        Dim _drwA As DataRow
        Dim _drwB As DataRow
        Dim _strBuyLendAttributeDesc As String = ""

        _drwB = Nothing
        _drwA = Nothing

        Try

            ' Rows.Find needs a primary key on rdtUnitTypeAssignment; each caller in this class
            ' sets one on the table before passing it.
            _drwA = rdtUnitTypeAssignment.Rows.Find(unitID)

            If Not IsNothing(_drwA) Then

                _drwB = rdtTbl.NewRow
                'Fill unit assignment
                _drwB.Item(ResourceStrings.StringTable.GetString(23244)) = unitTypeID
                _drwB.Item(ResourceStrings.StringTable.GetString(23248)) = unitID
                _drwB.Item(ResourceStrings.StringTable.GetString(23252)) = statusID
                _drwB.Item(ResourceStrings.StringTable.GetString(23256)) = commentary
                _drwB.Item(ResourceStrings.StringTable.GetString(23260)) = unitAssignmentID
                _drwB.Item(ResourceStrings.StringTable.GetString(23264)) = _drwA.Item(ResourceStrings.StringTable.GetString(23268))
                _drwB.Item(ResourceStrings.StringTable.GetString(23272)) = _drwA.Item(ResourceStrings.StringTable.GetString(23276))
                _drwB.Item(ResourceStrings.StringTable.GetString(23280)) = _drwA.Item(ResourceStrings.StringTable.GetString(23284))
                _drwB.Item(ResourceStrings.StringTable.GetString(23288)) = _drwA.Item(ResourceStrings.StringTable.GetString(23292))
                _drwB.Item(ResourceStrings.StringTable.GetString(23296)) = _drwA.Item(ResourceStrings.StringTable.GetString(23300))
                _drwB.Item(ResourceStrings.StringTable.GetString(23304)) = _drwA.Item(ResourceStrings.StringTable.GetString(23308))
                _drwB.Item(ResourceStrings.StringTable.GetString(23312)) = _drwA.Item(ResourceStrings.StringTable.GetString(23316))

                If isUnitTypeAssignment Then
                    _drwB.Item(ResourceStrings.StringTable.GetString(23320)) = _drwA.Item(ResourceStrings.StringTable.GetString(23324))
                    ' For unit-type assignments whose source flag column is True, the status
                    ' becomes Promised unless commentary equals Val of the formatted reference
                    ' date; since RenderGrid passes the end date as commentary, an assignment
                    ' ending on the reference date keeps its own status.
                    If _drwA.Item(ResourceStrings.StringTable.GetString(23328)) = True And Not commentary = Val(DateFormatting.FormatDate(CType(AppState.ReferenceDate, String), False, True, True)) Then
                        _drwB.Item(ResourceStrings.StringTable.GetString(23332)) = Val(gEnumUnitStatus.Promised)
                    End If
                Else
                    ' The other kind of assignment copies this field from a different source
                    ' column and skips the Promised rule.
                    _drwB.Item(ResourceStrings.StringTable.GetString(23336)) = _drwA.Item(ResourceStrings.StringTable.GetString(23340))
                End If

                _drwB.Item(ResourceStrings.StringTable.GetString(23344)) = _drwA.Item(ResourceStrings.StringTable.GetString(23348))
                _drwB.Item(ResourceStrings.StringTable.GetString(23352)) = _drwA.Item(ResourceStrings.StringTable.GetString(23356))
                _drwB.Item(ResourceStrings.StringTable.GetString(23360)) = _drwA.Item(ResourceStrings.StringTable.GetString(23364))
                _drwB.Item(ResourceStrings.StringTable.GetString(23368)) = _drwA.Item(ResourceStrings.StringTable.GetString(23372))
                _drwB.Item(ResourceStrings.StringTable.GetString(23376)) = _drwA.Item(ResourceStrings.StringTable.GetString(23380))
                _drwB.Item(ResourceStrings.StringTable.GetString(23384)) = _drwA.Item(ResourceStrings.StringTable.GetString(23388))
                _drwB.Item(ResourceStrings.StringTable.GetString(23392)) = _drwA.Item(ResourceStrings.StringTable.GetString(23396))
                _drwB.Item(ResourceStrings.StringTable.GetString(23400)) = _drwA.Item(ResourceStrings.StringTable.GetString(23404))
                _drwB.Item(ResourceStrings.StringTable.GetString(23408)) = _drwA.Item(ResourceStrings.StringTable.GetString(23412))
                _drwB.Item(ResourceStrings.StringTable.GetString(23416)) = _drwA.Item(ResourceStrings.StringTable.GetString(23420))
                _drwB.Item(ResourceStrings.StringTable.GetString(23424)) = _drwA.Item(ResourceStrings.StringTable.GetString(23428))
                _drwB.Item(ResourceStrings.StringTable.GetString(23432)) = _drwA.Item(ResourceStrings.StringTable.GetString(23436))
                _drwB.Item(ResourceStrings.StringTable.GetString(23440)) = _drwA.Item(ResourceStrings.StringTable.GetString(23444))
                _drwB.Item(ResourceStrings.StringTable.GetString(23448)) = _drwA.Item(ResourceStrings.StringTable.GetString(23452))
                _drwB.Item(ResourceStrings.StringTable.GetString(23456)) = _drwA.Item(ResourceStrings.StringTable.GetString(23460))
                _drwB.Item(ResourceStrings.StringTable.GetString(23464)) = _drwA.Item(ResourceStrings.StringTable.GetString(23468))
                _drwB.Item(ResourceStrings.StringTable.GetString(23472)) = _drwA.Item(ResourceStrings.StringTable.GetString(23476))
                ' The buy-lend attribute argument is written as passed; the buy and lend attribute
                ' arguments follow after the remaining copied columns.
                _drwB.Item(ResourceStrings.StringTable.GetString(23480)) = unitBuyLendAttributeID

                If Not isUnitTypeAssignment Then
                    _drwB.Item(ResourceStrings.StringTable.GetString(23484)) = _drwA.Item(ResourceStrings.StringTable.GetString(23488))
                End If
                _drwB.Item(ResourceStrings.StringTable.GetString(23492)) = _drwA.Item(ResourceStrings.StringTable.GetString(23496))
                _drwB.Item(ResourceStrings.StringTable.GetString(23500)) = _drwA.Item(ResourceStrings.StringTable.GetString(23504))

                If Not isUnitTypeAssignment Then
                    _drwB.Item(ResourceStrings.StringTable.GetString(23508)) = _drwA.Item(ResourceStrings.StringTable.GetString(23512))
                Else
                    ' For unit-type assignments this column is set to 0 rather than copied from
                    ' the found row.
                    _drwB.Item(ResourceStrings.StringTable.GetString(23516)) = 0
                End If

                _drwB.Item(ResourceStrings.StringTable.GetString(23520)) = _drwA.Item(ResourceStrings.StringTable.GetString(23524))
                _drwB.Item(ResourceStrings.StringTable.GetString(23528)) = _drwA.Item(ResourceStrings.StringTable.GetString(23532))
                _drwB.Item(ResourceStrings.StringTable.GetString(23536)) = _drwA.Item(ResourceStrings.StringTable.GetString(23540))
                _drwB.Item(ResourceStrings.StringTable.GetString(23544)) = _drwA.Item(ResourceStrings.StringTable.GetString(23548))
                _drwB.Item(ResourceStrings.StringTable.GetString(23552)) = _drwA.Item(ResourceStrings.StringTable.GetString(23556))

                _drwB.Item(ResourceStrings.StringTable.GetString(23560)) = unitBuyAttributeID
                _drwB.Item(ResourceStrings.StringTable.GetString(23564)) = unitLendAttributeID

                rdtTbl.Rows.Add(_drwB)

                _drwA = Nothing

            End If

        Catch ex As Exception
            ' Errors are reported with only ex.Message; if the failure comes before Rows.Add, no
            ' row is added.
            AppState.HandleError(ResourceStrings.StringTable.GetString(23568), ex.Message, "")
        Finally
            _drwA = Nothing
        End Try

    End Sub


    ''' <summary>
    ''' Appends a short row to rdtTbl straight from the arguments, with no lookup, for reservation
    ''' rows RenderGrid does not match against an assignment table. RenderGrid passes the unit ID as
    ''' unitAssignmentID and, for unit type 6, a row column as commentary.
    ''' </summary>
    Private Sub FillCalendar(ByRef rdtTbl As DataTable, _
                             ByVal unitAssignmentID As Integer, _
                             ByVal unitTypeID As Integer, _
                             ByVal unitBuyLendAttributeID As Integer, _
                             ByVal buyAttributeID As Integer, _
                             ByVal lendAttributeID As Integer, _
                             ByVal statusID As String, _
                             ByVal endDate As String, _
                             Optional ByVal commentary As String = "")

        Dim _drwB As DataRow

        Try

            _drwB = rdtTbl.NewRow
            ' Two columns, here and below, are always 0 in rows from this method.
            _drwB.Item(ResourceStrings.StringTable.GetString(23572)) = 0
            _drwB.Item(ResourceStrings.StringTable.GetString(23576)) = unitAssignmentID
            _drwB.Item(ResourceStrings.StringTable.GetString(23580)) = lendAttributeID
            _drwB.Item(ResourceStrings.StringTable.GetString(23584)) = statusID
            ' The end date is parsed with FormatDate(..., True, True, True), moved one day later
            ' and formatted back with (False, True, True), so an endDate for day N is stored as
            ' day N + 1; text that cannot become a Date raises an error and no row is added.
            _drwB.Item(ResourceStrings.StringTable.GetString(23588)) = DateFormatting.FormatDate(CType(CType(DateFormatting.FormatDate(endDate, True, True, True), Date).AddDays(1), String), False, True, True)
            _drwB.Item(ResourceStrings.StringTable.GetString(23592)) = unitTypeID
            _drwB.Item(ResourceStrings.StringTable.GetString(23596)) = 0
            _drwB.Item(ResourceStrings.StringTable.GetString(23600)) = commentary
            _drwB.Item(ResourceStrings.StringTable.GetString(23604)) = unitBuyLendAttributeID
            _drwB.Item(ResourceStrings.StringTable.GetString(23608)) = buyAttributeID
            rdtTbl.Rows.Add(_drwB)

        Catch ex As Exception
            AppState.HandleError(ResourceStrings.StringTable.GetString(23612), ex.Message, "")
        End Try

    End Sub


    ''' <summary>
    ''' Refreshes the whole tape. It resets or clears the grid depending on _mFilteredView, loads
    ''' assignment, unit-type and reservation tables for the visible window, folds reservation rows
    ''' into _tblReservationGridData, filters that by building, floor and unit types, and paints
    ''' each matching row as a merged, coloured span of day columns. It can then fill empty day
    ''' cells with rates and separator rows with daily counts. colBuyUnitTypes and colLendUnitTypes
    ''' are replaced by new collections the caller receives through ByRef.
    ''' </summary>
    Public Sub RenderGrid(ByRef grdCalendar As FlexCell.Grid, _
                          ByVal dateBegin As Date, _
                          ByRef colBuyUnitTypes As Collection, _
                          ByRef colLendUnitTypes As Collection, _
                          ByVal tblUnitTypeAssignment As DataTable, _
                          ByVal strBuildingIDs As String, _
                          ByVal blnLoadCalendarData As Boolean, _
                          ByVal intPreviousSorting As Integer, _
                          ByVal intPreviousSortingID As Integer)
        Dim _rdvBuy As DataView = Nothing
        Dim _dateFrom As Date
        Dim _dateEndDate As Date
        Dim _rdtUnitRate As DataTable
        Dim _rdtUnitTypeRate As DataTable
        Dim _intColumn As Integer
        Dim _intEndR As Integer
        Dim _intLoopRowCalendar As Integer
        Dim _intStartR As Integer
        Dim _tblReservationGridData As DataTable
        Dim _strDateFrom As String
        Dim _strToday As String
        Dim _strDateTo As String
        Dim _dateStart As Date
        Dim _dateTo As Date
        Dim intx As Integer
        Dim _strSQLString As String = ""
        Dim _strTmpData As String = ""
        Dim _strStatusID As String = ""
        Dim _strUnitAssignmentDateTo As String = ""
        Dim _blnAssignmentMade As Boolean = False
        Dim _blnPromised As Boolean = False
        Dim _intIn As Integer = 0
        Dim _intUnitTypeID As Integer = 0
        Dim _intBuyAttributeID As Integer = 0
        Dim _intLendAttributeID As Integer = 0
        Dim _intUnitID As Integer = 0
        Dim _intUnitBuyLendAttributeID As Integer = 0
        Dim _intBuildingID As Integer = 0
        Dim _intFloorAssignMentID As Integer = 0
        Dim _dateUnitTypeAssignment As DataTable = Nothing
        Dim _rdtLendAssignment As DataTable = Nothing
        Dim _rdtReservation As DataTable = Nothing
        Dim _rdtUnitType As DataTable = Nothing
        Dim _daReservation As SqlDataAdapter = Nothing
        Dim _aryDataColumn(0) As DataColumn
        Dim _aryDataColumnLend(0) As DataColumn
        Dim _aryDataColumnUnitType(2) As DataColumn
        Dim _refind As Boolean = False
        Dim _blnEndDiff As Boolean = False
        Dim _drwUnitAssignment As DataRow = Nothing
        Dim _blnStartDiff As Boolean = False
        Dim _strPrefix As String = ""
        Dim _intPreviousUnitTypeID As Integer = 0
        Dim _intNextUnitTypeID As Integer = 0
        Dim _showDataView As DataView = Nothing
        Dim _intLinkedAttributeID As Integer = 0
        Dim _intStatusColor As Integer = 0
        Dim _strShowFilter As String = ""

        ' Paired with LockWindowUpdate(IntPtr.Zero) in the Finally block; together with AutoRedraw
        ' = False below it keeps the grid from repainting on every cell change.
        LockWindowUpdate(grdCalendar.Handle)

        Try
            grdCalendar.AutoRedraw = False
            ' The grid is unlocked while it is rebuilt and locked again near the end of the
            ' method.
            grdCalendar.Locked = False
            grdCalendar.BoldFixedCell = False

            'Only update mode
            If Not _mFilteredView Then

                'Set grid color
                grdCalendar.BackColorFixed = AppState.BackColorPrimary
                ' In the full-rebuild path the whole grid is cleared and FormatHeaders and
                ' FillDateHeaders rebuild rows and day columns from tblUnitTypeAssignment and
                ' dateBegin; the filtered paths below keep that layout and only clear day cells.
                grdCalendar.BackColorFixedSel = AppState.BackColorSecondary
                grdCalendar.GridColor = AppState.BorderColorPrimary
                grdCalendar.CellBorderColorFixed = AppState.BorderColorSecondary

                'Clear Content
                grdCalendar.Range(0, 0, grdCalendar.Rows - 1, grdCalendar.Cols - 1).ClearAll()

                'Set up header
                FormatHeaders(grdCalendar, tblUnitTypeAssignment)

                'Set Grid
                FillDateHeaders(grdCalendar, dateBegin)
                ' Row 0's title cells are merged across the label columns in use: 0 to 2 when
                ' column 2 is shown with the printer flag, otherwise 0 to 1.
                If AppState.IsPrinterReady Then
                    grdCalendar.Range(0, 0, 0, 2).MergeCells = True
                    grdCalendar.Range(0, 0, 0, 2).FontBold = True
                    grdCalendar.Range(0, 0, 0, 2).Alignment = AlignmentEnum.CenterCenter
                Else
                    grdCalendar.Range(0, 0, 0, 1).MergeCells = True
                    grdCalendar.Range(0, 0, 0, 1).FontBold = True
                    grdCalendar.Range(0, 0, 0, 1).Alignment = AlignmentEnum.CenterCenter
                End If

            ElseIf AppState.ReservationUnitTypes <> "" Then
                'Refresh Reservation grid Data
                AppState.ReservationUnitTypes = Replace(AppState.ReservationUnitTypes, ResourceStrings.StringTable.GetString(23616), ResourceStrings.StringTable.GetString(23620), 1)
                ' After one string-table replacement the list is split on commas; each nonzero ID
                ' clears day columns 4 onward of the first grid row whose column 1 tag has that
                ' value. Val turns a non-numeric entry into 0, which is skipped. The replaced text
                ' is written back to AppState, so other readers see it too.
                Dim _aryUnitTypes() As String = AppState.ReservationUnitTypes.Split(","c)
                For _intLoop As Integer = 0 To _aryUnitTypes.Length - 1
                    Dim _intFilterUnitTypeID As Integer = CInt(Val(_aryUnitTypes(_intLoop)))
                    If _intFilterUnitTypeID <> 0 Then
                        For _intRow As Integer = 0 To grdCalendar.Rows - 1
                            If _intFilterUnitTypeID = Val(grdCalendar.Cell(_intRow, 1).Tag) Then
                                ' Cells are unlocked before ClearAll, as in the full-clear path
                                ' below; the grid is relocked at the end.
                                grdCalendar.Range(_intRow, 4, _intRow, (grdCalendar.Cols - 1)).Locked = False
                                grdCalendar.Range(_intRow, 4, _intRow, (grdCalendar.Cols - 1)).ClearAll()
                                Exit For
                            End If
                        Next
                    End If
                Next
            Else
                ' A filtered view without a unit-type list clears every day cell below the header
                ' rows, keeping labels and tags in columns 0 to 3.
                grdCalendar.Range(2, 4, grdCalendar.Rows - 1, grdCalendar.Cols - 1).Locked = False
                grdCalendar.Range(2, 4, grdCalendar.Rows - 1, grdCalendar.Cols - 1).ClearAll()
            End If


            'Load data
            CopytoLocalColBuyMultipleRoom()

            ' One adapter serves all four queries below; each query gets a fresh SqlCommand, so
            ' parameters never carry over from the previous one.
            _daReservation = New SqlDataAdapter
            _dateFrom = dateBegin
            ' _dateEndDate is the last visible day, so the window spans VisibleColumns days
            ' inclusive; _strDateFrom and _strDateTo are the same bounds formatted for the
            ' queries.
            _dateEndDate = dateBegin.AddDays(AppState.VisibleColumns - 1)
            _strDateFrom = DateFormatting.FormatDate(CType(dateBegin, String), False, True, True)
            _strDateTo = DateFormatting.FormatDate(CType(dateBegin.AddDays(AppState.VisibleColumns - 1), String), False, True, True)
            ' _strToday is compared as text with other formatted dates below and in one place
            ' converted with Val, so those comparisons depend on FormatDate producing text whose
            ' order matches date order.
            _strToday = DateFormatting.FormatDate(CType(AppState.ReferenceDate, String), False, True, True)

            'Get all unit type assignment info
            _strSQLString = ResourceStrings.StringTable.GetString(23624)
            _dateUnitTypeAssignment = New DataTable
            _daReservation.SelectCommand = New SqlCommand
            With _daReservation.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(23628), _strDateFrom)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(23632), _strDateTo)
                .CommandType = CommandType.Text
                .CommandText = _strSQLString
                .Connection = AppState.DbConnection
            End With
            _daReservation.Fill(_dateUnitTypeAssignment)
            _aryDataColumn(0) = _dateUnitTypeAssignment.Columns(ResourceStrings.StringTable.GetString(23636))
            ' The primary key lets CheckUnitAssignmentWithUnitTypeIfDateRangeIsOverlap and the
            ' status branch below use Rows.Find by ID on this table.
            _dateUnitTypeAssignment.PrimaryKey = _aryDataColumn

            _strSQLString = ResourceStrings.StringTable.GetString(23640)
            _rdtLendAssignment = New DataTable
            _daReservation.SelectCommand = New SqlCommand
            With _daReservation.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(23644), _strDateFrom)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(23648), _strDateTo)
                .CommandType = CommandType.Text
                .CommandText = _strSQLString
                .Connection = AppState.DbConnection
            End With
            _daReservation.Fill(_rdtLendAssignment)
            _aryDataColumnLend(0) = _rdtLendAssignment.Columns(ResourceStrings.StringTable.GetString(23652))
            ' Same keying for the lend table, which the type-7 branch and the OFFLEASE status
            ' branch search.
            _rdtLendAssignment.PrimaryKey = _aryDataColumnLend

            'Get current Building floor
            _intBuildingID = CInt(My.Forms.TapeChartForm.tsBuilding.Tag)
            ' Building and floor come from tags on TapeChartForm controls rather than parameters,
            ' so this reads the form's current state; a tag CInt cannot convert raises an error. A
            ' value of 0 or less leaves that restriction out of both the query and the later row
            ' filter.
            _intFloorAssignMentID = CInt(CType(My.Forms.TapeChartForm.tabFloor.SelectedPage, Control).Tag)

            _strSQLString = ResourceStrings.StringTable.GetString(23656)
            If _intFloorAssignMentID > 0 Then
                _strSQLString = _strSQLString & ResourceStrings.StringTable.GetString(23660) & _intFloorAssignMentID & ResourceStrings.StringTable.GetString(23664)
            End If
            If _intBuildingID > 0 Then
                _strSQLString = _strSQLString & ResourceStrings.StringTable.GetString(23668) & _intBuildingID & ResourceStrings.StringTable.GetString(23672)
            End If

            ' With the printer flag a second block carrying the same building and floor
            ' restrictions is appended, and a different closing text follows.
            If AppState.IsPrinterReady Then
                _strSQLString &= ResourceStrings.StringTable.GetString(23676)

                If _intFloorAssignMentID > 0 Then
                    _strSQLString = _strSQLString & ResourceStrings.StringTable.GetString(23680) & _intFloorAssignMentID & ResourceStrings.StringTable.GetString(23684)
                End If
                If _intBuildingID > 0 Then
                    _strSQLString = _strSQLString & ResourceStrings.StringTable.GetString(23688) & _intBuildingID & ResourceStrings.StringTable.GetString(23692)
                End If

            End If

            If AppState.IsPrinterReady Then
                _strSQLString &= ResourceStrings.StringTable.GetString(23696)
            Else
                _strSQLString &= ResourceStrings.StringTable.GetString(23700)
            End If

            _rdtUnitType = New DataTable
            _daReservation.SelectCommand = New SqlCommand
            With _daReservation.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(23704), DateFormatting.FormatDate(CType(AppState.ReferenceDate, String), False, True, True))
                .CommandType = CommandType.Text
                .CommandText = _strSQLString
                .Connection = AppState.DbConnection
            End With
            _daReservation.Fill(_rdtUnitType)
            ' _rdtUnitType is keyed on two columns, so Find on it takes a two-element object
            ' array, as in the future-start check, the buy branch and UnitMoveChangeColor.
            _aryDataColumnUnitType(0) = _rdtUnitType.Columns(ResourceStrings.StringTable.GetString(23708))
            _aryDataColumnUnitType(1) = _rdtUnitType.Columns(ResourceStrings.StringTable.GetString(23712))
            _rdtUnitType.PrimaryKey = _aryDataColumnUnitType

            'Get all reservations in the period
            _strSQLString = ResourceStrings.StringTable.GetString(23716)
            ' With the printer flag three extra clauses are added and three status values bound as
            ' parameters, and the closing text differs.
            If AppState.IsPrinterReady Then
                _strSQLString &= ResourceStrings.StringTable.GetString(23720)
                _strSQLString &= ResourceStrings.StringTable.GetString(23724)
                _strSQLString &= ResourceStrings.StringTable.GetString(23728)
            End If
            If AppState.IsPrinterReady Then
                _strSQLString &= ResourceStrings.StringTable.GetString(23732)
            Else
                _strSQLString &= ResourceStrings.StringTable.GetString(23736)
            End If

            _rdtReservation = New DataTable
            _daReservation.SelectCommand = New SqlCommand
            With _daReservation.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(23740), _strDateFrom)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(23744), _strDateTo)
                If AppState.IsPrinterReady Then
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(23748), gEnumUnitStatus.Hold)
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(23752), gEnumUnitStatus.OUT)
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(23756), gEnumUnitStatus.OFFLEASE)
                End If
                .CommandType = CommandType.Text
                .CommandText = _strSQLString
                .Connection = AppState.DbConnection
            End With
            _daReservation.Fill(_rdtReservation)

            'Tbl structure
            _tblReservationGridData = New DataTable
            ' Column set of the intermediate table that
            ' CheckUnitAssignmentWithUnitTypeIfDateRangeIsOverlap and FillCalendar write into; the
            ' string-table IDs they use must name these same columns.
            With _tblReservationGridData.Columns
                .Add(ResourceStrings.StringTable.GetString(23760))
                .Add(ResourceStrings.StringTable.GetString(23764))
                .Add(ResourceStrings.StringTable.GetString(23768))
                .Add(ResourceStrings.StringTable.GetString(23772))
                .Add(ResourceStrings.StringTable.GetString(23776))
                .Add(ResourceStrings.StringTable.GetString(23780))
                .Add(ResourceStrings.StringTable.GetString(23784))
                .Add(ResourceStrings.StringTable.GetString(23788))
                .Add(ResourceStrings.StringTable.GetString(23792))
                .Add(ResourceStrings.StringTable.GetString(23796))
                .Add(ResourceStrings.StringTable.GetString(23800))
                .Add(ResourceStrings.StringTable.GetString(23804))
                .Add(ResourceStrings.StringTable.GetString(23808))
                .Add(ResourceStrings.StringTable.GetString(23812))
                .Add(ResourceStrings.StringTable.GetString(23816))
                .Add(ResourceStrings.StringTable.GetString(23820))
                .Add(ResourceStrings.StringTable.GetString(23824))
                .Add(ResourceStrings.StringTable.GetString(23828))
                .Add(ResourceStrings.StringTable.GetString(23832))
                .Add(ResourceStrings.StringTable.GetString(23836))
                .Add(ResourceStrings.StringTable.GetString(23840))
                .Add(ResourceStrings.StringTable.GetString(23844))
                .Add(ResourceStrings.StringTable.GetString(23848))
                .Add(ResourceStrings.StringTable.GetString(23852))
                .Add(ResourceStrings.StringTable.GetString(23856))
                .Add(ResourceStrings.StringTable.GetString(23860))
                .Add(ResourceStrings.StringTable.GetString(23864))
                .Add(ResourceStrings.StringTable.GetString(23868))
                .Add(ResourceStrings.StringTable.GetString(23872))
                .Add(ResourceStrings.StringTable.GetString(23876))
                .Add(ResourceStrings.StringTable.GetString(23880))
                .Add(ResourceStrings.StringTable.GetString(23884))
                .Add(ResourceStrings.StringTable.GetString(23888))
                .Add(ResourceStrings.StringTable.GetString(23892))
                .Add(ResourceStrings.StringTable.GetString(23896))
                .Add(ResourceStrings.StringTable.GetString(23900))
                .Add(ResourceStrings.StringTable.GetString(23904))
                .Add(ResourceStrings.StringTable.GetString(23908))
                .Add(ResourceStrings.StringTable.GetString(23912))
                .Add(ResourceStrings.StringTable.GetString(23916))
                .Add(ResourceStrings.StringTable.GetString(23920))
                .Add(ResourceStrings.StringTable.GetString(23924))
                .Add(ResourceStrings.StringTable.GetString(23928))
                .Add(ResourceStrings.StringTable.GetString(23932))
            End With


            'Start to add line
            colBuyUnitTypes = New Collection
            ' The caller's collections are replaced; keys are two row columns joined together, and
            ' both Adds sit behind the same Contains test on colBuyUnitTypes, so a key already
            ' present there skips both.
            colBuyUnitTypes.Clear()
            colLendUnitTypes = New Collection
            colLendUnitTypes.Clear()

            ' Walks reservation rows in query order; some branches move _intLoopCalDay forward
            ' themselves to skip rows they have folded in, and VB honours that change inside the
            ' For loop.
            For _intLoopCalDay As Integer = 0 To _rdtReservation.Rows.Count - 1
                With _rdtReservation

                    ' Val followed by CInt turns empty or non-numeric values into 0 instead of
                    ' raising an error.
                    _intUnitID = CInt(Val(.Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(23936))))
                    _intUnitBuyLendAttributeID = CInt(Val(.Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(23940))))
                    _intUnitTypeID = CInt(Val(.Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(23944))))
                    _intBuyAttributeID = CInt(Val(.Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(23948))))
                    _intLendAttributeID = CInt(Val(.Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(23952))))
                    ' A DBNull in this column becomes -1 so the CInt conversion does not fail.
                    _intLinkedAttributeID = CInt(IIf(IsDBNull(.Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(23956))), -1, .Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(23960))))
                    _intStatusColor = CInt(Val(.Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(23964))))
                    'Status and end date
                    _strStatusID = .Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(23968))
                    ' The end date may be pushed later by the lookahead loops below when following
                    ' rows continue the same assignment.
                    _strUnitAssignmentDateTo = .Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(23972))


                    'Fill BuyLendUnitType
                    If Not colBuyUnitTypes.Contains(.Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(23976)) & .Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(23980))) Then
                        colBuyUnitTypes.Add(_intUnitTypeID, .Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(23984)) & .Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(23988)))

                        colLendUnitTypes.Add(.Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(23992)), .Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(23996)) & .Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(24000)))
                    End If


                    'Check if the assignment starts after today
                    If _intBuyAttributeID > 0 And _strToday < _strDateFrom Then

                        ' Only for rows with a buy attribute when the window starts after the
                        ' reference date: the unit type is replaced by the one _rdtUnitType holds
                        ' for this unit and a row value, provided that row exists and Val of today
                        ' is at least Val of a start column.
                        Dim _dicKey(1) As Object
                        _dicKey(0) = _intUnitID
                        _dicKey(1) = Val(.Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(24004)))
                        Dim _drwCheck As DataRow = _rdtUnitType.Rows.Find(_dicKey)
                        If Not _drwCheck Is Nothing And Val(_strToday) >= Val(.Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(24008))) Then
                            _intUnitTypeID = CInt(Val(_drwCheck.Item(ResourceStrings.StringTable.GetString(24012))))
                        End If
                    End If

                    'Set Calendar Grid
                    Select Case _intUnitTypeID

                        ' Unit type IDs 2 to 5 with a buy attribute go through the assignment
                        ' lookup, and without one they become plain rows through FillCalendar; the
                        ' type may already have been changed by the check above, which decides the
                        ' branch taken.
                        Case 2, 3, 4, 5
                            If _intBuyAttributeID > 0 Then

                                ' Lookahead: following rows belong to the same span while buy
                                ' attribute, unit and buy-lend attribute match and the status is
                                ' not Active; each one extends the end date and advances
                                ' _intLoopCalDay. Example: rows 4, 5 and 6 match and row 7 does
                                ' not, so 5 and 6 fold into 4 and the outer loop next sees row 7.
                                For intx = _intLoopCalDay + 1 To .Rows.Count - 1

                                    'fill data in colBuyUnitTypes
                                    If Not colBuyUnitTypes.Contains(.Rows(intx).Item(ResourceStrings.StringTable.GetString(24016)) & .Rows(intx).Item(ResourceStrings.StringTable.GetString(24020))) Then
                                        colBuyUnitTypes.Add(.Rows(intx).Item(ResourceStrings.StringTable.GetString(24024)), .Rows(intx).Item(ResourceStrings.StringTable.GetString(24028)) & .Rows(intx).Item(ResourceStrings.StringTable.GetString(24032)))

                                        colLendUnitTypes.Add(.Rows(intx).Item(ResourceStrings.StringTable.GetString(24036)), .Rows(intx).Item(ResourceStrings.StringTable.GetString(24040)) & .Rows(intx).Item(ResourceStrings.StringTable.GetString(24044)))
                                    End If

                                    'Check if the same assignment continues with another status
                                    If _intBuyAttributeID = Val(.Rows(intx).Item(ResourceStrings.StringTable.GetString(24048))) And _intUnitID = Val(.Rows(intx).Item(ResourceStrings.StringTable.GetString(24052))) And _intUnitBuyLendAttributeID = Val(.Rows(intx).Item(ResourceStrings.StringTable.GetString(24056))) And .Rows(intx).Item(ResourceStrings.StringTable.GetString(24060)) <> gEnumUnitStatus.Active Then
                                        _strUnitAssignmentDateTo = .Rows(intx).Item(ResourceStrings.StringTable.GetString(24064))
                                        'if not moved, keep the later unit type
                                        If .Rows(intx).Item(ResourceStrings.StringTable.GetString(24068)) <= DateFormatting.FormatDate(CType(AppState.ReferenceDate, String), False, True, True) And .Rows(intx).Item(ResourceStrings.StringTable.GetString(24072)) <> gEnumUnitStatus.Moved Then
                                            ' When the later row starts on or before the reference
                                            ' date and is not Moved, its unit type replaces the
                                            ' current one, so the last such row wins.
                                            _intUnitTypeID = CType(.Rows(intx).Item(ResourceStrings.StringTable.GetString(24076)), Integer)
                                        End If
                                        _intLoopCalDay = intx
                                    Else
                                        ' The scan stops at the first row that does not continue
                                        ' the span, so only adjacent rows are folded together.
                                        Exit For
                                    End If
                                Next intx

                                Dim _drwBuy As DataRow = Nothing
                                ' Find uses the primary key set on _dateUnitTypeAssignment right
                                ' after its Fill.
                                _drwBuy = _dateUnitTypeAssignment.Rows.Find(_intBuyAttributeID)

                                If Not _drwBuy Is Nothing Then

                                    ' Precedence groups this as: flag False, same unit, same
                                    ' buy-lend attribute, and either (one date column at or after
                                    ' the window end and the merged end date equal to the window
                                    ' end) or another date column at or before the window start.
                                    ' When it holds, the unit type is taken from _rdtUnitType for
                                    ' the unit and buy-lend attribute, if that row exists.
                                    If _drwBuy.Item(ResourceStrings.StringTable.GetString(24080)) = False And _intUnitID = _drwBuy.Item(ResourceStrings.StringTable.GetString(24084)) And _intUnitBuyLendAttributeID = _drwBuy.Item(ResourceStrings.StringTable.GetString(24088)) AndAlso (DateFormatting.FormatDate(CStr(_drwBuy.Item(ResourceStrings.StringTable.GetString(24092))), False, True, True) >= _strDateTo And _strUnitAssignmentDateTo = _strDateTo Or DateFormatting.FormatDate(CStr(_drwBuy.Item(ResourceStrings.StringTable.GetString(24096))), False, True, True) <= _strDateFrom) Then
                                        'Get unit type id of the unit
                                        Dim _tmpdrwKey(1) As Object
                                        _tmpdrwKey(0) = _intUnitID
                                        _tmpdrwKey(1) = _intUnitBuyLendAttributeID
                                        Dim _tmpdrwUnitType As DataRow = _rdtUnitType.Rows.Find(_tmpdrwKey)

                                        If Not _tmpdrwUnitType Is Nothing Then
                                            _intUnitTypeID = CInt(Val(_tmpdrwUnitType.Item(ResourceStrings.StringTable.GetString(24100))))
                                        End If
                                        _tmpdrwUnitType = Nothing

                                    End If

                                    'Call the sub to fill Reservation Grid table
                                    CheckUnitAssignmentWithUnitTypeIfDateRangeIsOverlap(_tblReservationGridData, _
                                                    _intBuyAttributeID, _
                                                    _intUnitID, _
                                                    _intUnitBuyLendAttributeID, _
                                                    _intLinkedAttributeID, _
                                                    _intStatusColor, _
                                                    _intUnitTypeID, _
                                                    _strStatusID, _
                                                    _strUnitAssignmentDateTo, _
                                                    _dateUnitTypeAssignment, _
                                                    True)
                                Else

                                    ' When the buy attribute is not in the window's assignment
                                    ' table, FillCalendarReservationDifferentBuildingFloorMeet
                                    ' runs its own query by that ID; it adds the row itself and
                                    ' returns True when the query returns any row.
                                    If Not FillCalendarReservationDifferentBuildingFloorMeet(_tblReservationGridData, _
                                                                                          _intBuyAttributeID, _
                                                                                          _intUnitID, _
                                                                                          _intUnitBuyLendAttributeID, _
                                                                                          _intLinkedAttributeID, _
                                                                                          _intStatusColor, _
                                                                                          _intUnitTypeID, _
                                                                                          _strStatusID, _
                                                                                          _strUnitAssignmentDateTo) Then

                                        'Move to Reservation tbl
                                        CheckUnitAssignmentWithUnitTypeIfDateRangeIsOverlap(_tblReservationGridData, _
                                                                                           _intBuyAttributeID, _
                                                                                           _intUnitID, _
                                                                                           _intUnitBuyLendAttributeID, _
                                                                                           _intLinkedAttributeID, _
                                                                                           _intStatusColor, _
                                                                                           _intUnitTypeID, _
                                                                                           _strStatusID, _
                                                                                           _strUnitAssignmentDateTo, _
                                                                                           _dateUnitTypeAssignment, _
                                                                                           True)

                                    End If
                                End If
                                _drwBuy = Nothing

                            Else
                                ' Types 2 to 5 without a buy attribute get a plain row with no
                                ' table lookup.
                                FillCalendar(_tblReservationGridData, _intUnitID, _intUnitBuyLendAttributeID, _intLinkedAttributeID, _intStatusColor, _intUnitTypeID, _strStatusID, _strUnitAssignmentDateTo)
                            End If

                        ' Type 7 folds following rows with the same lend attribute, buy-lend
                        ' attribute and unit, without a status test, then looks the lend attribute
                        ' up in _rdtLendAssignment with isUnitTypeAssignment False.
                        Case 7

                            For intx = _intLoopCalDay + 1 To .Rows.Count - 1

                                'fill data in colBuyUnitTypes
                                If Not colBuyUnitTypes.Contains(.Rows(intx).Item(ResourceStrings.StringTable.GetString(24104)) & .Rows(intx).Item(ResourceStrings.StringTable.GetString(24108))) Then
                                    colBuyUnitTypes.Add(.Rows(intx).Item(ResourceStrings.StringTable.GetString(24112)), .Rows(intx).Item(ResourceStrings.StringTable.GetString(24116)) & .Rows(intx).Item(ResourceStrings.StringTable.GetString(24120)))

                                    colLendUnitTypes.Add(.Rows(intx).Item(ResourceStrings.StringTable.GetString(24124)), .Rows(intx).Item(ResourceStrings.StringTable.GetString(24128)) & .Rows(intx).Item(ResourceStrings.StringTable.GetString(24132)))

                                End If

                                'Check if lend attribute, unit and buy lend attribute are the same
                                If _intLendAttributeID = Val(.Rows(intx).Item(ResourceStrings.StringTable.GetString(24136))) And _intUnitBuyLendAttributeID = Val(.Rows(intx).Item(ResourceStrings.StringTable.GetString(24140))) And _intUnitID = Val(.Rows(intx).Item(ResourceStrings.StringTable.GetString(24144))) Then
                                    _strUnitAssignmentDateTo = .Rows(intx).Item(ResourceStrings.StringTable.GetString(24148))
                                    _intLoopCalDay = intx
                                Else
                                    Exit For
                                End If

                            Next intx
                            'Call the sub to fill Reservation Grid table
                            CheckUnitAssignmentWithUnitTypeIfDateRangeIsOverlap(_tblReservationGridData, _intLendAttributeID, _intUnitID, _intUnitBuyLendAttributeID, _intLinkedAttributeID, _intStatusColor, _intUnitTypeID, _strStatusID, _strUnitAssignmentDateTo, _rdtLendAssignment, False)
                        ' Type 6 rows go straight to FillCalendar with a row column as commentary;
                        ' type 1 and types with no Case add nothing to the table.
                        Case 6
                            'Moved
                            FillCalendar(_tblReservationGridData, _intUnitID, _intUnitBuyLendAttributeID, _intLinkedAttributeID, _intStatusColor, _intUnitTypeID, _strStatusID, _strUnitAssignmentDateTo, CStr(.Rows(_intLoopCalDay).Item(ResourceStrings.StringTable.GetString(24152))))
                        Case 1

                    End Select

                End With

            Next

            'Fill Reservation data
            If Not AppState.ReservationUnitTypes = "" And _mFilteredView Then
                ' With a unit-type list in filtered view, both collections are rebuilt from their
                ' own query, replacing what the loop above collected.
                LoadReservationUnitTypes(_strDateFrom, _strDateTo, colBuyUnitTypes, colLendUnitTypes)
            End If

            If _tblReservationGridData.Rows.Count > 0 Then
                _rdvBuy = _tblReservationGridData.DefaultView
                If _intBuildingID > 0 Then
                    ' Building, floor and unit-type conditions are each joined with a string-table
                    ' connector only when an earlier condition exists, so any subset yields one
                    ' filter expression.
                    _strShowFilter = ResourceStrings.StringTable.GetString(24156) & _intBuildingID & ResourceStrings.StringTable.GetString(24160)
                End If

                If _intFloorAssignMentID > 0 Then
                    If _strShowFilter <> "" Then
                        _strShowFilter &= ResourceStrings.StringTable.GetString(24164)
                    End If
                    _strShowFilter = _strShowFilter & ResourceStrings.StringTable.GetString(24168) & _intFloorAssignMentID & ResourceStrings.StringTable.GetString(24172)
                End If

                If Not AppState.ReservationUnitTypes = "" And _mFilteredView Then
                    If _strShowFilter <> "" Then
                        _strShowFilter &= ResourceStrings.StringTable.GetString(24176)
                    End If
                    _strShowFilter = _strShowFilter & ResourceStrings.StringTable.GetString(24180) & AppState.ReservationUnitTypes & ResourceStrings.StringTable.GetString(24184)
                End If

                If _strShowFilter <> "" Then
                    _showDataView = _tblReservationGridData.DefaultView
                    _showDataView.RowFilter = _strShowFilter
                    ' ToTable copies only the rows that pass the filter into a new table, so later
                    ' indexes refer to the filtered set; _rdvBuy is the original table's
                    ' DefaultView, so the previous and next lookups further down still search all
                    ' rows, including ones this filter removed.
                    _tblReservationGridData = _showDataView.ToTable()
                    _showDataView = Nothing
                End If
            End If

            'Fill in grid
            If _tblReservationGridData.Rows.Count > 0 Then
                ' Paints spans row by row from grid row 2; separator rows carry -1 in column 1's
                ' tag and are skipped.
                For _intLoopRowCalendar = 2 To grdCalendar.Rows - 1
                    _intStartR = 0
                    _intEndR = 0
                    'Check Unit Line
                    If Val(grdCalendar.Cell(_intLoopRowCalendar, 1).Tag) = -1 Then
                        Continue For
                    End If

                    ' The row's label colours are refreshed from _rdtUnitType before spans are
                    ' drawn on it.
                    UnitMoveChangeColor(_rdtUnitType, _intLoopRowCalendar, grdCalendar)

                    For _intIn = 0 To _tblReservationGridData.Rows.Count - 1
                        _refind = False

                        ' A data row matches when its value, as text, equals column 1's tag;
                        ' _refind then needs column 1 to have text, or, for data rows with a
                        ' positive value in the checked column, column 2's tag to match instead.
                        If grdCalendar.Cell(_intLoopRowCalendar, 1).Tag = _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24188)).ToString() Then

                            'Check which column need render
                            If grdCalendar.Cell(_intLoopRowCalendar, 1).Text <> "" Then
                                _refind = True
                            Else
                                _refind = False
                            End If

                            'status = Moved
                            If Val(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24192))) > 0 Then

                                'Check if unit type is the same
                                If grdCalendar.Cell(_intLoopRowCalendar, 2).Tag = _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24196)).ToString() Then
                                    _refind = True
                                Else
                                    _refind = False
                                End If
                            End If

                            If _refind Then
                                'find start and end column for date
                                _dateStart = CDate(DateFormatting.FormatDate(CType(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24200)), String), True, True, True)).Date
                                _dateTo = CDate(DateFormatting.FormatDate(CType(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24204)), String), True, True, True)).Date

                                'Get Diff day between start and calendar day
                                _intStartR = DateDiff(DateInterval.Day, _dateFrom, _dateStart, FirstDayOfWeek.Sunday) + 4

                                ' Columns come from day offsets, the window's first day being
                                ' column 4. The end column is offset + 3, the day before the end
                                ' date, unless the status is not Moved and the checked value is
                                ' positive, when it is offset + 4. Example: window day 0, dates
                                ' day 2 to day 5: start 6, end 8, or 9 in the second case.
                                If _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24208)) <> gEnumUnitStatus.Moved And _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24212)) > 0 Then
                                    _intEndR = DateDiff(DateInterval.Day, _dateFrom, _dateTo, FirstDayOfWeek.Sunday) + 3 + 1
                                Else
                                    _intEndR = DateDiff(DateInterval.Day, _dateFrom, _dateTo, FirstDayOfWeek.Sunday) + 3
                                End If


                                'check if End column point out grid last column
                                If AppState.VisibleColumns + 3 < _intEndR Then
                                    ' The end is clamped to the last day column, 10 for
                                    ' VisibleColumns 7. The start is not clamped: a span beginning
                                    ' before the window gets a start below 4 and is skipped by the
                                    ' next test.
                                    _intEndR = AppState.VisibleColumns + 3
                                End If

                                If _intStartR >= 4 And _intEndR >= 4 Then

                                    'Check if any blank column (previous status blank)
                                    _blnAssignmentMade = False
                                    For _intLoopCalendarColumn As Integer = _intStartR To _intEndR
                                        ' At the first day column the span starts at the first
                                        ' column whose tag is blank; further in, at the first
                                        ' column not already merged, so a span drawn earlier in
                                        ' the same row is not overwritten.
                                        If _intStartR = 4 Then
                                            If Trim(grdCalendar.Cell(_intLoopRowCalendar, _intLoopCalendarColumn).Tag) = "" Then
                                                _blnAssignmentMade = True
                                                _intStartR = _intLoopCalendarColumn
                                                ' For OFFLEASE spans the cell left of the new start,
                                                ' where the previous span ends, becomes italic and
                                                ' underlined, keeping strikeout if it already had
                                                ' it.
                                                If _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24216)) = gEnumUnitStatus.OFFLEASE Then
                                                    Dim _gCurrentFontStyle As FontStyle = FontStyle.Regular
                                                    With grdCalendar.Cell(grdCalendar.Range(_intLoopRowCalendar, (_intStartR - 1), _intLoopRowCalendar, (_intStartR - 1)).FirstRow, grdCalendar.Range(_intLoopRowCalendar, (_intStartR - 1), _intLoopRowCalendar, (_intStartR - 1)).FirstCol)
                                                        If .FontStrikeout Then
                                                            _gCurrentFontStyle = _gCurrentFontStyle Or FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout
                                                        Else
                                                            _gCurrentFontStyle = _gCurrentFontStyle Or FontStyle.Italic Or FontStyle.Underline
                                                        End If
                                                        .Font = New Font(AppState.GridFontName, AppState.GridFontSize, _gCurrentFontStyle)
                                                    End With
                                                End If
                                                ' The first usable column ends the search and
                                                ' _intStartR holds it.
                                                Exit For
                                            End If
                                        Else
                                            'Check merged cell
                                            If Not grdCalendar.Cell(_intLoopRowCalendar, _intLoopCalendarColumn).MergeCell Then
                                                _blnAssignmentMade = True
                                                _intStartR = _intLoopCalendarColumn
                                                ' Same restyling as in the first-column case, but
                                                ' only when that left cell has a tag.
                                                If _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24220)) = gEnumUnitStatus.OFFLEASE Then
                                                    Dim _gCurrentFontStyle As FontStyle = FontStyle.Regular
                                                    With grdCalendar.Cell(grdCalendar.Range(_intLoopRowCalendar, (_intStartR - 1), _intLoopRowCalendar, (_intStartR - 1)).FirstRow, grdCalendar.Range(_intLoopRowCalendar, (_intStartR - 1), _intLoopRowCalendar, (_intStartR - 1)).FirstCol)
                                                        If .Tag <> "" Then
                                                            If .FontStrikeout Then
                                                                _gCurrentFontStyle = _gCurrentFontStyle Or FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout
                                                            Else
                                                                _gCurrentFontStyle = _gCurrentFontStyle Or FontStyle.Italic Or FontStyle.Underline
                                                            End If
                                                            .Font = New Font(AppState.GridFontName, AppState.GridFontSize, _gCurrentFontStyle)
                                                        End If
                                                    End With
                                                End If
                                                Exit For
                                            End If
                                        End If

                                    Next
                                    ' If no usable column was found in the range, nothing is
                                    ' painted for this data row.
                                    If _blnAssignmentMade Then
                                        'Modify merge range
                                        With grdCalendar.Range(_intLoopRowCalendar, _intStartR, _intLoopRowCalendar, _intEndR)
                                            ' The span from the found start to the end column is
                                            ' merged, coloured from _mUnitTypeRGBColor by a data
                                            ' column's value and reset to a regular font before
                                            ' the strikeout rules run.
                                            .Alignment = AlignmentEnum.LeftCenter
                                            .Locked = False
                                            .Merge()
                                            .Locked = True
                                            .BackColor = Drawing.Color.FromArgb(_mUnitTypeRGBColor(CInt(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24224)))))
                                            .Font = New Font(AppState.GridFontName, AppState.GridFontSize, FontStyle.Regular)
                                            'Change strike
                                            If (_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24228)) = gEnumUnitStatus.Hold Or _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24232)) = gEnumUnitStatus.OUT) And _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24236)) > 0 Then
                                                If _strToday >= DateFormatting.FormatDate(CType(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24240)), String), False, True, True) Then
                                                    If grdCalendar.Cell(_intLoopRowCalendar, _intStartR).MergeCell Then
                                                        grdCalendar.Cell(grdCalendar.Range(_intLoopRowCalendar, _intStartR, _intLoopRowCalendar, _intEndR).FirstRow, grdCalendar.Range(_intLoopRowCalendar, _intStartR, _intLoopRowCalendar, _intEndR).FirstCol).FontStrikeout = True
                                                    Else
                                                        grdCalendar.Cell(_intLoopRowCalendar, _intStartR).FontStrikeout = True
                                                    End If
                                                End If
                                            Else
                                                If _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24244)) = gEnumUnitStatus.OFFLEASE Then
                                                    ' OFFLEASE spans get a strikeout font when the
                                                    ' checked value is 0 or 2.
                                                    If Val(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24248))) = 0 Or Val(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24252))) = 2 Then
                                                        .Font = New Font(AppState.GridFontName, AppState.GridFontSize, FontStyle.Strikeout)
                                                    End If
                                                End If
                                            End If
                                            ' Black text here is adjusted later by
                                            ' SetSpecialCellColor for the status group that calls
                                            ' it.
                                            .ForeColor = Drawing.Color.Black
                                        End With

                                        ' Tags and texts below go on the span's first column.
                                        _intColumn = _intStartR
                                        Select Case _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24256))

                                            Case gEnumUnitStatus.Moved
                                                'Moved
                                                grdCalendar.Cell(_intLoopRowCalendar, _intColumn).Alignment = AlignmentEnum.CenterCenter
                                                ' Moved spans get a tag built from two data columns
                                                ' between string-table texts, and their own back
                                                ' colour from _mUnitTypeRGBColor.
                                                grdCalendar.Cell(_intLoopRowCalendar, _intColumn).Tag = ResourceStrings.StringTable.GetString(24260) & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24264)) & ResourceStrings.StringTable.GetString(24268) & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24272)) & "" & ResourceStrings.StringTable.GetString(24276)
                                                grdCalendar.Cell(_intLoopRowCalendar, _intColumn).BackColor = Drawing.Color.FromArgb(_mUnitTypeRGBColor(CInt(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24280)))))

                                            Case gEnumUnitStatus.Completed
                                                'Completed
                                                grdCalendar.Cell(_intLoopRowCalendar, _intColumn).Alignment = AlignmentEnum.CenterCenter
                                                ' Completed spans get a short tag from one column
                                                ' and keep the range colour set above.
                                                grdCalendar.Cell(_intLoopRowCalendar, _intColumn).Tag = ResourceStrings.StringTable.GetString(24284) & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24288))

                                            Case gEnumUnitStatus.Hold, gEnumUnitStatus.OUT, gEnumUnitStatus.OFFLEASE, gEnumUnitStatus.Promised, gEnumUnitStatus.DirectComplete
                                                ' Within this status group, rows with a positive
                                                ' checked value get previous and next unit types, a
                                                ' long tag and composed text; the others get only a
                                                ' short tag and back colour.
                                                If _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24292)) > 0 Then
                                                    _drwUnitAssignment = Nothing
                                                    _blnStartDiff = False
                                                    ' The assignment row is looked up in the lend table
                                                    ' for OFFLEASE and in the unit-type assignment table
                                                    ' for Hold, OUT and Promised; DirectComplete looks
                                                    ' nothing up, and a missing row counts as a start
                                                    ' difference.
                                                    If gEnumUnitStatus.OFFLEASE = _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24296)) Then
                                                        _drwUnitAssignment = _rdtLendAssignment.Rows.Find(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24300)))
                                                    ElseIf gEnumUnitStatus.Hold = _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24304)) Or gEnumUnitStatus.OUT = _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24308)) Or gEnumUnitStatus.Promised = _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24312)) Then
                                                        _drwUnitAssignment = _dateUnitTypeAssignment.Rows.Find(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24316)))
                                                    End If

                                                    If Not IsNothing(_drwUnitAssignment) Then
                                                        ' _blnStartDiff is set when a date column is at or
                                                        ' before the window start and the window start
                                                        ' equals another column, when two date columns
                                                        ' agree, or when the assignment's value and a date
                                                        ' column both match; while it stays False a previous
                                                        ' unit type is searched for.
                                                        If DateFormatting.FormatDate(CStr(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24320))), False, True, True) <= _strDateFrom And _strDateFrom = _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24324)) Or DateFormatting.FormatDate(CStr(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24328))), False, True, True) = _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24332)) Then
                                                            _blnStartDiff = True
                                                        ElseIf _drwUnitAssignment.Item(ResourceStrings.StringTable.GetString(24336)) = _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24340)) And DateFormatting.FormatDate(CStr(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24344))), False, True, True) = _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24348)) Then
                                                            _blnStartDiff = True
                                                        End If
                                                    Else
                                                        _blnStartDiff = True
                                                    End If
                                                    _drwUnitAssignment = Nothing

                                                    ' The end-side test: the window end at or before a
                                                    ' date column and equal to another, a date column
                                                    ' one day before another, or one date column at or
                                                    ' before another.
                                                    If _strDateTo <= DateFormatting.FormatDate(CStr(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24352))), False, True, True) And _strDateTo = _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24356)) Or DateFormatting.FormatDate(CStr(CDate(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24360))).Date.AddDays(-1)), False, True, True) = _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24364)) Or DateFormatting.FormatDate(CStr(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24368))), False, True, True) <= _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24372)) Then
                                                        _blnEndDiff = True
                                                    Else
                                                        _blnEndDiff = False
                                                    End If

                                                    _intNextUnitTypeID = 0
                                                    _intPreviousUnitTypeID = 0
                                                    ' _rdvBuy's filter and sort are reset for each use
                                                    ' because the view is shared by every data row.
                                                    _rdvBuy.RowFilter = ""
                                                    _strPrefix = ""

                                                    'Find previous unit type
                                                    If Not _blnStartDiff Then
                                                        If _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24376)) = gEnumUnitStatus.Hold Or _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24380)) = gEnumUnitStatus.OUT Or gEnumUnitStatus.Promised = _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24384)) Then
                                                            ' The previous unit type comes from the rows sharing
                                                            ' two of this span's values and having status OUT,
                                                            ' Hold or Promised; for OFFLEASE spans the status
                                                            ' set is OFFLEASE alone.
                                                            _rdvBuy.RowFilter = ResourceStrings.StringTable.GetString(24388) & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24392)).ToString() & ResourceStrings.StringTable.GetString(24396) & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24400)) & ResourceStrings.StringTable.GetString(24404) & gEnumUnitStatus.OUT & ResourceStrings.StringTable.GetString(24408) & gEnumUnitStatus.Hold & ResourceStrings.StringTable.GetString(24412) & gEnumUnitStatus.Promised & ResourceStrings.StringTable.GetString(24416)
                                                            _rdvBuy.Sort = ResourceStrings.StringTable.GetString(24420)
                                                            If _rdvBuy.Count > 0 Then
                                                                ' Count - 1 picks the last row in the sort order;
                                                                ' the next-type lookup below takes row 0 of its own
                                                                ' sort instead.
                                                                _intPreviousUnitTypeID = _rdvBuy(_rdvBuy.Count - 1).Item(ResourceStrings.StringTable.GetString(24424))
                                                            End If
                                                        ElseIf _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24428)) = gEnumUnitStatus.OFFLEASE Then
                                                            _rdvBuy.RowFilter = ResourceStrings.StringTable.GetString(24432) & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24436)).ToString() & ResourceStrings.StringTable.GetString(24440) & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24444)) & ResourceStrings.StringTable.GetString(24448) & gEnumUnitStatus.OFFLEASE & ResourceStrings.StringTable.GetString(24452)
                                                            _rdvBuy.Sort = ResourceStrings.StringTable.GetString(24456)
                                                            If _rdvBuy.Count > 0 Then
                                                                _intPreviousUnitTypeID = _rdvBuy(_rdvBuy.Count - 1).Item(ResourceStrings.StringTable.GetString(24460))
                                                            End If
                                                        End If
                                                    End If
                                                    _rdvBuy.RowFilter = ""

                                                    'Find next unit type
                                                    If Not _blnEndDiff Then
                                                        If _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24464)) = gEnumUnitStatus.Hold Or _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24468)) = gEnumUnitStatus.OUT Or _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24472)) = gEnumUnitStatus.Promised Then
                                                            _rdvBuy.RowFilter = ResourceStrings.StringTable.GetString(24476) & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24480)).ToString() & ResourceStrings.StringTable.GetString(24484) & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24488)) & ResourceStrings.StringTable.GetString(24492) & gEnumUnitStatus.OUT & ResourceStrings.StringTable.GetString(24496) & gEnumUnitStatus.Hold & ResourceStrings.StringTable.GetString(24500) & gEnumUnitStatus.Promised & ResourceStrings.StringTable.GetString(24504)
                                                            _rdvBuy.Sort = ResourceStrings.StringTable.GetString(24508)
                                                            If _rdvBuy.Count > 0 Then
                                                                _intNextUnitTypeID = _rdvBuy(0).Item(ResourceStrings.StringTable.GetString(24512))
                                                            ElseIf _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24516)) = gEnumUnitStatus.Promised Then
                                                                ' A Promised span with no later row takes one of its
                                                                ' own columns as the next unit type.
                                                                _intNextUnitTypeID = _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24520))
                                                            End If
                                                            ' When the next unit type equals this span's own
                                                            ' value the end counts as different, so no suffix is
                                                            ' added.
                                                            If _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24524)) = _intNextUnitTypeID Then
                                                                _blnEndDiff = True
                                                            End If
                                                        ElseIf _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24528)) = gEnumUnitStatus.OFFLEASE Then
                                                            _rdvBuy.RowFilter = ResourceStrings.StringTable.GetString(24532) & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24536)).ToString() & ResourceStrings.StringTable.GetString(24540) & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24544)) & ResourceStrings.StringTable.GetString(24548) & gEnumUnitStatus.OFFLEASE & ResourceStrings.StringTable.GetString(24552)
                                                            _rdvBuy.Sort = ResourceStrings.StringTable.GetString(24556)
                                                            If _rdvBuy.Count > 0 Then
                                                                _intNextUnitTypeID = _rdvBuy(0).Item(ResourceStrings.StringTable.GetString(24560))
                                                            End If
                                                        End If
                                                    End If

                                                    ' The tag packs many data columns, the _blnPromised
                                                    ' value, an inverted Boolean (1 when the column is
                                                    ' not True), the end-difference flag and the
                                                    ' previous and next unit type IDs, each followed by
                                                    ' a string-table separator; the order fixes the
                                                    ' field positions any reader splitting this tag
                                                    ' relies on.
                                                    grdCalendar.Cell(_intLoopRowCalendar, _intColumn).Tag = _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24564)).ToString() & ResourceStrings.StringTable.GetString(24568) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24572)) & ResourceStrings.StringTable.GetString(24576) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24580)) & ResourceStrings.StringTable.GetString(24584) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24588)) & ResourceStrings.StringTable.GetString(24592) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24596)) & ResourceStrings.StringTable.GetString(24600) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24604)) & ResourceStrings.StringTable.GetString(24608) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24612)) & ResourceStrings.StringTable.GetString(24616) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24620)) & ResourceStrings.StringTable.GetString(24624) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24628)) & ResourceStrings.StringTable.GetString(24632) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24636)) & ResourceStrings.StringTable.GetString(24640) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24644)) & ResourceStrings.StringTable.GetString(24648) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24652)) & ResourceStrings.StringTable.GetString(24656) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24660)) & ResourceStrings.StringTable.GetString(24664) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24668)) & ResourceStrings.StringTable.GetString(24672) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24676)) & ResourceStrings.StringTable.GetString(24680) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24684)) & ResourceStrings.StringTable.GetString(24688) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24692)) & ResourceStrings.StringTable.GetString(24696) _
                                                        & _blnPromised & ResourceStrings.StringTable.GetString(24700) _
                                                        & IIf(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24704)) = True, 0, 1) & ResourceStrings.StringTable.GetString(24708) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24712)) & ResourceStrings.StringTable.GetString(24716) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24720)) & ResourceStrings.StringTable.GetString(24724) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24728)) & ResourceStrings.StringTable.GetString(24732) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24736)) & ResourceStrings.StringTable.GetString(24740) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24744)) & ResourceStrings.StringTable.GetString(24748) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24752)) & ResourceStrings.StringTable.GetString(24756) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24760)) & ResourceStrings.StringTable.GetString(24764) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24768)) & ResourceStrings.StringTable.GetString(24772) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24776)) & ResourceStrings.StringTable.GetString(24780) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24784)) & ResourceStrings.StringTable.GetString(24788) _
                                                        & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24792)) & ResourceStrings.StringTable.GetString(24796) _
                                                        & IIf(_blnEndDiff, 1, 0) & ResourceStrings.StringTable.GetString(24800) _
                                                        & _intPreviousUnitTypeID & ResourceStrings.StringTable.GetString(24804) _
                                                        & _intNextUnitTypeID

                                                    If _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24808)) = True Then
                                                        ' Rows whose flag column is True show catalogue
                                                        ' label 18 instead of composed text.
                                                        grdCalendar.Cell(_intLoopRowCalendar, _intColumn).Text = MessageCatalog.GetLabel(18, ResourceStrings.StringTable.GetString(24812))

                                                    Else
                                                        If Val(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24816))) > 0 Then

                                                            ' When either of two columns has text, a suffix is
                                                            ' built from the first character of one plus a
                                                            ' separator and the other column's text, then
                                                            ' appended to the main text between two string-table
                                                            ' texts.
                                                            If Len(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24820))) >= 1 Or Len(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24824))) >= 1 Then

                                                                _strTmpData = IIf(Len(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24828))) >= 1, Left(CStr(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24832))), 1) & ResourceStrings.StringTable.GetString(24836), "")

                                                                'Check is Sleeping unit
                                                                _strTmpData = IIf(Len(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24840))) >= 1, _strTmpData + _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24844)), _strTmpData)

                                                            End If
                                                            ' _strTmpData is cleared after use because it lives
                                                            ' across data rows.
                                                            grdCalendar.Cell(_intLoopRowCalendar, _intColumn).Text = _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24848)) + IIf(_strTmpData.Length > 0, ResourceStrings.StringTable.GetString(24852) & _strTmpData & ResourceStrings.StringTable.GetString(24856), "")
                                                            _strTmpData = ""

                                                        Else

                                                            ' Without a positive value the text is the first
                                                            ' character of one column, a separator and another
                                                            ' column.
                                                            grdCalendar.Cell(_intLoopRowCalendar, _intColumn).Text = Left(CStr(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24860))), 1) & ResourceStrings.StringTable.GetString(24864) & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24868))
                                                        End If

                                                        'Show Unit Prefix
                                                        'First
                                                        If Not _blnStartDiff And _intPreviousUnitTypeID > 0 Then
                                                            ' The previous unit type's lookup name goes before
                                                            ' the text and the next one's after it, each only
                                                            ' when that side is not flagged as different and an
                                                            ' ID was found.
                                                            _strPrefix = AppState.GetLookupName(_intPreviousUnitTypeID)
                                                            grdCalendar.Cell(_intLoopRowCalendar, _intColumn).Text = _strPrefix & ResourceStrings.StringTable.GetString(24872) & grdCalendar.Cell(_intLoopRowCalendar, _intColumn).Text
                                                        End If

                                                        'Last
                                                        If Not _blnEndDiff And _intNextUnitTypeID > 0 Then
                                                            _strPrefix = AppState.GetLookupName(_intNextUnitTypeID)
                                                            grdCalendar.Cell(_intLoopRowCalendar, _intColumn).Text = grdCalendar.Cell(_intLoopRowCalendar, _intColumn).Text & ResourceStrings.StringTable.GetString(24876) & _strPrefix
                                                        End If

                                                    End If

                                                    ' The text colour follows the cell's back colour;
                                                    ' see SetSpecialCellColor.
                                                    SetSpecialCellColor(grdCalendar, _intLoopRowCalendar, _intColumn)
                                                Else
                                                    ' Rows without the positive value just get a short
                                                    ' tag and a back colour from _mUnitTypeRGBColor.
                                                    grdCalendar.Cell(_intLoopRowCalendar, _intColumn).Tag = ResourceStrings.StringTable.GetString(24880) & _tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24884))
                                                    grdCalendar.Cell(_intLoopRowCalendar, _intColumn).BackColor = Drawing.Color.FromArgb(_mUnitTypeRGBColor(CInt(_tblReservationGridData.Rows(_intIn).Item(ResourceStrings.StringTable.GetString(24888)))))
                                                End If

                                        End Select
                                    End If
                                End If
                            End If
                        End If

                    Next
                Next
            ElseIf Not AppState.ReservationUnitTypes = "" And _mFilteredView Then
                ' With no span rows in a filtered view, only the grid row given by
                ' intPreviousSorting has its label colours refreshed.
                UnitMoveChangeColor(_rdtUnitType, intPreviousSorting, grdCalendar)
            End If

            'Show rates in empty cells
            If blnLoadCalendarData Then
                ' Rate pass: both rate tables are keyed by (date tag, ID), matching the row-0 tags
                ' from FillDateHeaders and the ID tags in columns 1 and 2.
                Dim _objKey(1) As Object
                _rdtUnitRate = New DataTable
                _rdtUnitTypeRate = New DataTable
                SetOFLUnitType(_dateFrom, _dateEndDate, _rdtUnitRate, _rdtUnitTypeRate)
                For _intLoopRowCalendar = 2 To grdCalendar.Rows - 1
                    If Val(grdCalendar.Cell(_intLoopRowCalendar, 1).Tag) = -1 Then
                        Continue For
                    End If
                    For _intColumn = 4 To grdCalendar.Cols - 1
                        ' Only empty day cells in unit rows get rates; cells under a span already
                        ' have a tag and are left alone.
                        If grdCalendar.Cell(_intLoopRowCalendar, 1).Tag <> "" AndAlso grdCalendar.Cell(_intLoopRowCalendar, _intColumn).Tag = "" Then
                            ' With AppState.IsSidebarVisible, days whose CodeSource entry equals a
                            ' string-table code use AppState.AlertBackColor as text colour; other
                            ' empty cells are light grey.
                            If AppState.IsSidebarVisible And CStr(AppState.CodeSource(Weekday(CDate(DateFormatting.FormatDate(grdCalendar.Cell(0, _intColumn).Tag, True, True, True)), FirstDayOfWeek.Sunday) - 1)) = ResourceStrings.StringTable.GetString(24892) Then
                                grdCalendar.Cell(_intLoopRowCalendar, _intColumn).ForeColor = AppState.AlertBackColor
                            Else
                                grdCalendar.Cell(_intLoopRowCalendar, _intColumn).ForeColor = Drawing.Color.LightGray
                            End If
                            grdCalendar.Cell(_intLoopRowCalendar, _intColumn).Alignment = AlignmentEnum.CenterCenter
                            grdCalendar.Cell(_intLoopRowCalendar, _intColumn).Locked = True
                            ' With the printer flag and a positive column 2 tag the unit-type rate
                            ' table is searched with that tag; otherwise the unit rate table with
                            ' column 1's tag. _rdtUnitTypeRate only has a key when SetOFLUnitType
                            ' ran its printer-flag query, the same condition as here.
                            If AppState.IsPrinterReady And Val(grdCalendar.Cell(_intLoopRowCalendar, 2).Tag) > 0 Then
                                _objKey(0) = grdCalendar.Cell(0, _intColumn).Tag
                                _objKey(1) = Val(grdCalendar.Cell(_intLoopRowCalendar, 2).Tag)
                                Dim _drwRate As DataRow = _rdtUnitTypeRate.Rows.Find(_objKey)
                                If _drwRate IsNot Nothing Then
                                    ' Rates are formatted with the pattern held in
                                    ' AppState.AmountFormat. When no rate is found, the cell stays
                                    ' empty but is still locked and coloured.
                                    grdCalendar.Cell(_intLoopRowCalendar, _intColumn).Text = Format(CDbl(_drwRate.Item(ResourceStrings.StringTable.GetString(24896))), AppState.AmountFormat)
                                End If
                            Else
                                _objKey(0) = grdCalendar.Cell(0, _intColumn).Tag
                                _objKey(1) = Val(grdCalendar.Cell(_intLoopRowCalendar, 1).Tag)
                                Dim _drwRate As DataRow = _rdtUnitRate.Rows.Find(_objKey)
                                If _drwRate IsNot Nothing Then
                                    grdCalendar.Cell(_intLoopRowCalendar, _intColumn).Text = Format(CDbl(_drwRate.Item(ResourceStrings.StringTable.GetString(24900))), AppState.AmountFormat)
                                End If
                            End If
                        End If
                    Next
                Next
            Else
                ' Without calendar data the grid is locked here; it is locked again below, so
                ' every run that completes ends with the grid locked.
                grdCalendar.Locked = True
            End If

            'Show unit count per floor
            If AppState.ShowUnitBreak And My.Forms.TapeChartForm.cboSortByUnitAndUnitType.SelectedIndex = 0 Then
                ' Floor counts need unit breaks shown and TapeChartForm's sort selector at index
                ' 0; each separator row (column 1 tag -1) gets, per day column, the count stored
                ' for that date tag and its column 0 tag, or 0 in black when none is stored.
                Dim _objFloorKey(1) As Object
                Dim _rdtFloorCount As DataTable = GetBuildingFloorUnitCount(_strDateFrom, _strDateTo)
                If _rdtFloorCount IsNot Nothing Then
                    With grdCalendar
                        For _intLoopRowCalendar = 2 To .Rows - 1
                            If Val(.Cell(_intLoopRowCalendar, 1).Tag) = -1 Then
                                For _intColumn = 4 To .Cols - 1
                                    _objFloorKey(0) = .Cell(0, _intColumn).Tag
                                    _objFloorKey(1) = CInt(.Cell(_intLoopRowCalendar, 0).Tag)
                                    Dim _drwFloorCount As DataRow = _rdtFloorCount.Rows.Find(_objFloorKey)
                                    If _drwFloorCount IsNot Nothing Then
                                        .Cell(_intLoopRowCalendar, _intColumn).Text = _drwFloorCount.Item(ResourceStrings.StringTable.GetString(24904))
                                        ' Found counts use colour key 8 of _mUnitTypeRGBColor.
                                        .Cell(_intLoopRowCalendar, _intColumn).ForeColor = Drawing.Color.FromArgb(_mUnitTypeRGBColor(8))
                                    Else
                                        .Cell(_intLoopRowCalendar, _intColumn).Text = 0
                                        .Cell(_intLoopRowCalendar, _intColumn).ForeColor = Drawing.Color.Black
                                    End If
                                Next
                            End If
                        Next
                    End With
                End If
            End If
            grdCalendar.Locked = True

        Catch ex As Exception
            AppState.HandleError(ResourceStrings.StringTable.GetString(24908), ex.Message, "")
        Finally
            ' Redraw, a single repaint and the window unlock run here so they happen even after an
            ' error was reported.
            grdCalendar.AutoRedraw = True
            grdCalendar.Refresh()
            _tblReservationGridData = Nothing
            LockWindowUpdate(IntPtr.Zero)
        End Try

    End Sub

    ''' <summary>
    ''' Colours the labels of grid row columnLine, which is used as a row index, from the row of
    ''' dateUnitTypeAssignment keyed by the column 1 and column 2 tags; RenderGrid passes
    ''' _rdtUnitType. A positive checked value colours column 2, otherwise column 1, by the row's
    ''' type 1 to 7 through _mUnitTypeRGBColor, and type 6 adds strikeout. No matching row, or
    ''' another type, leaves the cells unchanged.
    ''' </summary>
    Private Sub UnitMoveChangeColor(ByVal dateUnitTypeAssignment As DataTable, ByVal columnLine As Integer, ByRef grid As FlexCell.Grid)
        Dim _intKey(1) As Object

        Try

            ' Val turns empty tags into 0, so a row without IDs searches for the key (0, 0).
            _intKey(0) = Val(grid.Cell(columnLine, 1).Tag)
            _intKey(1) = Val(grid.Cell(columnLine, 2).Tag)

            Dim _drwUnitAssignment As DataRow = dateUnitTypeAssignment.Rows.Find(_intKey)

            If IsNothing(_drwUnitAssignment) Then
                Exit Sub
            End If

            If Val(_drwUnitAssignment.Item(ResourceStrings.StringTable.GetString(24912))) > 0 Then
                Select Case CInt(_drwUnitAssignment.Item(ResourceStrings.StringTable.GetString(24916)))
                    Case 1
                        grid.Cell(columnLine, 2).ForeColor = Drawing.Color.FromArgb(_mUnitTypeRGBColor(1))
                    Case 2
                        grid.Cell(columnLine, 2).ForeColor = Drawing.Color.FromArgb(_mUnitTypeRGBColor(2))
                    Case 3
                        grid.Cell(columnLine, 2).ForeColor = Drawing.Color.FromArgb(_mUnitTypeRGBColor(3))
                    Case 4
                        grid.Cell(columnLine, 2).ForeColor = Drawing.Color.FromArgb(_mUnitTypeRGBColor(4))
                    Case 5
                        grid.Cell(columnLine, 2).ForeColor = Drawing.Color.FromArgb(_mUnitTypeRGBColor(5))
                    Case 6
                        grid.Cell(columnLine, 2).ForeColor = Drawing.Color.FromArgb(_mUnitTypeRGBColor(6))
                        grid.Cell(columnLine, 2).FontStrikeout = True
                    Case 7
                        grid.Cell(columnLine, 2).ForeColor = Drawing.Color.FromArgb(_mUnitTypeRGBColor(7))
                End Select
            Else
                Select Case CInt(_drwUnitAssignment.Item(ResourceStrings.StringTable.GetString(24920)))
                    Case 1
                        grid.Cell(columnLine, 1).ForeColor = Drawing.Color.FromArgb(_mUnitTypeRGBColor(1))
                        ' Type 1 is the only case that clears strikeout on column 1.
                        grid.Cell(columnLine, 1).FontStrikeout = False

                    Case 2
                        grid.Cell(columnLine, 1).ForeColor = Drawing.Color.FromArgb(_mUnitTypeRGBColor(2))

                    Case 3
                        grid.Cell(columnLine, 1).ForeColor = Drawing.Color.FromArgb(_mUnitTypeRGBColor(3))

                    Case 4
                        grid.Cell(columnLine, 1).ForeColor = Drawing.Color.FromArgb(_mUnitTypeRGBColor(4))

                    Case 5
                        grid.Cell(columnLine, 1).ForeColor = Drawing.Color.FromArgb(_mUnitTypeRGBColor(5))

                    Case 6
                        grid.Cell(columnLine, 1).ForeColor = Drawing.Color.FromArgb(_mUnitTypeRGBColor(6))
                        grid.Cell(columnLine, 1).FontStrikeout = True
                    Case 7
                        grid.Cell(columnLine, 1).ForeColor = Drawing.Color.FromArgb(_mUnitTypeRGBColor(7))
                End Select
            End If

        Catch ex As Exception
            AppState.HandleError(ResourceStrings.StringTable.GetString(24924) & ex.Source, ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Returns a table of (date, floor, count) rows keyed by date and floor: for each
    ''' building-floor value in the query result and each day from strFrom to strTo, the number of
    ''' result rows whose range covers that day, start inclusive and end exclusive. Days with no
    ''' covering row get no entry, which RenderGrid shows as 0. On error it reports and returns
    ''' Nothing, which RenderGrid checks.
    ''' </summary>
    Private Function GetBuildingFloorUnitCount(ByVal strFrom As String, ByVal strTo As String) As DataTable

        Dim _daShowData As SqlDataAdapter
        Dim _drwA As DataRow
        Dim _rdtBuildingFloorUnit As DataTable
        Dim _dateLoop As Date
        Dim _rdtShowData As DataTable
        Dim _dateTo As Date
        Dim _rdtBuildingFloor As DataTable
        Dim _intLoopRow As Integer
        Dim _intCheckerCount As Integer
        Dim _intBuildingFloor As Integer
        Dim _intLoopExistData As Integer
        Dim _strFromLoop As String
        Dim _strSQLString As String = ""
        Dim _aryDataColumn(1) As DataColumn
        _daShowData = Nothing

        Try
            ' The building tag appears in both parts of the query, and the floor tag in both when
            ' positive; Val turns a non-numeric tag into 0.
            _strSQLString = ResourceStrings.StringTable.GetString(24928) & Val(My.Forms.TapeChartForm.tsBuilding.Tag) & ResourceStrings.StringTable.GetString(24932)
            If Val(CType(My.Forms.TapeChartForm.tabFloor.SelectedPage, Control).Tag) > 0 Then
                _strSQLString = _strSQLString & ResourceStrings.StringTable.GetString(24936) & Val(CType(My.Forms.TapeChartForm.tabFloor.SelectedPage, Control).Tag) & ResourceStrings.StringTable.GetString(24940)
            End If
            _strSQLString &= ResourceStrings.StringTable.GetString(24944)
            _strSQLString = _strSQLString & ResourceStrings.StringTable.GetString(24948) & Val(My.Forms.TapeChartForm.tsBuilding.Tag) & ResourceStrings.StringTable.GetString(24952)
            If Val(CType(My.Forms.TapeChartForm.tabFloor.SelectedPage, Control).Tag) > 0 Then
                _strSQLString = _strSQLString & ResourceStrings.StringTable.GetString(24956) & Val(CType(My.Forms.TapeChartForm.tabFloor.SelectedPage, Control).Tag) & ResourceStrings.StringTable.GetString(24960)
            End If
            _strSQLString &= ResourceStrings.StringTable.GetString(24964)

            _rdtShowData = New DataTable
            _daShowData = New SqlDataAdapter
            _daShowData.SelectCommand = New SqlCommand
            With _daShowData.SelectCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = _strSQLString
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(24968), strFrom)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(24972), strTo)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(24976), DateFormatting.FormatDate(CType(AppState.ReferenceDate, String), False, True, True))
            End With

            _daShowData.Fill(_rdtShowData)
            _daShowData.Dispose()

            'New building floor
            _rdtBuildingFloor = New DataTable
            With _rdtBuildingFloor.Columns
                .Add(ResourceStrings.StringTable.GetString(24980))
            End With

            'Fill building floor table
            For _intLoopRow = 0 To _rdtShowData.Rows.Count - 1
                ' Collapses each run of adjacent rows with the same building-floor value into one
                ' entry: the While steps past the run and the step back lets the For land on the
                ' next run's first row. Example: values 3, 3, 5 give entries 3 and 5; equal values
                ' that are not adjacent give separate entries, so this depends on the query
                ' ordering.
                _intBuildingFloor = _rdtShowData.Rows(_intLoopRow).Item(ResourceStrings.StringTable.GetString(24984))
                While _intBuildingFloor = _rdtShowData.Rows(_intLoopRow).Item(ResourceStrings.StringTable.GetString(24988))
                    _intLoopRow = _intLoopRow + 1
                    If _intLoopRow >= _rdtShowData.Rows.Count Then
                        Exit While
                    End If
                End While
                _intLoopRow = _intLoopRow - 1

                _drwA = _rdtBuildingFloor.NewRow
                _drwA.Item(ResourceStrings.StringTable.GetString(24992)) = _intBuildingFloor

                _rdtBuildingFloor.Rows.Add(_drwA)
            Next

            'Add unit count
            _rdtBuildingFloorUnit = New DataTable
            With _rdtBuildingFloorUnit.Columns
                .Add(ResourceStrings.StringTable.GetString(24996))
                .Add(ResourceStrings.StringTable.GetString(25000))
                .Add(ResourceStrings.StringTable.GetString(25004))
            End With

            ' The bounds are parsed back into Date values so the loop can step one day at a time.
            _dateTo = CType(DateFormatting.FormatDate(strTo, True, True, True), Date)

            For _intLoopRow = 0 To _rdtBuildingFloor.Rows.Count - 1

                _intBuildingFloor = _rdtBuildingFloor.Rows(_intLoopRow).Item(ResourceStrings.StringTable.GetString(25008))
                _dateLoop = CType(DateFormatting.FormatDate(strFrom, True, True, True), Date)
                Do While _dateLoop <= _dateTo
                    _strFromLoop = DateFormatting.FormatDate(CType(_dateLoop, String), False, True, True)
                    'Checker
                    _intCheckerCount = 0
                    ' Every result row is tested for every floor and day, comparing formatted date
                    ' text. Example: rows for floor 3 covering days 1 to 3 and days 2 to 5, end
                    ' exclusive, give day 2 a count of 2 and day 4 a count of 1.
                    For _intLoopExistData = 0 To _rdtShowData.Rows.Count - 1
                        'Check floor and date range
                        If _intBuildingFloor = _rdtShowData.Rows(_intLoopExistData).Item(ResourceStrings.StringTable.GetString(25012)) And _strFromLoop >= _rdtShowData.Rows(_intLoopExistData).Item(ResourceStrings.StringTable.GetString(25016)) And _strFromLoop < _rdtShowData.Rows(_intLoopExistData).Item(ResourceStrings.StringTable.GetString(25020)) Then
                            _intCheckerCount = _intCheckerCount + 1
                        End If
                    Next

                    'Fill floor unit table
                    If _intCheckerCount > 0 Then
                        _drwA = _rdtBuildingFloorUnit.NewRow
                        _drwA.Item(ResourceStrings.StringTable.GetString(25024)) = _strFromLoop
                        _drwA.Item(ResourceStrings.StringTable.GetString(25028)) = _intBuildingFloor
                        _drwA.Item(ResourceStrings.StringTable.GetString(25032)) = _intCheckerCount
                        _rdtBuildingFloorUnit.Rows.Add(_drwA)
                    End If
                    _dateLoop = _dateLoop.AddDays(1)
                Loop
            Next

            'Set primary key
            _aryDataColumn(0) = _rdtBuildingFloorUnit.Columns(ResourceStrings.StringTable.GetString(25036))
            _aryDataColumn(1) = _rdtBuildingFloorUnit.Columns(ResourceStrings.StringTable.GetString(25040))
            ' The stored date is FormatDate (False, True, True) text, which must equal the row-0
            ' tag FillDateHeaders writes for RenderGrid's Find to hit.
            _rdtBuildingFloorUnit.PrimaryKey = _aryDataColumn

            Return _rdtBuildingFloorUnit

        Catch ex As Exception
            AppState.HandleError(_mMe & ResourceStrings.StringTable.GetString(25044), ex.Message, "")
            Return Nothing

        Finally
            If Not _daShowData Is Nothing Then
                _daShowData = Nothing
            End If

        End Try
    End Function

    ''' <summary>
    ''' Replaces both collections with new ones filled from a date-bounded query, one Add per row to
    ''' each, keyed by two joined columns. Collection.Add raises an error on a repeated key; that
    ''' error is reported and leaves the collections holding only the rows added before it.
    ''' </summary>
    Private Sub LoadReservationUnitTypes(ByVal strFrom As String, ByVal strTo As String, ByRef colBuyUnitTypes As Collection, ByRef colLendUnitTypes As Collection)
        Dim _daUnitType As SqlDataAdapter
        Dim _rdtUnitType As DataTable
        Dim _strSQLString As String = ""

        Try
            _strSQLString = ResourceStrings.StringTable.GetString(25048)
            colBuyUnitTypes = New Collection
            colBuyUnitTypes.Clear()
            colLendUnitTypes = New Collection
            colLendUnitTypes.Clear()

            _rdtUnitType = New DataTable
            _daUnitType = New SqlDataAdapter
            _daUnitType.SelectCommand = New SqlCommand
            With _daUnitType.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(25052), strFrom)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(25056), strTo)
                .CommandType = CommandType.Text
                .CommandText = _strSQLString
                .Connection = AppState.DbConnection
            End With
            _daUnitType.Fill(_rdtUnitType)
            _daUnitType.Dispose()

            For _intLoop As Integer = 0 To _rdtUnitType.Rows.Count - 1
                colBuyUnitTypes.Add(_rdtUnitType.Rows(_intLoop).Item(ResourceStrings.StringTable.GetString(25060)), _rdtUnitType.Rows(_intLoop).Item(ResourceStrings.StringTable.GetString(25064)) & _rdtUnitType.Rows(_intLoop).Item(ResourceStrings.StringTable.GetString(25068)))
                colLendUnitTypes.Add(_rdtUnitType.Rows(_intLoop).Item(ResourceStrings.StringTable.GetString(25072)), _rdtUnitType.Rows(_intLoop).Item(ResourceStrings.StringTable.GetString(25076)) & _rdtUnitType.Rows(_intLoop).Item(ResourceStrings.StringTable.GetString(25080)))
            Next

        Catch ex As Exception
            AppState.HandleError(_mMe & ResourceStrings.StringTable.GetString(25084), ex.Message, "")
        Finally
            _daUnitType = Nothing
        End Try
    End Sub

#Region "Set Special Color"
    ''' <summary>
    ''' For each row of rdtUnitType, records in dicMultiPleRateExist whether a count query returns
    ''' more than 1, and in dicUnitIdAndDateDiff the first value of a second query if it returns any
    ''' row. Both dictionaries are cleared and filled in place, so the caller sees the result; a
    ''' repeated ID makes Add raise an error, which is reported and ends the loop.
    ''' </summary>
    Private Sub SetSpecialColors(ByVal dicMultiPleRateExist As Dictionary(Of Integer, String), ByRef dicUnitIdAndDateDiff As Dictionary(Of Integer, String), ByVal rdtUnitType As DataTable)
        Dim _comm As SqlCommand
        Dim _rdrUnitType As SqlDataReader
        Dim _intCount As Integer = 0
        Dim _strUnitTypeString As String = ""
        _comm = Nothing
        _rdrUnitType = Nothing


        Try
            dicMultiPleRateExist.Clear()
            dicUnitIdAndDateDiff.Clear()

            _comm = New SqlCommand


            For _intCount = 0 To rdtUnitType.Rows.Count - 1
                _strUnitTypeString = ResourceStrings.StringTable.GetString(25088) & rdtUnitType.Rows(_intCount).Item(ResourceStrings.StringTable.GetString(25092)) & ResourceStrings.StringTable.GetString(25096)
                ' The QueryString result goes through Val, so an empty or non-numeric result
                ' counts as 0 and is stored as False.
                If Val(DatabaseModule.QueryString(_strUnitTypeString)) > 1 Then
                    ' CType(True, String) stores the text "True", so readers of this dictionary
                    ' compare against that text.
                    dicMultiPleRateExist.Add(CType(rdtUnitType.Rows(_intCount).Item(ResourceStrings.StringTable.GetString(25100)), Integer), CType(True, String))
                Else
                    dicMultiPleRateExist.Add(CType(rdtUnitType.Rows(_intCount).Item(ResourceStrings.StringTable.GetString(25104)), Integer), CType(False, String))

                End If


                _strUnitTypeString = ResourceStrings.StringTable.GetString(25108) & rdtUnitType.Rows(_intCount).Item(ResourceStrings.StringTable.GetString(25112)) & ResourceStrings.StringTable.GetString(25116)


                With _comm
                    .CommandText = _strUnitTypeString
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text

                    ' Only the first row is used; Exit While stops after it, and a query with no
                    ' rows adds no entry for this ID.
                    _rdrUnitType = .ExecuteReader
                    While _rdrUnitType.Read
                        dicUnitIdAndDateDiff.Add(CType(rdtUnitType.Rows(_intCount).Item(ResourceStrings.StringTable.GetString(25120)), Integer), CType(_rdrUnitType.Item(ResourceStrings.StringTable.GetString(25124)), String))
                        Exit While
                    End While

                    ' The reader is closed on every pass because an open reader blocks further
                    ' commands on the same connection unless multiple active result sets are
                    ' enabled.
                    _rdrUnitType.Close()
                End With
                _comm.Parameters.Clear()

            Next
        Catch ex As Exception
            AppState.HandleError(_mMe & ResourceStrings.StringTable.GetString(25128), ex.Message, "")
        Finally
            ' Closes a reader left open by an error so the shared connection can run the next
            ' command.
            If Not IsNothing(_rdrUnitType) Then
                If Not _rdrUnitType.IsClosed Then
                    _rdrUnitType.Close()
                End If
                _rdrUnitType = Nothing
            End If
            If Not IsNothing(_comm) Then
                _comm.Parameters.Clear()
                _comm = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills rdtUnitAssignment from a query over the date range and AppState.CopyCount, keyed on
    ''' two columns, and only with the printer flag fills rdtUnitTypeAssignment from a second query
    ''' keyed the same way. Without the flag the second table stays as the caller passed it;
    ''' RenderGrid only searches it when the flag is set.
    ''' </summary>
    Private Sub SetOFLUnitType(ByVal dateFrom As Date, ByVal dateTo As Date, ByRef rdtUnitAssignment As DataTable, ByRef rdtUnitTypeAssignment As DataTable)
        Dim _daUnitType As SqlDataAdapter
        Dim _dataColumn(1) As DataColumn
        Dim _strSQLString As String = ""

        Try

            _strSQLString = ResourceStrings.StringTable.GetString(25132)

            _daUnitType = New SqlDataAdapter
            _daUnitType.SelectCommand = New SqlCommand(_strSQLString, AppState.DbConnection)

            With _daUnitType.SelectCommand.Parameters
                .Clear()
                .AddWithValue(ResourceStrings.StringTable.GetString(25136), DateFormatting.FormatDate(CType(dateFrom, String), False, True, True))
                .AddWithValue(ResourceStrings.StringTable.GetString(25140), DateFormatting.FormatDate(CType(dateTo, String), False, True, True))
                .AddWithValue(ResourceStrings.StringTable.GetString(25144), AppState.CopyCount)
            End With

            rdtUnitAssignment = New DataTable
            _daUnitType.Fill(rdtUnitAssignment)

            _dataColumn(0) = rdtUnitAssignment.Columns(ResourceStrings.StringTable.GetString(25148))
            _dataColumn(1) = rdtUnitAssignment.Columns(ResourceStrings.StringTable.GetString(25152))
            rdtUnitAssignment.PrimaryKey = _dataColumn

            If AppState.IsPrinterReady Then
                ' Here CopyCount is concatenated into the query text instead of being bound as a
                ' parameter as in the first query.
                _strSQLString = ResourceStrings.StringTable.GetString(25156) & AppState.CopyCount & ResourceStrings.StringTable.GetString(25160)

                _daUnitType = New SqlDataAdapter
                _daUnitType.SelectCommand = New SqlCommand(_strSQLString, AppState.DbConnection)

                With _daUnitType.SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(ResourceStrings.StringTable.GetString(25164), DateFormatting.FormatDate(CType(dateFrom, String), False, True, True))
                    .AddWithValue(ResourceStrings.StringTable.GetString(25168), DateFormatting.FormatDate(CType(dateTo, String), False, True, True))
                End With

                ' Fill adds into the table the caller passed rather than a new one; RenderGrid
                ' passes a freshly created table, so it starts empty.
                _daUnitType.Fill(rdtUnitTypeAssignment)

                _dataColumn(0) = rdtUnitTypeAssignment.Columns(ResourceStrings.StringTable.GetString(25172))
                _dataColumn(1) = rdtUnitTypeAssignment.Columns(ResourceStrings.StringTable.GetString(25176))
                rdtUnitTypeAssignment.PrimaryKey = _dataColumn
            End If

        Catch ex As Exception
            AppState.HandleError(_mMe & ResourceStrings.StringTable.GetString(25180), ex.ToString(), "")
        Finally
            _daUnitType = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the text colour from the cell's back colour brightness, the HSL lightness from 0 to
    ''' 1: below 0.5 gives WhiteSmoke, otherwise black. Example: pure yellow has brightness (1 + 0)
    ''' / 2 = 0.5 and gets black; navy is about 0.25 and gets WhiteSmoke.
    ''' </summary>
    Private Sub SetSpecialCellColor(ByRef grdCalendar As FlexCell.Grid, ByVal intRow As Integer, ByVal intCol As Integer)
        If grdCalendar.Cell(intRow, intCol).BackColor.GetBrightness() < 0.5 Then
            grdCalendar.Cell(intRow, intCol).ForeColor = Drawing.Color.WhiteSmoke
        Else
            grdCalendar.Cell(intRow, intCol).ForeColor = Drawing.Color.Black
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Reloads _mStatusRGBColor from a query whose text includes the formatted reference date;
    ''' RenderGrid calls it at its start, so the dictionary follows the current reference date.
    ''' Errors are reported, not rethrown.
    ''' </summary>
    Private Sub CopytoLocalColBuyMultipleRoom()
        Dim _strSQLString As String = ""

        Try
            _strSQLString = ResourceStrings.StringTable.GetString(25184) & DateFormatting.FormatDate(CType(AppState.ReferenceDate, String), False, True, True) & ResourceStrings.StringTable.GetString(25188)
            DatabaseModule.LoadIntDictionary(_strSQLString, _mStatusRGBColor)
        Catch ex As Exception
            AppState.HandleError(_mMe & ResourceStrings.StringTable.GetString(25192), ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs a query by its first integer argument alone (RenderGrid passes its buy-attribute ID),
    ''' keys the result on one column and, when any row comes back, hands it to
    ''' CheckUnitAssignmentWithUnitTypeIfDateRangeIsOverlap with isUnitTypeAssignment True and
    ''' returns True. It returns False both when the query finds nothing and when an error occurs,
    ''' so RenderGrid takes its other path in either case.
    ''' </summary>
    Private Function FillCalendarReservationDifferentBuildingFloorMeet(ByRef rdtTbl As DataTable, _
                                                                       ByVal unitID As Integer, _
                                                                       ByVal unitTypeID As Integer, _
                                                                       ByVal unitBuyLendAttributeID As Integer, _
                                                                       ByVal unitBuyAttributeID As Integer, _
                                                                       ByVal unitLendAttributeID As Integer, _
                                                                       ByVal unitAssignmentID As Integer, _
                                                                       ByVal statusID As String, _
                                                                       ByVal commentary As String) As Boolean

        Dim _daShowData As SqlDataAdapter
        Dim _dataShowData As DataTable
        Dim _dataColumn(0) As DataColumn
        Dim _strSQLString As String = ""

        'initial
        _dataShowData = Nothing
        _daShowData = Nothing

        Try
            _daShowData = New SqlDataAdapter
            _strSQLString = ResourceStrings.StringTable.GetString(25196)
            _dataShowData = New DataTable

            _daShowData.SelectCommand = New SqlCommand
            With _daShowData.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(25200), unitID)
                .CommandType = CommandType.Text
                .CommandText = _strSQLString
                .Connection = AppState.DbConnection
            End With
            _daShowData.Fill(_dataShowData)

            _dataColumn(0) = _dataShowData.Columns(ResourceStrings.StringTable.GetString(25204))
            _dataShowData.PrimaryKey = _dataColumn

            If _dataShowData.Rows.Count > 0 Then
                ' Only the row count is checked here, so True is returned even if the Find inside
                ' that method locates no row for the key.
                CheckUnitAssignmentWithUnitTypeIfDateRangeIsOverlap(rdtTbl, unitID, unitTypeID, unitBuyLendAttributeID, unitBuyAttributeID, unitLendAttributeID, unitAssignmentID, statusID, commentary, _dataShowData, True)
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            AppState.HandleError(_mMe & ResourceStrings.StringTable.GetString(25208), ex.ToString(), "")
            Return False
        Finally
            _dataShowData = Nothing
            _daShowData = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Replaces rdtBetweenDayRange with a new table filled by a query over the window from
    ''' dblExistDateTo through VisibleColumns - 1 days later, with the constants 4 and 7 bound as
    ''' two more parameters. The old table is cleared before being dropped, which also empties it
    ''' for any other code still holding it. An error after the new table is created leaves it empty
    ''' or partly filled.
    ''' </summary>
    Public Sub LoadDateRange(ByRef rdtBetweenDayRange As DataTable, ByVal dblExistDateTo As Date)

        Dim _daBetweenDayRange As SqlDataAdapter
        Dim _strDateFrom As String
        Dim _strDateTo As String
        Dim _strSQLString As String = ""
        _daBetweenDayRange = Nothing
        _strDateFrom = ""
        _strDateTo = ""

        Try

            _strDateFrom = DateFormatting.FormatDate(CType(dblExistDateTo, String), False, True, True)
            ' Example: VisibleColumns 14 gives an end 13 days after the start, 14 days inclusive,
            ' the same span RenderGrid uses.
            _strDateTo = DateFormatting.FormatDate(CType(dblExistDateTo.AddDays(AppState.VisibleColumns - 1), String), False, True, True)

            _strSQLString = ResourceStrings.StringTable.GetString(25212)

            If Not IsNothing(rdtBetweenDayRange) Then
                rdtBetweenDayRange.Clear()
                rdtBetweenDayRange = Nothing
            End If
            rdtBetweenDayRange = New DataTable

            _daBetweenDayRange = New SqlDataAdapter
            _daBetweenDayRange.SelectCommand = New SqlCommand
            With _daBetweenDayRange.SelectCommand
                .CommandType = CommandType.Text
                .CommandText = _strSQLString
                .Connection = AppState.DbConnection

                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(25216), _strDateFrom)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(25220), _strDateTo)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(25224), 4)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(25228), 7)
            End With

            _daBetweenDayRange.Fill(rdtBetweenDayRange)
            _daBetweenDayRange.Dispose()

        Catch ex As Exception
            AppState.HandleError(_mMe & ResourceStrings.StringTable.GetString(25232), ex.Message, "")

        End Try
    End Sub

#End Region

End Class
