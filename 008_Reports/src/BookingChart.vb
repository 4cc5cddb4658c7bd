' Builds an editable day-by-day grid for one product type and writes cell changes back to the
' database. RefreshGrid drives a full rebuild. It loads the item list and the availability table
' through SelectCommitmentCNR and lays out the headers with BuildGridHeader. It then appends one
' row per item, or AppState.aaut sub-rows per item, and fills the cells with FillCalendarCells for
' product types 4 to 8 (numeric text cells) or FillBookingCells for the rest (checkboxes under a
' summary row at mintCRRow). State lives in the grid itself: the grid Tag holds the product type,
' row 0 Tags hold date keys, and columns 1 and 2 hold each row's day count and sub-row index,
' which the fill methods and OnLeaveCell use as lookup keys. For numeric grids, OnLeaveCell
' validates an edit, checks conflicts through BuildConflictMessage, saves with SaveBookingRow and
' recolours the day header through MarkDayStatus.
Imports Resources2
Imports ELTETIX.Libraries
Imports ELTETIX.Libraries.Enumerations

Partial Public Class BookingChart
#Region " Global Variables "
    ''' <summary>
    ''' Module label loaded in the constructor; every error report puts it in front of a per-method
    ''' suffix before calling AppState.HandleError.
    ''' </summary>
    Private strModuleName As String
    Private objModule As TreeNode2
    Private mintNewRow As Integer
    ''' <summary>
    ''' Row and column handled last by OnLeaveCell: for numeric grids the cell being left, for all
    ''' other grids the cell being entered.
    ''' </summary>
    Private mintSelCol As Integer
    Private mintSelRow As Integer
    ''' <summary>
    ''' Index of the all-days summary checkbox row. RefreshGrid sets it to 3 only for product types
    ''' outside 4 to 8, then reads it to copy colours, set FrozenRows and write the summary ticks.
    ''' </summary>
    Private mintCRRow As Integer
#End Region


#Region " Declare API Function "
    ''' <summary>
    ''' Win32 call that stops painting the given window while a handle is passed and resumes
    ''' painting when IntPtr.Zero is passed; RefreshGrid pairs the two calls around its rebuild.
    ''' </summary>
    Private Declare Auto Function LockWindowUpdate Lib "user32.dll" (ByVal hWndLock As IntPtr) As Integer
#End Region


#Region " Methods "
    Public Sub New()
        ' The module label is read once here so that every handler can report errors with it.
        strModuleName = StringTable.GetString2(4924)
        objModule = New TreeNode2()
    End Sub

    ''' <summary>
    ''' Turns every cell from refStartRow and refStartCol onward into a checkbox and ticks it from
    ''' refDailyDTAvailability. RefreshGrid passes the first data row and the first day column. A
    ''' row with no matching availability record keeps the text that RefreshGrid's AddItem wrote.
    ''' </summary>
    Public Sub FillBookingCells(ByRef refGrid As FlexCell.Grid, ByVal refDailyDTAvailability As DataTable, ByVal refStartRow As Integer, ByVal refStartCol As Integer)
        Dim strData(3) As String
        Dim tRowData As DataRow

        Dim lngRow, lngCol As Integer

        Dim strToday As String

        ' Today's reference date, in the same FormatDate layout as the row-0 column Tags, so the
        ' two can be compared as strings below.
        strToday = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)

        Try
            For lngRow = refStartRow To refGrid.Rows - 1
                For lngCol = refStartCol To refGrid.Cols - 1
                    refGrid.Cell(lngRow, lngCol).CellType = FlexCell.CellTypeEnum.CheckBox
                    ' Rows 0 to 3 are the three header rows and the summary row; only rows below
                    ' them carry item keys in columns 1 and 2.
                    If lngRow > 3 Then
                        ' Key order must match the primary key built in SelectCommitmentCNR:
                        ' product type from the grid Tag, day count from column 1, sub-row index
                        ' from column 2 and date key from row 0. The CInt/CStr round trip turns
                        ' the column 2 Tag into a plain integer string; a non-numeric Tag throws
                        ' and ends the whole fill through the handler.
                        strData(0) = refGrid.Tag
                        strData(1) = refGrid.Cell(lngRow, 1).Tag
                        strData(2) = CStr(CInt(refGrid.Cell(lngRow, 2).Tag))
                        strData(3) = refGrid.Cell(0, lngCol).Tag

                        ' Find converts each key value to its column's type and returns Nothing
                        ' when no row matches.
                        tRowData = refDailyDTAvailability.Rows.Find(strData)
                        If Not tRowData Is Nothing Then
                            ' The stored flag becomes the text True or False, which RefreshGrid's
                            ' summary step later parses back with CBool.
                            refGrid.Cell(lngRow, lngCol).Text = CStr(CBool(tRowData.Item(StringTable.GetString2(4928))))
                        End If
                    End If

                    ' This is a string comparison: a column whose date key sorts before today is
                    ' locked, so past days cannot be edited. It holds only while both sides share
                    ' one fixed-width layout.
                    If refGrid.Cell(0, lngCol).Tag < strToday Then
                        refGrid.Cell(lngRow, lngCol).Locked = True
                    End If
                Next lngCol
            Next lngRow
        Catch ex As Exception
            AppState.HandleError(Me.strModuleName & StringTable.GetString2(4932), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Numeric counterpart of FillBookingCells, used for product types 4 to 8. Each cell gets one
    ''' stored value as Text and another as Tag; OnLeaveCell treats the Tag as the committed value,
    ''' compares edits against it and restores it when an edit is rejected. Every row from
    ''' refStartRow is looked up, since numeric grids have no summary row.
    ''' </summary>
    Public Sub FillCalendarCells(ByRef refGrid As FlexCell.Grid, ByVal refDailyDTCNR As DataTable, ByVal refStartRow As Integer, ByVal refStartCol As Integer)
        Dim strData(3) As String
        Dim tRowData As DataRow

        Dim lngRow, lngCol As Integer

        Dim strToday As String

        strToday = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)

        Try
            For lngRow = refStartRow To refGrid.Rows - 1
                For lngCol = refStartCol To refGrid.Cols - 1
                    refGrid.Cell(lngRow, lngCol).CellType = FlexCell.CellTypeEnum.TextBox
                    strData(0) = refGrid.Tag
                    strData(1) = refGrid.Cell(lngRow, 1).Tag
                    strData(2) = CStr(CInt(refGrid.Cell(lngRow, 2).Tag))
                    strData(3) = refGrid.Cell(0, lngCol).Tag

                    tRowData = refDailyDTCNR.Rows.Find(strData)
                    If Not tRowData Is Nothing Then
                        ' Val then CInt turn the stored values into integers, so a non-numeric
                        ' value shows as 0 and a fractional one is rounded.
                        refGrid.Cell(lngRow, lngCol).Text = CStr(CInt(Val(tRowData.Item(StringTable.GetString2(4936)))))
                        refGrid.Cell(lngRow, lngCol).Tag = CStr(CInt(Val(tRowData.Item(StringTable.GetString2(4940)))))

                        ' Types 4 and 7 grey out a cell whose flag field equals 1; all other types
                        ' grey it out when their field equals 0. OnLeaveCell applies the same rule
                        ' after a save.
                        If CInt(refGrid.Tag) = 4 Or CInt(refGrid.Tag) = 7 Then
                            If CInt(Val(tRowData.Item(StringTable.GetString2(4944)))) = 1 Then
                                refGrid.Cell(lngRow, lngCol).ForeColor = Color.LightGray
                            End If
                        Else
                            If CInt(Val(tRowData.Item(StringTable.GetString2(4948)))) = 0 Then
                                refGrid.Cell(lngRow, lngCol).ForeColor = Color.LightGray
                            End If
                        End If
                    Else
                        ' With no stored row, the cell falls back to the defaults RefreshGrid
                        ' writes: 1 for types 4 and 7, 0 otherwise. The default goes into both
                        ' Text and Tag, so an untouched cell reads as unchanged, and the cell is
                        ' greyed out.
                        If CInt(refGrid.Tag) = 4 Or CInt(refGrid.Tag) = 7 Then
                            refGrid.Cell(lngRow, lngCol).Text = CStr(1)
                            refGrid.Cell(lngRow, lngCol).Tag = CStr(1)
                        Else
                            refGrid.Cell(lngRow, lngCol).Text = CStr(0)
                            refGrid.Cell(lngRow, lngCol).Tag = CStr(0)
                        End If

                        refGrid.Cell(lngRow, lngCol).ForeColor = Color.LightGray
                    End If

                    If refGrid.Cell(0, lngCol).Tag < strToday Then
                        refGrid.Cell(lngRow, lngCol).Locked = True
                    End If
                Next lngCol
            Next lngRow
        Catch ex As Exception
            AppState.HandleError(Me.strModuleName & StringTable.GetString2(4952), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the per-day availability rows for the date range and product type into refData and
    ''' sets its four-column primary key, which every Rows.Find in this class relies on. The columns
    ''' are added by name only, so they are String columns and Fill converts incoming values to
    ''' text. When AppState.IsCrsLicensed is set, it also loads the commitment rows for the same
    ''' range, which MarkDayStatus reads later.
    ''' </summary>
    Private Sub SelectCommitmentCNR(ByVal dtSelectDateFrom As Date, ByVal dtSelectDateTo As Date, ByRef refData As DataTable, ByVal intProductType As Integer, ByRef refDailyDTCommitment As DataTable)
        Dim strsql As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim da As SqlClient.SqlDataAdapter = Nothing
        Dim pk(3) As DataColumn
        Try
            With refData
                .Columns.Add(StringTable.GetString2(4956))
                .Columns.Add(StringTable.GetString2(4960))
                .Columns.Add(StringTable.GetString2(4964))
                .Columns.Add(StringTable.GetString2(4968))
                .Columns.Add(StringTable.GetString2(4972))

                pk(0) = .Columns(StringTable.GetString2(4976))
                pk(1) = .Columns(StringTable.GetString2(4980))
                pk(2) = .Columns(StringTable.GetString2(4984))
                pk(3) = .Columns(StringTable.GetString2(4988))

                ' With a primary key in place, Fill merges incoming rows that share a key with
                ' existing ones instead of appending duplicates.
                .PrimaryKey = pk
            End With

            strsql = StringTable.GetString2(4992)
            ' Without the licence flag the query gets an extra clause, and below it a matching
            ' extra parameter fixed at 1; the two must stay in step.
            If Not AppState.IsCrsLicensed Then
                strsql = strsql & StringTable.GetString2(4996)
            End If

            cmd = New SqlClient.SqlCommand
            With cmd
                .CommandType = CommandType.Text
                .CommandText = strsql
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' Dates are passed as FormatDate strings with the same flags used for the grid's
                ' date keys.
                .Parameters.AddWithValue(StringTable.GetString2(5000), DateFormatting.FormatDate(CStr(dtSelectDateFrom), False, True, True))
                .Parameters.AddWithValue(StringTable.GetString2(5004), DateFormatting.FormatDate(CStr(dtSelectDateTo), False, True, True))
                .Parameters.AddWithValue(StringTable.GetString2(5008), intProductType)
                If Not AppState.IsCrsLicensed Then
                    .Parameters.AddWithValue(StringTable.GetString2(5012), 1)
                End If
            End With
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(refData)
            da.Dispose()

            ' Commitment rows are loaded only under the licence flag; otherwise
            ' refDailyDTCommitment stays as the caller passed it.
            If AppState.IsCrsLicensed Then
                With refDailyDTCommitment
                    .Columns.Add(StringTable.GetString2(5016))
                    .Columns.Add(StringTable.GetString2(5020))
                    .Columns.Add(StringTable.GetString2(5024))
                    .Columns.Add(StringTable.GetString2(5028))
                    .Columns.Add(StringTable.GetString2(5032))
                End With

                strsql = StringTable.GetString2(5036)
                cmd = New SqlClient.SqlCommand
                With cmd
                    .CommandType = CommandType.Text
                    .CommandText = strsql
                    .Connection = AppState.DbConnection
                    .Parameters.Clear()
                    .Parameters.AddWithValue(StringTable.GetString2(5040), DateFormatting.FormatDate(CStr(dtSelectDateFrom), False, True, True))
                    .Parameters.AddWithValue(StringTable.GetString2(5044), DateFormatting.FormatDate(CStr(dtSelectDateTo), False, True, True))
                    .Parameters.AddWithValue(StringTable.GetString2(5048), intProductType)
                End With

                ' The ByRef table is replaced by a fresh one that Fill populates, so the caller's
                ' variable ends up referring to the new table.
                refDailyDTCommitment = New DataTable
                da = New SqlClient.SqlDataAdapter(cmd)
                da.Fill(refDailyDTCommitment)
                da.Dispose()
            End If
        Catch ex As Exception
            ' The failure is reported with the last SQL text tried; refData may be partly filled,
            ' and RefreshGrid carries on with whatever it holds.
            AppState.HandleError(Me.strModuleName & StringTable.GetString2(5052), ex.Message, strsql)
        Finally
            If Not IsNothing(da) Then
                da.Dispose()
            End If
            If Not IsNothing(cmd) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Lays out three fixed header rows and three fixed columns, then one column per day starting
    ''' at dtDateRangeStart. Row 0 carries each day's date key in its Tag, which the fill methods,
    ''' OnLeaveCell and MarkDayStatus read back.
    ''' </summary>
    Public Sub BuildGridHeader(ByRef refGrid As FlexCell.Grid, ByVal refData As DataTable, ByVal dtDateRangeStart As Date)
        Dim dtmDate As Date
        Dim intDayCols As Integer
        Dim intColWidth As Integer
        Dim intFixedWidth As Integer = 0
        Dim intCol As Integer
        Dim intDayCol As Integer

        Try
            refGrid.BoldFixedCell = False
            refGrid.FixedRows = 3
            refGrid.FixedCols = 3
            ' AppState.DefaultViewMode is the number of day columns. For example, 14 gives 17
            ' columns: 0 to 2 fixed and 3 to 16 for days.
            refGrid.Cols = AppState.DefaultViewMode + refGrid.FixedCols
            refGrid.Column(0).Visible = False
            refGrid.Column(1).Width = 140

            ' Column 2 shows the sub-row header only when both the licence flag and
            ' AppSettings.abew are on, the same pair that makes RefreshGrid add sub-rows.
            If Not AppState.IsCrsLicensed Or Not AppSettings.abew Then
                refGrid.Column(2).Visible = False
                refGrid.Column(2).Width = 0
            Else
                refGrid.Column(2).Visible = True
                refGrid.Column(2).Width = 50
                refGrid.Cell(2, 2).Text = StringTable.GetString2(5056)
                refGrid.Cell(2, 2).FontBold = True
                refGrid.Cell(2, 2).Alignment = FlexCell.AlignmentEnum.CenterCenter
                refGrid.Cell(2, 2).ForeColor = Color.Blue
                refGrid.Cell(2, 2).FontUnderline = True
            End If

            refGrid.Cell(0, 1).Text = StringTable.GetString2(5060)
            refGrid.Cell(0, 1).FontBold = True
            refGrid.Cell(0, 1).Alignment = FlexCell.AlignmentEnum.CenterCenter
            refGrid.Cell(0, 1).ForeColor = AppState.ColorHighlight

            refGrid.Cell(1, 1).Text = Replace(StringTable.GetString2(5064), StringTable.GetString2(5068), AppState.AppName)
            refGrid.Cell(1, 1).FontBold = True
            refGrid.Cell(1, 1).Alignment = FlexCell.AlignmentEnum.CenterCenter
            refGrid.Cell(1, 1).ForeColor = AppState.ColorHighlight

            refGrid.BackColorFixed = AppState.BackColorPrimary
            refGrid.BackColorFixedSel = AppState.BackColorSecondary
            refGrid.GridColor = AppState.BorderColorPrimary
            refGrid.CellBorderColorFixed = AppState.BorderColorSecondary

            dtmDate = dtDateRangeStart
            intDayCols = refGrid.Cols - refGrid.FixedCols

            ' Sums the widths of fixed columns 1 and 2; hidden column 0 is skipped, and a hidden
            ' column 2 counts with its width of 0.
            For intCol = 1 To refGrid.FixedCols - 1
                intFixedWidth = intFixedWidth + refGrid.Column(intCol).Width
            Next intCol

            ' Day columns share whatever the fixed columns leave. Example: width 1000, column 1 at
            ' 140 and column 2 at 50 with 14 days gives (1000 - 190) / 14 = 57.86, which CInt
            ' rounds to 58. Zero day columns makes the quotient infinite or NaN; CInt then throws,
            ' and the handler reports it.
            intColWidth = CInt((refGrid.Width - intFixedWidth) / intDayCols)

            For intDayCol = 3 To refGrid.Cols - 1
                refGrid.Column(intDayCol).Alignment = FlexCell.AlignmentEnum.RightCenter
                refGrid.Cell(0, intDayCol).Alignment = FlexCell.AlignmentEnum.CenterCenter
                refGrid.Cell(1, intDayCol).Alignment = FlexCell.AlignmentEnum.CenterCenter
                refGrid.Column(intDayCol).Width = intColWidth
                refGrid.Cell(2, intDayCol).BackColor = AppState.BackColorPrimary
                refGrid.Cell(2, intDayCol).Alignment = FlexCell.AlignmentEnum.CenterCenter
                refGrid.Cell(2, intDayCol).FontUnderline = True
                refGrid.Cell(2, intDayCol).ForeColor = Color.Blue
                refGrid.Cell(2, intDayCol).Border(FlexCell.EdgeEnum.Outside) = FlexCell.LineStyleEnum.Thin

                ' Label formats depend on the span: 7 and 14 days get longer date texts, while 21
                ' days and longer get the day number only. A span of 28 or any unlisted span cuts
                ' row 1 to its first character, and the fallback also uses 7-point text in row 2.
                ' Every branch builds the same date key for the Tag.
                Select Case AppState.DefaultViewMode
                    Case 7
                        refGrid.Cell(0, intDayCol).Text = Format(dtmDate, StringTable.GetString2(5072)) & StringTable.GetString2(5076) & Format(dtmDate.Day, StringTable.GetString2(5080)) & StringTable.GetString2(5084) & Right(CStr(Year(dtmDate)), 2)
                        ' Date key: the four-digit year followed by month and day, formatted with
                        ' strings from the string table. It must match FormatDate's output,
                        ' because other methods compare and look up against it.
                        refGrid.Cell(0, intDayCol).Tag = Right(CStr(Year(dtmDate)), 4) & Format(dtmDate.Month, StringTable.GetString2(5088)) & Format(dtmDate.Day, StringTable.GetString2(5092))
                        refGrid.Cell(1, intDayCol).Text = Format(dtmDate, StringTable.GetString2(5096))
                        refGrid.Cell(2, intDayCol).Text = StringTable.GetString2(5100)
                    Case 14
                        refGrid.Cell(0, intDayCol).Text = Format(dtmDate, StringTable.GetString2(5104)) & StringTable.GetString2(5108) & Format(dtmDate.Day, StringTable.GetString2(5112))
                        refGrid.Cell(0, intDayCol).Tag = Right(CStr(Year(dtmDate)), 4) & Format(dtmDate.Month, StringTable.GetString2(5116)) & Format(dtmDate.Day, StringTable.GetString2(5120))
                        refGrid.Cell(1, intDayCol).Text = Format(dtmDate, StringTable.GetString2(5124))
                        refGrid.Cell(2, intDayCol).Text = StringTable.GetString2(5128)
                    Case 21
                        refGrid.Cell(0, intDayCol).Text = Format(dtmDate.Day, StringTable.GetString2(5132))
                        refGrid.Cell(0, intDayCol).Tag = Right(CStr(Year(dtmDate)), 4) & Format(dtmDate.Month, StringTable.GetString2(5136)) & Format(dtmDate.Day, StringTable.GetString2(5140))
                        refGrid.Cell(1, intDayCol).Text = Format(dtmDate, StringTable.GetString2(5144))
                        refGrid.Cell(2, intDayCol).Text = StringTable.GetString2(5148)
                    Case 28
                        refGrid.Cell(0, intDayCol).Text = Format(dtmDate.Day, StringTable.GetString2(5152))
                        refGrid.Cell(0, intDayCol).Tag = Right(CStr(Year(dtmDate)), 4) & Format(dtmDate.Month, StringTable.GetString2(5156)) & Format(dtmDate.Day, StringTable.GetString2(5160))
                        refGrid.Cell(1, intDayCol).Text = Left(Format(dtmDate, StringTable.GetString2(5164)), 1)
                        refGrid.Cell(2, intDayCol).Text = StringTable.GetString2(5168)
                    Case Else
                        refGrid.Cell(0, intDayCol).Text = Format(dtmDate.Day, StringTable.GetString2(5172))
                        refGrid.Cell(0, intDayCol).Tag = Right(CStr(Year(dtmDate)), 4) & Format(dtmDate.Month, StringTable.GetString2(5176)) & Format(dtmDate.Day, StringTable.GetString2(5180))
                        refGrid.Cell(1, intDayCol).Text = Left(Format(dtmDate, StringTable.GetString2(5184)), 1)
                        refGrid.Cell(2, intDayCol).Text = StringTable.GetString2(5188)
                        refGrid.Cell(2, intDayCol).FontSize = 7
                End Select

                ' Weekday with Sunday as first day returns 1 to 7, so the index into
                ' AppState.CodeSource runs from 0 for Sunday to 6 for Saturday; a matching entry
                ' paints that day's two date labels red.
                If CStr(AppState.CodeSource(Weekday(dtmDate, FirstDayOfWeek.Sunday) - 1)) = StringTable.GetString2(5192) Then
                    refGrid.Cell(0, intDayCol).ForeColor = Color.Red
                    refGrid.Cell(1, intDayCol).ForeColor = Color.Red
                Else
                    refGrid.Cell(0, intDayCol).ForeColor = AppState.ColorHighlight
                    refGrid.Cell(1, intDayCol).ForeColor = AppState.ColorHighlight
                End If

                ' The reference date's column is whitened and bolded across all three header rows.
                If dtmDate = AppState.ReferenceDate Then
                    refGrid.Cell(0, intDayCol).BackColor = Color.White
                    refGrid.Cell(1, intDayCol).BackColor = Color.White
                    refGrid.Cell(0, intDayCol).FontBold = True
                    refGrid.Cell(1, intDayCol).FontBold = True
                    refGrid.Cell(2, intDayCol).BackColor = Color.White
                    refGrid.Cell(2, intDayCol).FontBold = True
                End If

                ' One day per column, so the loop covers Cols - 3 days, matching the span
                ' RefreshGrid loads.
                dtmDate = dtmDate.AddDays(1)
            Next intDayCol
        Catch ex As Exception
            AppState.HandleError(Me.strModuleName & StringTable.GetString2(5196), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies one taken value to every matching record in a date range, once per type listed in
    ''' strCnrTypes. Under the licence flag it then sends a rule request per listed type. Returns
    ''' True when everything ran, and False after reporting an error, which includes a list item
    ''' that is not a number. intCheckInId is overwritten from each fetched row; because it is
    ''' ByVal, the caller's value is untouched.
    ''' </summary>
    Public Function SaveRuleRecords(ByVal dtDateFrom As Date, ByVal dtDateTo As Date, ByVal intBookingTypeID As Integer, ByVal intResId As Integer, ByVal strCnrTypes As String, ByVal intTaken As Integer, ByVal strCapTypeCode As String, ByVal intCheckInId As Integer) As Boolean
        Dim strCnrTypItm() As String
        Dim blnBookingExist As Boolean
        Dim da As SqlClient.SqlDataAdapter
        Dim cmd As SqlClient.SqlCommand
        Dim dtCnr As DataTable
        Dim intCnrCou, intCnrTyp As Integer
        Dim strSql As String = ""

        cmd = Nothing
        blnBookingExist = False

        Try
            Dim intCnrIdx, intCnrRaw As Integer
            Dim objAvail As CrsRequestService
            Dim intDeptIdx As Integer
            Dim strRuleCode As String

            ' blnBookingExist is True when intTaken holds the type's baseline value: 0 for types
            ' 1, 2, 3, 5, 6 and 8, and 1 for types 4 and 7. Any other type ID leaves it False.
            Select Case intBookingTypeID
                Case 1, 2, 3
                    If intTaken = 0 Then blnBookingExist = True
                Case 4, 7
                    If intTaken = 1 Then blnBookingExist = True
                Case 5, 6, 8
                    If intTaken = 0 Then blnBookingExist = True
            End Select

            strCnrTypItm = Split(strCnrTypes, StringTable.GetString2(5200))

            For intCnrIdx = 0 To strCnrTypItm.Length - 1
                ' And binds tighter than Or, so the last clause reads: no booking flag, or a type
                ' ID that is none of 3, 4 and 5. The first query is used only under the licence
                ' flag, for list items other than 1, 2 and 4 that pass that clause; everything
                ' else uses the second query.
                If AppState.IsCrsLicensed And CInt(strCnrTypItm(intCnrIdx)) <> 1 And CInt(strCnrTypItm(intCnrIdx)) <> 2 And CInt(strCnrTypItm(intCnrIdx)) <> 4 And _
                    (Not blnBookingExist Or blnBookingExist And intBookingTypeID <> 3 And intBookingTypeID <> 4 And intBookingTypeID <> 5) Then
                    strSql = StringTable.GetString2(5204)
                Else
                    strSql = StringTable.GetString2(5208)
                End If

                ' A non-empty strCapTypeCode is spliced into the query text between two fragments;
                ' an empty one leaves the query unchanged.
                If strCapTypeCode <> "" Then
                    strSql = strSql & StringTable.GetString2(5212) & strCapTypeCode & StringTable.GetString2(5216)
                End If

                dtCnr = New DataTable
                da = New SqlClient.SqlDataAdapter()
                da.SelectCommand = New SqlClient.SqlCommand(strSql, AppState.DbConnection)
                With da.SelectCommand
                    .Parameters.Clear()
                    .Parameters.AddWithValue(StringTable.GetString2(5220), intResId)
                    .Parameters.AddWithValue(StringTable.GetString2(5224), intBookingTypeID)
                    .Parameters.AddWithValue(StringTable.GetString2(5228), CInt(strCnrTypItm(intCnrIdx)))
                    .Parameters.AddWithValue(StringTable.GetString2(5232), DateFormatting.FormatDate(CStr(dtDateFrom), False, True, True))
                    .Parameters.AddWithValue(StringTable.GetString2(5236), DateFormatting.FormatDate(CStr(dtDateTo), False, True, True))
                End With

                da.Fill(dtCnr)
                For intCnrRaw = 0 To dtCnr.Rows.Count - 1
                    intCheckInId = CInt(dtCnr.Rows(intCnrRaw)(StringTable.GetString2(5240)))
                    intCnrCou = CInt(dtCnr.Rows(intCnrRaw)(StringTable.GetString2(5244)))
                    intCnrTyp = CInt(dtCnr.Rows(intCnrRaw)(StringTable.GetString2(5248)))

                    ' A type of 0 or less uses a parameterised update keyed on the row's count and
                    ' check-in ID. A positive type is appended to a different statement's text,
                    ' and only the taken value is bound.
                    If intCnrTyp <= 0 Then
                        strSql = StringTable.GetString2(5252)
                    Else
                        strSql = StringTable.GetString2(5256) & CStr(intCnrTyp)
                    End If

                    cmd = New SqlClient.SqlCommand
                    With cmd
                        .Parameters.Clear()

                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = strSql

                        .Parameters.AddWithValue(StringTable.GetString2(5260), intTaken)
                        If intCnrTyp <= 0 Then
                            .Parameters.AddWithValue(StringTable.GetString2(5264), intCnrCou)
                            .Parameters.AddWithValue(StringTable.GetString2(5268), intCheckInId)
                        End If

                        .ExecuteNonQuery()
                    End With
                Next intCnrRaw
            Next intCnrIdx

            ' Second pass over the same list: type 1 sends no rule request. The flag passed is 0
            ' under the same clause that chose the first query above, and types 2 and 4 always
            ' send 1.
            If AppState.IsCrsLicensed Then
                objAvail = New CrsRequestService()
                strCnrTypItm = Split(strCnrTypes, StringTable.GetString2(5272))
                For intDeptIdx = 0 To strCnrTypItm.Length - 1
                    If CInt(strCnrTypItm(intDeptIdx)) <> 1 Then
                        strRuleCode = CStr(BuildRuleCode(CInt(strCnrTypItm(intDeptIdx)), CStr(intResId)))

                        If (Not blnBookingExist Or blnBookingExist And intBookingTypeID <> 3 And intBookingTypeID <> 4 And intBookingTypeID <> 5) And _
                            CInt(strCnrTypItm(intDeptIdx)) <> 2 And CInt(strCnrTypItm(intDeptIdx)) <> 4 Then
                            objAvail.RequestBookingControlRules(dtDateFrom, dtDateTo, intResId, intBookingTypeID, 0, strCapTypeCode, strRuleCode)
                        Else
                            objAvail.RequestBookingControlRules(dtDateFrom, dtDateTo, intResId, intBookingTypeID, 1, strCapTypeCode, strRuleCode)
                        End If
                    End If
                Next intDeptIdx
                objAvail = Nothing
            End If

            ' Reached only when every update and request finished without throwing.
            Return True
        Catch ex As Exception
            AppState.HandleError(Me.strModuleName & StringTable.GetString2(5276), ex.Message, "")
            Return False
        Finally
            ' Only the last command created is still referenced here; earlier ones were replaced
            ' inside the loop.
            If Not cmd Is Nothing Then
                cmd.Parameters.Clear()
            End If
            cmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the whole grid for one product type, covering AppState.DefaultViewMode days from
    ''' dtDateRangeStart. Painting is frozen throughout. The Finally block restores redraw, releases
    ''' the window lock and clears AppState.IsNoneSelected even when a step fails.
    ''' </summary>
    Public Sub RefreshGrid(ByRef refGrid As FlexCell.Grid, ByVal dtDateRangeStart As Date, ByVal intProductType As Integer)
        Dim strD2Data(3) As Object
        Dim blnTick As Boolean
        Dim cmd As SqlClient.SqlDataAdapter
        Dim drDTRow As DataRow
        Dim dtAvailDaily As DataTable
        Dim datCol As Date
        Dim dtCommitment As DataTable
        Dim dtmEndDate As Date
        Dim tDTRes As DataTable
        Dim dvRes As DataView

        Dim intShowColTot As Integer
        Dim intColWidth As Integer
        Dim intRowOpn As Integer
        Dim intDayCount As Integer
        Dim intTotColOpn As Integer

        Dim strCUBtn As String
        Dim strCUBtnset As String = ""
        Dim strCUCol1 As String = ""

        strCUBtn = StringTable.GetString2(5280)
        dvRes = Nothing
        intTotColOpn = 0
        cmd = Nothing
        dtCommitment = New DataTable

        Try
            AppState.IsNoneSelected = True
            LockWindowUpdate(refGrid.Handle)

            refGrid.AutoRedraw = False
            refGrid.Locked = False
            ' Clears the contents and formats of every existing cell before the row count is reset
            ' below.
            refGrid.Range(0, 0, refGrid.Rows - 1, refGrid.Cols - 1).ClearAll()

            refGrid.AllowUserResizing = FlexCell.ResizeEnum.Rows
            refGrid.BoldFixedCell = False
            refGrid.SelectionBorderColor = Color.Black
            refGrid.BorderStyle = FlexCell.BorderStyleEnum.None

            ' The product type stored here is read back by both fill methods, AutoSizeColumns and
            ' OnLeaveCell.
            refGrid.Tag = intProductType

            strCUBtnset = StringTable.GetString2(5284)

            tDTRes = New DataTable
            ' Item list: each row supplies a day count, a label, a string of flag characters and a
            ' colour, all used below.
            cmd = New SqlClient.SqlDataAdapter(strCUBtnset, AppState.DbConnection)
            cmd.Fill(tDTRes)

            ' Exclusive end date: the day loops run while the date is before it, so they cover
            ' exactly DefaultViewMode days. Example: starting on the 1st with 7 days gives an end
            ' of the 8th and columns for the 1st to the 7th.
            dtmEndDate = dtDateRangeStart.AddDays(AppState.DefaultViewMode)

            dtAvailDaily = New DataTable

            SelectCommitmentCNR(dtDateRangeStart, dtmEndDate, dtAvailDaily, intProductType, dtCommitment)
            BuildGridHeader(refGrid, tDTRes, dtDateRangeStart)

            ' Keeps only the three header rows. AddItem appends every later row, so intRowOpn must
            ' always equal the index of the row just appended.
            refGrid.Rows = 3
            intRowOpn = 3

            ' And binds tighter than Or. Row 2 stays visible only when shouldShowTotalRow is True,
            ' the type is 3, 4 or 5, the licence flag is on and AppSettings.abew is set.
            If Not shouldShowTotalRow() Or intProductType <> 3 And intProductType <> 5 And intProductType <> 4 Or Not AppState.IsCrsLicensed Or Not AppSettings.abew Then
                refGrid.Row(2).Visible = False
            Else
                refGrid.Row(2).Visible = True
            End If

            ' intColWidth holds the first data row (3, or 4 once the summary row exists), and
            ' intShowColTot holds the first day column. Both are passed to the fill methods as
            ' start row and start column.
            intColWidth = 3
            intShowColTot = 3

            ' Checkbox grids get a summary row at index 3, whose ticks are computed after the
            ' fill; numeric types 4 to 8 have none.
            If intProductType <> 4 And intProductType <> 5 And intProductType <> 6 And intProductType <> 7 And intProductType <> 8 Then
                mintCRRow = intRowOpn
                strCUCol1 = strCUCol1 & StringTable.GetString2(5288)

                ' One False field per column from 2 onward, after the leading label text.
                For intCName As Integer = 2 To refGrid.Cols - 1
                    strCUCol1 = strCUCol1 & StringTable.GetString2(5292) & CStr(False)
                Next intCName

                refGrid.AddItem(strCUCol1, True)

                For intCName As Integer = 2 To refGrid.Cols - 1
                    refGrid.Cell(intRowOpn, intCName).CellType = FlexCell.CellTypeEnum.CheckBox
                    refGrid.Cell(intRowOpn, intCName).Border(FlexCell.EdgeEnum.Outside) = FlexCell.LineStyleEnum.Thin
                    refGrid.Cell(intRowOpn, intCName).BackColor = AppState.BackColorPrimary
                Next intCName

                refGrid.CellBorderColor = AppState.BorderColorSecondary

                intRowOpn = mintCRRow + 1
                intColWidth = intColWidth + 1
            End If

            For lngRow As Integer = 0 To tDTRes.Rows.Count - 1

                intDayCount = CInt(tDTRes.Rows(lngRow)(StringTable.GetString2(5296)))

                strD2Data(0) = intProductType
                strD2Data(1) = intDayCount

                strCUCol1 = CStr(tDTRes.Rows(lngRow)(StringTable.GetString2(5300)))
                strCUBtn = CStr(tDTRes.Rows(lngRow)(StringTable.GetString2(5304)))

                If strCUBtn = StringTable.GetString2(5308) Then
                    strCUBtn = StringTable.GetString2(5312)
                End If

                If AppSettings.abew And AppState.IsCrsLicensed Then
                    ' The sub-row index intChil becomes the third key field. The first sub-row
                    ' keeps the item label with a suffix; the next three get fixed labels from the
                    ' string table.
                    For intChil As Integer = 1 To AppState.aaut
                        strD2Data(2) = intChil
                        If intChil = 1 Then
                            strCUCol1 = strCUCol1 & StringTable.GetString2(5316)
                        ElseIf intChil = 2 Then
                            strCUCol1 = StringTable.GetString2(5320)
                        ElseIf intChil = 3 Then
                            strCUCol1 = StringTable.GetString2(5324)
                        ElseIf intChil = 4 Then
                            strCUCol1 = StringTable.GetString2(5328)
                        End If

                        datCol = dtDateRangeStart
                        ' Builds one field per day: types 4 to 8 take the stored integer, the rest
                        ' the stored Boolean. A missing row falls back to False for types 1 to 3,
                        ' 1 for types 4 and 7, and 0 for types 5, 6 and 8, the same defaults
                        ' FillCalendarCells uses.
                        Do While datCol < dtmEndDate
                            strD2Data(3) = DateFormatting.FormatDate(CStr(datCol), False, True, True)
                            ' The key array follows SelectCommitmentCNR's primary key: product
                            ' type, day count, sub-row index, date.
                            drDTRow = dtAvailDaily.Rows.Find(strD2Data)
                            If Not drDTRow Is Nothing Then
                                If intProductType = 4 Or intProductType = 5 Or intProductType = 6 Or intProductType = 7 Or intProductType = 8 Then
                                    strCUCol1 = strCUCol1 & StringTable.GetString2(5332) & CStr(CInt(drDTRow(StringTable.GetString2(5336))))
                                Else
                                    strCUCol1 = strCUCol1 & StringTable.GetString2(5340) & CStr(CBool(drDTRow(StringTable.GetString2(5344))))
                                End If
                            Else
                                Select Case intProductType
                                    Case 1, 2, 3
                                        strCUCol1 = strCUCol1 & StringTable.GetString2(5348) & CStr(False)
                                    Case 4, 7
                                        strCUCol1 = strCUCol1 & StringTable.GetString2(5352) & CStr(1)
                                    Case 5, 6, 8
                                        strCUCol1 = strCUCol1 & StringTable.GetString2(5356) & CStr(0)
                                End Select
                            End If
                            datCol = datCol.AddDays(1)
                        Loop
                        refGrid.AddItem(strCUCol1, True)

                        ' Sub-rows 2 to 4 are hidden by single characters at fixed positions of
                        ' the item's flag string or of AppSettings.abes. Rows 3 and 4 are hidden
                        ' only when every listed position matches in one of the two strings. A
                        ' string shorter than a tested position throws and ends the refresh
                        ' through the handler.
                        If intChil = 2 Then
                            If strCUBtn.Substring(0, 1) = StringTable.GetString2(5360) Or _
                            AppSettings.abes.Substring(0, 1) = StringTable.GetString2(5364) Then
                                refGrid.Row(intRowOpn).Visible = False
                            End If
                        ElseIf intChil = 3 Then
                            If (strCUBtn.Substring(5, 1) = StringTable.GetString2(5368) Or _
                            AppSettings.abes.Substring(5, 1) = StringTable.GetString2(5372)) And _
                            (strCUBtn.Substring(1, 1) = StringTable.GetString2(5376) Or _
                            AppSettings.abes.Substring(1, 1) = StringTable.GetString2(5380)) And _
                            (strCUBtn.Substring(4, 1) = StringTable.GetString2(5384) Or _
                            AppSettings.abes.Substring(4, 1) = StringTable.GetString2(5388)) Then
                                refGrid.Row(intRowOpn).Visible = False
                            End If
                        ElseIf intChil = 4 Then
                            If (strCUBtn.Substring(8, 1) = StringTable.GetString2(5392) Or _
                            AppSettings.abes.Substring(8, 1) = StringTable.GetString2(5396)) And _
                            (strCUBtn.Substring(2, 1) = StringTable.GetString2(5400) Or _
                            AppSettings.abes.Substring(2, 1) = StringTable.GetString2(5404)) And _
                            (strCUBtn.Substring(3, 1) = StringTable.GetString2(5408) Or _
                            AppSettings.abes.Substring(3, 1) = StringTable.GetString2(5412)) And _
                            (strCUBtn.Substring(11, 1) = StringTable.GetString2(5416) Or _
                            AppSettings.abes.Substring(11, 1) = StringTable.GetString2(5420)) Then
                                refGrid.Row(intRowOpn).Visible = False
                            End If
                        End If

                        ' These Tags are the row's key parts: column 1 holds the day count and
                        ' column 2 the sub-row index. The fill methods, the merge step below and
                        ' OnLeaveCell read them.
                        refGrid.Cell(intRowOpn, 1).Tag = CStr(intDayCount)
                        refGrid.Cell(intRowOpn, 2).Tag = CStr(intChil)

                        ' With AppState.aalt set, the label takes the item's own colour, stored as
                        ' an ARGB integer in the list row.
                        If AppState.aalt Then
                            refGrid.Cell(intRowOpn, 1).ForeColor = Color.FromArgb(CInt(tDTRes.Rows(lngRow)(StringTable.GetString2(5424))))
                        Else
                            refGrid.Cell(intRowOpn, 1).ForeColor = AppState.ColorHighlight
                        End If

                        refGrid.Cell(intRowOpn, 1).Alignment = FlexCell.AlignmentEnum.LeftCenter

                        If refGrid.Row(intRowOpn).Visible = False Then
                            intTotColOpn = intTotColOpn + 1
                        End If

                        intRowOpn = intRowOpn + 1
                    Next intChil
                Else
                    ' Without sub-rows the key's third field is always 1, and column 2's Tag is
                    ' set to match.
                    strCUCol1 = strCUCol1 & StringTable.GetString2(5428)
                    datCol = dtDateRangeStart
                    Do While datCol < dtmEndDate
                        strD2Data(2) = 1
                        strD2Data(3) = DateFormatting.FormatDate(CStr(datCol), False, True, True)
                        drDTRow = dtAvailDaily.Rows.Find(strD2Data)
                        If Not drDTRow Is Nothing Then
                            If intProductType = 4 Or intProductType = 5 Or intProductType = 6 Or intProductType = 7 Or intProductType = 8 Then
                                strCUCol1 = strCUCol1 & StringTable.GetString2(5432) & CStr(CInt(drDTRow(StringTable.GetString2(5436))))
                            Else
                                strCUCol1 = strCUCol1 & StringTable.GetString2(5440) & CStr(CBool(drDTRow(StringTable.GetString2(5444))))
                            End If
                        Else
                            Select Case intProductType
                                Case 1, 2, 3
                                    strCUCol1 = strCUCol1 & StringTable.GetString2(5448) & CStr(False)
                                Case 4, 7
                                    strCUCol1 = strCUCol1 & StringTable.GetString2(5452) & CStr(1)
                                Case 5, 6, 8
                                    strCUCol1 = strCUCol1 & StringTable.GetString2(5456) & CStr(0)
                            End Select
                        End If
                        datCol = datCol.AddDays(1)
                    Loop
                    refGrid.AddItem(strCUCol1, True)

                    refGrid.Cell(intRowOpn, 1).Tag = CStr(intDayCount)
                    refGrid.Cell(intRowOpn, 2).Tag = CStr(1)

                    If AppState.aalt Then
                        refGrid.Cell(intRowOpn, 1).ForeColor = Color.FromArgb(CInt(tDTRes.Rows(lngRow)(StringTable.GetString2(5460))))
                    Else
                        refGrid.Cell(intRowOpn, 1).ForeColor = AppState.ColorHighlight
                    End If

                    refGrid.Cell(intRowOpn, 1).Alignment = FlexCell.AlignmentEnum.LeftCenter

                    intRowOpn = intRowOpn + 1
                End If

            Next lngRow

            ' Product types 4 to 8 get numeric text cells and all others get checkboxes; both
            ' fills start at the first data row and the first day column.
            If intProductType = 4 Or intProductType = 5 Or intProductType = 6 Or intProductType = 7 Or intProductType = 8 Then
                FillCalendarCells(refGrid, dtAvailDaily, intColWidth, intShowColTot)
            Else
                FillBookingCells(refGrid, dtAvailDaily, intColWidth, intShowColTot)
            End If

            ' The summary row copies row 2's back colours column by column, replacing the primary
            ' colour set when the row was added.
            If intProductType <> 4 And intProductType <> 5 And intProductType <> 6 And intProductType <> 7 And intProductType <> 8 Then
                For intCName As Integer = 2 To refGrid.Cols - 1
                    refGrid.Cell(mintCRRow, intCName).BackColor = refGrid.Cell(mintCRRow - 1, intCName).BackColor
                Next intCName
            End If

            If AppSettings.abew And AppState.IsCrsLicensed Then
                Dim strCompareStr As String
                strCompareStr = ""
                ' Merges column 1 across each item's sub-rows so one label spans them; each group
                ' must hold exactly AppState.aaut rows. Example with aaut 2 and data rows 4 to 9:
                ' the Tag change at row 6 merges rows 4 to 5, the change at row 8 merges 6 to 7,
                ' and reaching the last row, 9, merges 8 to 9.
                For intRowOpn = intColWidth To refGrid.Rows - 1
                    If refGrid.Cell(intRowOpn, 1).Tag <> strCompareStr Then
                        If intRowOpn > intColWidth Then
                            refGrid.Range(intRowOpn - AppState.aaut, 1, intRowOpn - 1, 1).Merge()
                        End If
                        strCompareStr = refGrid.Cell(intRowOpn, 1).Tag
                    ElseIf intRowOpn + 1 = refGrid.Rows Then
                        refGrid.Range(intRowOpn + 1 - AppState.aaut, 1, intRowOpn, 1).Merge()
                    End If
                Next intRowOpn
            End If

            refGrid.SelectionBorderColor = Color.White

            If intProductType <> 4 And intProductType <> 5 And intProductType <> 6 And intProductType <> 7 And intProductType <> 8 Then
                ' FrozenRows is set to one less than the summary row index, which makes it 2 for
                ' checkbox grids.
                refGrid.FrozenRows = mintCRRow - 1
            End If

            If intProductType <> 4 And intProductType <> 5 And intProductType <> 6 And intProductType <> 7 And intProductType <> 8 Then
                ' A summary cell is True only when every visible data row in its column is True.
                ' Hidden sub-rows are ignored, and a column with no visible data rows stays True.
                ' CBool on the cell text throws for text that is neither a Boolean nor a number.
                For lngCol As Integer = intShowColTot To refGrid.Cols - 1
                    blnTick = True
                    For lngRow As Integer = intColWidth To refGrid.Rows - 1
                        If refGrid.Row(lngRow).Visible = True Then
                            If CBool(refGrid.Cell(lngRow, lngCol).Text) = False Then
                                blnTick = False
                                Exit For
                            End If
                        End If
                    Next lngRow

                    If blnTick Then
                        refGrid.Cell(mintCRRow, lngCol).Text = CStr(True)
                    Else
                        refGrid.Cell(mintCRRow, lngCol).Text = CStr(False)
                    End If
                    dvRes = Nothing
                Next lngCol
            End If

            If AppSettings.abew And AppState.IsCrsLicensed Then
                ' Passing the commitment table puts MarkDayStatus in batch mode, checking every
                ' day column instead of querying one date.
                MarkDayStatus(refGrid, intProductType, dtCommitment, Date.MinValue, 0)
            End If

        Catch ex As Exception
            AppState.HandleError(Me.strModuleName & StringTable.GetString2(5464), ex.Message, "")
        Finally
            ' Runs on both success and failure, so the grid never stays frozen or locked.
            dtAvailDaily = Nothing
            refGrid.AutoRedraw = True
            refGrid.Refresh()
            LockWindowUpdate(IntPtr.Zero)
            AppState.IsNoneSelected = False

            If Not cmd Is Nothing Then
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Spreads the grid width over the day columns after reserving the fixed columns and a margin.
    ''' When the visible-row count exceeds i_intUnitDayAvailToDisplay, 12 more units are reserved.
    ''' Example: width 1000, fixed widths 190, 30 visible rows and 14 days give (1000 - 204) / 14 =
    ''' 56.86, which CInt rounds to 57.
    ''' </summary>
    Public Sub AutoSizeColumns(ByRef refGrid As FlexCell.Grid, Optional ByVal i_intUnitDayAvailToDisplay As Integer = 22)
        Dim intCTColWidth As Integer
        Dim intColWidth As Integer
        Dim intLKRow As Integer
        Dim intRowCount As Integer = 0
        Dim intFFWColWidth As Integer
        Dim intSSCnt As Integer
        Dim intSTRCnt As Integer

        Try
            refGrid.AutoRedraw = False

            intCTColWidth = refGrid.Cols - refGrid.FixedCols

            For intFFWColWidth = 1 To refGrid.FixedCols - 1
                intLKRow = intLKRow + refGrid.Column(intFFWColWidth).Width
            Next intFFWColWidth

            ' Counts visible rows, header rows included.
            For intSSCnt = 0 To refGrid.Rows - 1
                If refGrid.Row(intSSCnt).Visible = True Then
                    intRowCount = intRowCount + 1
                End If
            Next intSSCnt

            intLKRow = intLKRow + 2
            If intRowCount > i_intUnitDayAvailToDisplay Then
                intLKRow = intLKRow + 12
            End If

            intColWidth = CInt((refGrid.Width - intLKRow) / intCTColWidth)

            intRowCount = intRowCount - refGrid.FixedRows

            For intSTRCnt = 3 To refGrid.Cols - 1
                refGrid.Column(intSTRCnt).Width = intColWidth
                ' For the five listed rule types, the last day column alone is narrowed. The cut
                ' depends on DefaultViewMode / 7: 3 units for 1, 2 or 5, 8 for 3, 12 for 4, and
                ' none otherwise. CInt rounds the quotient, so 10 days counts as 1.
                If (refGrid.Tag = gEnumBookingControlRule.CheckInRelease Or _
                    refGrid.Tag = gEnumBookingControlRule.DepositRelease Or _
                    refGrid.Tag = gEnumBookingControlRule.WalkInAvailableCapacity Or _
                    refGrid.Tag = gEnumBookingControlRule.CheckOutRelease Or _
                    refGrid.Tag = gEnumBookingControlRule.WalkInWalkInCapacity) AndAlso intSTRCnt = refGrid.Cols - 1 Then
                    Select Case CInt(AppState.DefaultViewMode / 7)
                        Case 1, 2, 5
                            intColWidth = intColWidth - 3
                        Case 3
                            intColWidth = intColWidth - 8
                        Case 4
                            intColWidth = intColWidth - 12
                    End Select
                    refGrid.Column(intSTRCnt).Width = intColWidth
                End If
            Next intSTRCnt

            refGrid.AutoRedraw = True
            refGrid.Refresh()
        Catch ex As Exception
            AppState.HandleError(Me.strModuleName & StringTable.GetString2(5468), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Single-day version of SaveRuleRecords for one type. It applies intTaken to the records found
    ''' for dtDateIn; then, under the licence flag and for types other than 1, it sends a one-day
    ''' rule request. Errors are reported with the last SQL text and swallowed, and nothing is
    ''' returned to the caller.
    ''' </summary>
    Public Sub SaveBookingRow(ByVal intBookingTypeID As Integer, ByVal intResId As Integer, ByVal intCnrType As Integer, ByVal dtDateIn As Date, ByVal intTaken As Integer, ByVal intCheckInId As Integer)
        Dim bln_Booking_allocate_Exist As Boolean
        Dim cmd As SqlClient.SqlDataAdapter
        Dim objCmd As SqlClient.SqlCommand
        Dim dtCnr As DataTable
        Dim intCnr_Cou As Integer
        Dim intCnr_Typ As Integer
        Dim strsql As String = ""

        bln_Booking_allocate_Exist = False

        Try
            Dim intCnr_raw As Integer
            Dim objAvail As CrsRequestService
            Dim strD_Cap As String

            ' Same baseline flag as SaveRuleRecords: True when intTaken is 0 for types 1, 2, 3, 5,
            ' 6 and 8, or 1 for types 4 and 7.
            Select Case intBookingTypeID
                Case 1, 2, 3
                    If intTaken = 0 Then bln_Booking_allocate_Exist = True
                Case 4, 7
                    If intTaken = 1 Then bln_Booking_allocate_Exist = True
                Case 5, 6, 8
                    If intTaken = 0 Then bln_Booking_allocate_Exist = True
            End Select

            ' And binds before Or. The first query applies only under the licence flag, for types
            ' other than 1, 2 and 4, when the flag is off or the type ID is outside 3, 4 and 5.
            If AppState.IsCrsLicensed And intCnrType <> 1 And intCnrType <> 2 And intCnrType <> 4 And _
                (Not bln_Booking_allocate_Exist Or bln_Booking_allocate_Exist And intBookingTypeID <> 3 And intBookingTypeID <> 4 And intBookingTypeID <> 5) Then
                strsql = StringTable.GetString2(5472)
            Else
                strsql = StringTable.GetString2(5476)
            End If

            cmd = New SqlClient.SqlDataAdapter()
            cmd.SelectCommand = New SqlClient.SqlCommand(strsql, AppState.DbConnection)
            With cmd.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(5480), intResId)
                .Parameters.AddWithValue(StringTable.GetString2(5484), intBookingTypeID)
                .Parameters.AddWithValue(StringTable.GetString2(5488), intCnrType)
                .Parameters.AddWithValue(StringTable.GetString2(5492), DateFormatting.FormatDate(CStr(dtDateIn), False, True, True))
            End With

            dtCnr = New DataTable
            cmd.Fill(dtCnr)
            For intCnr_raw = 0 To dtCnr.Rows.Count - 1

                intCheckInId = CInt(dtCnr.Rows(intCnr_raw)(StringTable.GetString2(5496)))
                intCnr_Cou = CInt(dtCnr.Rows(intCnr_raw)(StringTable.GetString2(5500)))
                intCnr_Typ = CInt(dtCnr.Rows(intCnr_raw)(StringTable.GetString2(5504)))

                ' Same split as SaveRuleRecords: non-positive types bind the count and check-in
                ' ID, while positive types are appended to the statement text.
                If intCnr_Typ <= 0 Then
                    strsql = StringTable.GetString2(5508)
                Else
                    strsql = StringTable.GetString2(5512) & CStr(intCnr_Typ)
                End If

                objCmd = New SqlClient.SqlCommand
                With objCmd
                    .Parameters.Clear()

                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strsql

                    .Parameters.AddWithValue(StringTable.GetString2(5516), intTaken)
                    If intCnr_Typ <= 0 Then
                        .Parameters.AddWithValue(StringTable.GetString2(5520), intCnr_Cou)
                        .Parameters.AddWithValue(StringTable.GetString2(5524), intCheckInId)
                    End If

                    .ExecuteNonQuery()
                End With
            Next intCnr_raw

            If AppState.IsCrsLicensed And intCnrType <> 1 Then
                objAvail = New CrsRequestService()
                strD_Cap = CStr(BuildRuleCode(intCnrType, CStr(intResId)))

                ' The request flag, 0 or 1, follows the same clause that chose the query; types 2
                ' and 4 always send 1.
                If (Not bln_Booking_allocate_Exist Or bln_Booking_allocate_Exist And intBookingTypeID <> 3 And intBookingTypeID <> 4 And intBookingTypeID <> 5) And _
                    intCnrType <> 2 And intCnrType <> 4 Then
                    objAvail.RequestBookingControlRules(dtDateIn, dtDateIn, intResId, intBookingTypeID, 0, "", strD_Cap)
                Else
                    objAvail.RequestBookingControlRules(dtDateIn, dtDateIn, intResId, intBookingTypeID, 1, "", strD_Cap)
                End If
                objAvail = Nothing
            End If

        Catch ex As Exception
            AppState.HandleError(Me.strModuleName & StringTable.GetString2(5528), ex.Message, strsql)
        Finally
            objCmd = Nothing
            cmd = Nothing
            dtCnr = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Commits an edit when the user leaves a cell of a numeric grid (product types 4 to 8): it
    ''' validates, checks conflicts, saves, then updates the cell's colour and the day header.
    ''' Checkbox grids only record the cell being entered. sender is typed Object, so member calls
    ''' bind at run time.
    ''' </summary>
    Public Sub OnLeaveCell(ByVal sender As Object, ByVal e As FlexCell.Grid.LeaveCellEventArgs)
        Dim dtDate As Date
        Dim intDayCount As Integer
        Dim intProduct As Integer
        Dim intTaken As Integer
        Dim intBookingTypeID As Integer
        Dim strMessage As String
        Dim strSql As String = ""
        Dim intMergeCount As Integer

        strMessage = ""

        Try
            intProduct = CInt(sender.Tag)

            If intProduct = 4 Or intProduct = 5 Or intProduct = 6 Or intProduct = 7 Or intProduct = 8 Then

                mintSelRow = e.Row
                mintSelCol = e.Col

                ' Columns 0 and 1, the header rows 0 to 2 and locked cells (past days locked by
                ' FillCalendarCells) are never saved.
                If mintSelCol < 2 Or mintSelRow < 3 Or sender.Cell(mintSelRow, mintSelCol).Locked = True Then
                    Exit Sub
                End If

                ' Val reads the leading number, so 5 and 05 both match a Tag of 5. An unchanged
                ' value is rewritten from the Tag, and nothing is saved.
                If CInt(Val(sender.Cell(mintSelRow, mintSelCol).Text)) = CInt(Val(sender.Cell(mintSelRow, mintSelCol).Tag)) Then
                    sender.Cell(mintSelRow, mintSelCol).Text = sender.Cell(mintSelRow, mintSelCol).Tag
                    Exit Sub
                End If

                ' Types 4 and 7 accept 1 to 999 and the others 0 to 999, judged by length and Val.
                ' Text with no leading number reads as 0, so it is rejected for types 4 and 7 but
                ' accepted as 0 elsewhere when it is at most three characters long. Rejected text
                ' is reset to the committed Tag.
                If intProduct = 4 Or intProduct = 7 Then
                    If Len(sender.Cell(mintSelRow, mintSelCol).Text) > 3 Or Val(sender.Cell(mintSelRow, mintSelCol).Text) <= 0 Then
                        zaldetiaMsgBox.Show(StringTable.GetString2(5592), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        sender.Cell(mintSelRow, mintSelCol).Text = sender.Cell(mintSelRow, mintSelCol).Tag
                        Exit Sub
                    End If
                Else
                    If Len(sender.Cell(mintSelRow, mintSelCol).Text) > 3 Or Val(sender.Cell(mintSelRow, mintSelCol).Text) < 0 Then
                        zaldetiaMsgBox.Show(StringTable.GetString2(5628), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        sender.Cell(mintSelRow, mintSelCol).Text = sender.Cell(mintSelRow, mintSelCol).Tag
                        Exit Sub
                    End If
                End If

                ' A positive count in the item column's Tag moves the lookup up by that count
                ' minus one, to the row that holds the resource Tag.
                If CInt(sender.Cell(mintSelRow, GridAxis.ItemColumn).Tag) > 0 Then
                    intMergeCount = CInt(sender.Cell(mintSelRow, GridAxis.ItemColumn).Tag) - 1
                    intBookingTypeID = CInt(sender.Cell(mintSelRow - intMergeCount, GridAxis.ResourceColumn).Tag)
                Else
                    intBookingTypeID = CInt(sender.Cell(mintSelRow, GridAxis.ResourceColumn).Tag)
                End If

                intDayCount = CInt(sender.Cell(mintSelRow, GridAxis.ItemColumn).Tag)

                ' The column's row-0 date key goes through FormatDate with its first flag True,
                ' then through CDate, to give the edited day.
                dtDate = CDate(DateFormatting.FormatDate(CStr(sender.Cell(0, mintSelCol).Tag), True, True, True))

                intTaken = CInt(Val(sender.Cell(mintSelRow, mintSelCol).Text))

                ' Conflict checks run only when the committed value was above 1 for type 4, or
                ' above 0 for types 5 and 6; types 7 and 8 skip them. BuildConflictMessage appends
                ' conflict details to strSql, which the message box shows as its detail text, and
                ' a conflict reverts the cell.
                If intProduct = 4 Then
                    If CInt(Val(sender.Cell(mintSelRow, mintSelCol).Tag)) > 1 Then
                        strSql = StringTable.GetString2(5712)
                        If Not BuildConflictMessage(strSql, dtDate, dtDate, intProduct, intDayCount, intBookingTypeID, intTaken) Then
                            strMessage = StringTable.GetString2(5716)
                            strMessage = strMessage & StringTable.GetString2(5720)
                            strMessage = strMessage & StringTable.GetString2(5724)
                            zaldetiaMsgBox.Show(strMessage, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop, "", strSql)

                            sender.Cell(mintSelRow, mintSelCol).Text = sender.Cell(mintSelRow, mintSelCol).Tag
                            Exit Sub
                        End If
                    End If
                ElseIf intProduct = 5 Then
                    If CInt(Val(sender.Cell(mintSelRow, mintSelCol).Tag)) > 0 Then
                        strSql = StringTable.GetString2(5752)
                        If Not BuildConflictMessage(strSql, dtDate, dtDate, intProduct, intDayCount, intBookingTypeID, intTaken) Then
                            strMessage = StringTable.GetString2(5756)
                            strMessage = strMessage & StringTable.GetString2(5760)
                            strMessage = strMessage & StringTable.GetString2(5764)
                            zaldetiaMsgBox.Show(strMessage, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop, "", strSql)

                            sender.Cell(mintSelRow, mintSelCol).Text = sender.Cell(mintSelRow, mintSelCol).Tag
                            Exit Sub
                        End If
                    End If
                ElseIf intProduct = 6 Then
                    If CInt(Val(sender.Cell(mintSelRow, mintSelCol).Tag)) > 0 Then
                        strSql = StringTable.GetString2(5792)
                        If Not BuildConflictMessage(strSql, dtDate, dtDate, intProduct, intDayCount, intBookingTypeID, intTaken) Then
                            strMessage = StringTable.GetString2(5796)
                            strMessage = strMessage & StringTable.GetString2(5800)
                            strMessage = strMessage & StringTable.GetString2(5804)
                            zaldetiaMsgBox.Show(strMessage, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop, "", strSql)

                            sender.Cell(mintSelRow, mintSelCol).Text = sender.Cell(mintSelRow, mintSelCol).Tag
                            Exit Sub
                        End If
                    End If
                End If

                SaveBookingRow(intProduct, intBookingTypeID, intDayCount, dtDate, intTaken, 1)

                ' Writing the new value to the Tag makes it the baseline for the next comparison
                ' and revert.
                sender.Cell(mintSelRow, mintSelCol).Tag = intTaken
                sender.Cell(mintSelRow, mintSelCol).Text = intTaken

                ' Same greying rule as FillCalendarCells, with black restored for every other
                ' value.
                If intProduct = 4 Or intProduct = 7 Then
                    If intTaken = 1 Then
                        sender.Cell(mintSelRow, mintSelCol).ForeColor = Color.LightGray
                    Else
                        sender.Cell(mintSelRow, mintSelCol).ForeColor = Color.Black
                    End If
                ElseIf intTaken = 0 Then
                    sender.Cell(mintSelRow, mintSelCol).ForeColor = Color.LightGray
                Else
                    sender.Cell(mintSelRow, mintSelCol).ForeColor = Color.Black
                End If

                ' Passing Nothing for the table makes MarkDayStatus query only the edited date and
                ' colour only this column's row-2 cell.
                MarkDayStatus(CType(sender, FlexCell.Grid), intProduct, Nothing, dtDate, mintSelCol)

                sender.Refresh()
                Exit Sub
            End If

            mintSelRow = e.NewRow
            mintSelCol = e.NewCol
        Catch ex As Exception
            AppState.HandleError(Me.strModuleName & StringTable.GetString2(5876), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Paints header cells (rows above FixedRows) with their own back colour and leaves data rows
    ''' to the grid; the brush is disposed right after use.
    ''' </summary>
    Public Sub OnOwnerDrawCell(ByVal sender As Object, ByVal e As FlexCell.Grid.OwnerDrawCellEventArgs)
        Dim a_HeiBrush As System.Drawing.Brush
        Try
            If e.Row < sender.FixedRows Then
                Dim b_Control_Color As Color
                b_Control_Color = sender.Cell(e.Row, e.Col).BackColor

                a_HeiBrush = New System.Drawing.SolidBrush(b_Control_Color)

                e.Graphics.FillRectangle(a_HeiBrush, e.Bounds)

                a_HeiBrush.Dispose()
            End If
        Catch ex As Exception
            AppState.HandleError(Me.strModuleName & StringTable.GetString2(5892), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Asks BookingControlRule whether the proposed change breaks a booking control rule. True
    ''' means stop: either a rule exists and its message has been shown, or the check failed and was
    ''' reported. False means no rule was found.
    ''' </summary>
    Public Function CheckBookingRule(ByVal intChkInId As Integer, _
                                     ByVal intResId As Integer, _
                                     ByVal intBkId As Integer, _
                                     ByVal dtNewChkInDate As Date, _
                                     ByVal dtNewChkOutDate As Date, _
                                     ByVal dtOldChkInDate As Date, _
                                     ByVal dtOldChkOutDate As Date, _
                                     ByVal intUnitTypeId As Integer, _
                                     ByVal intOldUnitTypeId As Integer, _
                                     ByVal strGuid As String, _
                                     ByVal intProcessId As Integer, _
                                     Optional ByVal intProductType As Integer = 1) As Boolean
        Dim objBookingCtlRule As BookingControlRule

        Try
            objBookingCtlRule = New BookingControlRule()
            With objBookingCtlRule
                .DatabaseConnection = AppState.DbConnection
                .CheckInID = intChkInId
                .ResID = intResId
                .BookingID = intBkId
                .NewDateIn = dtNewChkInDate
                .NewDateOut = dtNewChkOutDate
                .OldDateIn = dtOldChkInDate
                .OldDateOut = dtOldChkOutDate
                .UnitTypeId = intUnitTypeId
                .GUID = strGuid
                .OldUnitTypeID = intOldUnitTypeId
                .ProcessID = intProcessId
                .ProductType = intProductType
                If .isBookingControlRuleExist Then
                    zaldetiaMsgBox.Show(.ErrorMessage, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Return True
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(Me.strModuleName & StringTable.GetString2(5896), ex.ToString, "")
            Return True
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Looks for conflicting records on the given dates and returns True when none exist. intCol
    ''' picks which two of types 4, 5 and 6 are searched, always the two other than intCol itself.
    ''' Any other value leaves the command text empty, so execution fails and False is returned.
    ''' Each conflicting row is appended to gp_BookingExist, which is ByRef so the caller receives
    ''' the text.
    ''' </summary>
    Public Function BuildConflictMessage(ByRef gp_BookingExist As String, ByVal dtDateFrom As Date, ByVal dtDateTo As Date, ByVal intCol As Integer, ByVal intProduct As Integer, ByVal intBookingTypeID As Integer, ByVal intBookingTaken As Integer) As Boolean
        Dim strSql As String = ""
        Dim strCTemp As String = ""
        Dim strRitem As String = ""
        Dim strCTemp1 As String = ""
        Dim blnTemp As Boolean = True
        Dim objCmd As SqlClient.SqlCommand = Nothing
        Dim dr As SqlClient.SqlDataReader = Nothing

        Try
            strCTemp = StringTable.GetString2(5900)
            ' A positive intProduct adds a filter to each of the three query fragments and binds
            ' one extra parameter below; the fragments and the parameter list must change
            ' together.
            If intProduct > 0 Then
                strCTemp = strCTemp & StringTable.GetString2(5904)
            End If

            strRitem = StringTable.GetString2(5908)
            If intProduct > 0 Then
                strRitem = strRitem & StringTable.GetString2(5912)
            End If

            strCTemp1 = StringTable.GetString2(5916)
            If intProduct > 0 Then
                strCTemp1 = strCTemp1 & StringTable.GetString2(5920)
            End If

            If intCol = 4 Then
                strRitem = strRitem & StringTable.GetString2(5924)
                strSql = strRitem & StringTable.GetString2(5928) & strCTemp1
            ElseIf intCol = 5 Then
                strCTemp = strCTemp & StringTable.GetString2(5932)
                strSql = strCTemp & StringTable.GetString2(5936) & strCTemp1
            ElseIf intCol = 6 Then
                strSql = strCTemp & StringTable.GetString2(5940) & strRitem
            End If
            objCmd = New SqlClient.SqlCommand
            With objCmd
                .Parameters.Clear()
                .CommandText = strSql
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(StringTable.GetString2(5944), intBookingTypeID)
                .Parameters.AddWithValue(StringTable.GetString2(5948), DateFormatting.FormatDate(CStr(dtDateFrom), False, True, True))
                .Parameters.AddWithValue(StringTable.GetString2(5952), DateFormatting.FormatDate(CStr(dtDateTo), False, True, True))

                If intProduct > 0 Then
                    .Parameters.AddWithValue(StringTable.GetString2(5956), intProduct)
                End If

                ' Example: intCol 5 binds 6 and 4, the two types other than 5.
                If intCol = 4 Then
                    .Parameters.AddWithValue(StringTable.GetString2(5960), 6)
                    .Parameters.AddWithValue(StringTable.GetString2(5964), 5)
                ElseIf intCol = 5 Then
                    .Parameters.AddWithValue(StringTable.GetString2(5968), 6)
                    .Parameters.AddWithValue(StringTable.GetString2(5972), 4)
                ElseIf intCol = 6 Then
                    .Parameters.AddWithValue(StringTable.GetString2(5976), 4)
                    .Parameters.AddWithValue(StringTable.GetString2(5980), 5)
                End If

                .Parameters.AddWithValue(StringTable.GetString2(5984), intBookingTaken)

                dr = .ExecuteReader

            End With

            ' Any returned row means a conflict, so blnTemp becomes False. Each row adds a date
            ' formatted with AppState.aaba, a second field and a type-specific text for 4, 5 or 6,
            ' separated by ten spaces.
            If dr.HasRows Then
                blnTemp = False

                While dr.Read
                    gp_BookingExist = gp_BookingExist & Format(dr(StringTable.GetString2(5988)), AppState.aaba) & Space(10)
                    gp_BookingExist = gp_BookingExist & dr(StringTable.GetString2(5992)) & Space(10)
                    If CInt(dr(StringTable.GetString2(5996))) = 4 Then
                        gp_BookingExist = gp_BookingExist & StringTable.GetString2(6000)
                    ElseIf CInt(dr(StringTable.GetString2(6004))) = 5 Then
                        gp_BookingExist = gp_BookingExist & StringTable.GetString2(6008)
                    ElseIf CInt(dr(StringTable.GetString2(6012))) = 6 Then
                        gp_BookingExist = gp_BookingExist & StringTable.GetString2(6016)
                    End If
                    gp_BookingExist = gp_BookingExist & StringTable.GetString2(6020)
                End While
            End If
            dr.Close()
            Return blnTemp
        Catch ex As SqlClient.SqlException
            AppState.HandleError(Me.strModuleName & StringTable.GetString2(6024), ex.Message, strSql)
            Return False
        Catch ex As Exception
            AppState.HandleError(Me.strModuleName & StringTable.GetString2(6028), ex.Message, "")
            Return False
        Finally
            If Not IsNothing(dr) Then
                If Not dr.IsClosed Then
                    dr.Close()
                End If
                dr = Nothing
            End If

            If Not IsNothing(objCmd) Then
                objCmd.Parameters.Clear()
                objCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds a rule code from a template string taken from the string table. A query built around
    ''' strBookingRemarks returns a flag string. At each position where that string and
    ''' AppSettings.abes both hold their marker, and the number for that position maps to intProduct
    ''' through BookingControlRule.getProductID, the template's character at that 1-based position
    ''' is replaced. Returns an empty string after reporting an error.
    ''' </summary>
    Public Function BuildRuleCode(ByVal intProduct As Integer, ByVal strBookingRemarks As String) As Object
        Dim intDeptNo As Integer
        Dim strcheckDepart As String
        Dim strIT_idx As String
        Dim strBookingItem As String = ""
        Dim intDepartCount As Integer

        strcheckDepart = ""
        strIT_idx = StringTable.GetString2(6032)

        Try
            strBookingItem = StringTable.GetString2(6036) & strBookingRemarks & StringTable.GetString2(6040)
            strcheckDepart = DatabaseModule.QueryString(strBookingItem)
            ' Walks the flag string one 1-based character at a time, testing the same position of
            ' AppSettings.abes.
            For intDepartCount = 1 To Len(strcheckDepart)
                If Mid(strcheckDepart, intDepartCount, 1) = StringTable.GetString2(6044) And Mid(AppSettings.abes, intDepartCount, 1) = StringTable.GetString2(6048) Then
                    Select Case intDepartCount
                        Case 1
                            intDeptNo = 1
                        Case 2
                            intDeptNo = 2
                        Case 3
                            intDeptNo = 3
                        Case 4
                            intDeptNo = 4
                        Case 5
                            intDeptNo = 5
                        Case 6
                            intDeptNo = 6
                        Case 9
                            intDeptNo = 9
                        Case 10
                            intDeptNo = 10
                        Case 11
                            intDeptNo = 11
                        Case 12
                            intDeptNo = 12
                    End Select

                    If intProduct = BookingControlRule.getProductID(intDeptNo) Then
                        ' Replaces one character: the first intDeptNo - 1 characters, then the
                        ' marker, then everything after position intDeptNo. Example: intDeptNo 3
                        ' keeps characters 1 and 2, inserts the marker and keeps character 4
                        ' onward. A template shorter than intDeptNo throws, and the method returns
                        ' an empty string.
                        strIT_idx = strIT_idx.Substring(0, intDeptNo - 1) & StringTable.GetString2(6052) & strIT_idx.Substring(intDeptNo, strIT_idx.Length - strIT_idx.Substring(0, intDeptNo).Length)
                    End If
                End If
            Next
            Return strIT_idx
        Catch ex As Exception
            AppState.HandleError(Me.strModuleName & StringTable.GetString2(6056), ex.Message, strBookingItem)
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' The summary row is shown only when the scalar query's numeric value exceeds 1. Any other
    ''' value, or a failed query once it has been reported, yields False, the Boolean default.
    ''' </summary>
    Private Function shouldShowTotalRow() As Boolean
        Dim strStrDate As String = ""
        Try
            strStrDate = StringTable.GetString2(6060)
            If Val(DatabaseModule.QueryString(strStrDate)) > 1 Then
                Return True
            End If
            shouldShowTotalRow = False
        Catch ex As Exception
            AppState.HandleError(Me.strModuleName & StringTable.GetString2(6064), ex.Message, strStrDate)
        End Try
    End Function

    ''' <summary>
    ''' Colours row-2 header cells green where a day holds a value off its type's baseline: non-zero
    ''' for types 1, 2, 3, 5, 6 and 8, anything but 1 for types 4 and 7. Given a table, it checks
    ''' every day column and only ever sets green. Given Nothing, it queries the single date
    ''' dtTodayDate and sets column intCol green or blue. Without the licence flag it does nothing.
    ''' </summary>
    Public Sub MarkDayStatus(ByVal sender As FlexCell.Grid, ByVal intProductType As Integer, ByVal dtData As DataTable, Optional ByVal dtTodayDate As Date = Nothing, Optional ByVal intCol As Integer = 0)
        If AppState.IsCrsLicensed = False Then
            Exit Sub
        End If

        Dim blnBorrow As Boolean = False
        Dim objCmd As SqlClient.SqlDataAdapter
        Dim drRow As DataRow
        Dim dtDate As Date
        Dim dt As DataTable
        Dim intItemType As Integer
        Dim strSql As String = ""

        Try
            If dtData IsNot Nothing Then
                For intDayCol As Integer = 3 To sender.Cols - 1
                    dtDate = CDate(DateFormatting.FormatDate(sender.Cell(0, intDayCol).Tag, True, True, True))
                    blnBorrow = False

                    ' The filter stays on the table's default view after the method returns;
                    ' ToTable copies only the filtered rows for the loop.
                    dtData.DefaultView.RowFilter = StringTable.GetString2(6068) & DateFormatting.FormatDate(CStr(dtDate), False, True, True)

                    dt = dtData.DefaultView.ToTable

                    For intRow As Integer = 0 To dt.Rows.Count - 1
                        drRow = dt.Rows(intRow)
                        Select Case intProductType
                            Case 1, 2, 3
                                ' Row values are Objects, so the comparison binds at run time; the
                                ' first off-baseline row is enough to mark the day.
                                If drRow(StringTable.GetString2(6072)) <> 0 Then
                                    blnBorrow = True
                                    Exit For
                                End If
                            Case 4, 7
                                If drRow(StringTable.GetString2(6076)) <> 1 Then
                                    blnBorrow = True
                                    Exit For
                                End If
                            Case 5, 6, 8
                                If drRow(StringTable.GetString2(6080)) <> 0 Then
                                    blnBorrow = True
                                    Exit For
                                End If
                        End Select
                    Next intRow

                    If blnBorrow Then
                        sender.Cell(2, intDayCol).ForeColor = Color.Green
                    End If
                Next intDayCol
                ' Batch mode ends here; the query path below serves a single column.
                Exit Sub
            End If

            strSql = StringTable.GetString2(6084)
            objCmd = New SqlClient.SqlDataAdapter()
            objCmd.SelectCommand = New SqlClient.SqlCommand(strSql, AppState.DbConnection)

            With objCmd.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(6088), DateFormatting.FormatDate(CStr(dtTodayDate), False, True, True))
                .Parameters.AddWithValue(StringTable.GetString2(6092), intProductType)
            End With

            dt = New DataTable
            objCmd.Fill(dt)
            blnBorrow = False

            ' Stops at the first row off its type's baseline.
            For intRow As Integer = 0 To dt.Rows.Count - 1
                intItemType = CInt(dt.Rows(intRow)(StringTable.GetString2(6096)))

                Select Case intProductType
                    Case 1, 2, 3
                        If intItemType <> 0 Then
                            blnBorrow = True
                            Exit For
                        End If
                    Case 4, 7
                        If intItemType <> 1 Then
                            blnBorrow = True
                            Exit For
                        End If
                    Case 5, 6, 8
                        If intItemType <> 0 Then
                            blnBorrow = True
                            Exit For
                        End If
                End Select
            Next intRow

            ' Unlike the batch path, this path also sets blue, so a day that has returned to its
            ' baseline loses the green.
            If blnBorrow Then
                sender.Cell(2, intCol).ForeColor = Color.Green
            Else
                sender.Cell(2, intCol).ForeColor = Color.Blue
            End If
        Catch ex As Exception
            AppState.HandleError(Me.strModuleName & StringTable.GetString2(6100), ex.Message, "")
        Finally
            dt = Nothing
        End Try

    End Sub
#End Region
End Class
