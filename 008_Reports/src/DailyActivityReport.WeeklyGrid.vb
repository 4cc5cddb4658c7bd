' Loads one week of per-project values into a FlexCell grid and saves single edited cells back
' through the shared AppState.DbConnection. LoadGrid2 puts one row per project, plus extra rows
' chosen by characters of AppState.MySetting. It tags column 0 with the project code and column 1
' with a row type from 1 to 6, then copies each data cell's text into its Tag. SaveCellValue2
' depends on those tags: it compares Text with Tag to spot an edit, uses the row type to pick its
' statement fragments, and walks back to the project's first row to find the project code. It then
' writes a log row and, for is_type 1, runs an update through ExecuteCommand followed by
' WriteLogEntries. Failures are reported through AppState.HandleError with _errorPrefix instead of
' being thrown.
Imports FlexCell
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class DailyActivityReport

    ''' <summary>
    ''' Runs one parameterised text command on the shared connection with a 120-second timeout. Each
    ''' dictionary key becomes a parameter name and its entry becomes the value. Returns True once
    ''' ExecuteNonQuery finishes and False after the error has been reported, so callers must check
    ''' the result to notice a failure.
    ''' </summary>
    Public Function ExecuteCommand(ByVal sqlExc As String, ByVal dicParameter As Dictionary(Of String, String)) As Boolean
        Dim cmd As SqlClient.SqlCommand = Nothing
        Try
            cmd = New SqlClient.SqlCommand
            With cmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandTimeout = 120
                .CommandText = sqlExc
                ' AddWithValue infers the type from the value, so every parameter is sent as a
                ' string and any conversion is left to the statement.
                For Each key As String In dicParameter.Keys
                    .Parameters.AddWithValue(key, dicParameter.Item(key))
                Next
                Dim I As Integer = CInt(Val(.ExecuteNonQuery))
            End With
            ExecuteCommand = True
        Catch ex As Exception
            ' The exception is reported and not rethrown, so the caller only sees the False
            ' result.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(21280), ex.Message, "")
            ExecuteCommand = False
        Finally
            cmd.Parameters.Clear()
            cmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads a set of rows, each carrying seven ids. For every row where at least one of the first
    ''' six ids is non-zero, it inserts a log entry built from the entry time, a second timestamp,
    ''' AppState.ClientModuleId, sText, ProjectCodeID and that row's item id. is_Blogging selects
    ''' which of two statements is used for every insert in the call.
    ''' </summary>
    Private Sub WriteLogEntries(ByVal sText As String, ByVal ProjectCodeID As Integer, Optional is_Blogging As Boolean = False)
        Dim cmd As SqlClient.SqlCommand
        Dim dtr As SqlDataReader
        Dim dicParameter As Dictionary(Of String, String)
        Dim at_timeUpdate As Date
        Dim I_md_w_center_id, I_ul_tr_w_rate_id, I_bu_id, I_re_id, I_sm_id, I_item_id, I_lc_id As Integer
        Dim sqlExec As String = ""
        cmd = Nothing
        dtr = Nothing
        Dim tCurrentDate As Date

        ' The entry time is the reference date plus the current time. With ShowParameters set, the
        ' time is formatted with ShortTimePattern and then shifted by ApplyTimeOffset.
        If AppSettings.ShowParameters Then
            ' The reference date, a separator and the current time are joined and parsed by CDate,
            ' so the joined text must parse under the current culture. For example, the reference
            ' day plus 14:35 becomes that day at 14:35, whatever today's date is.
            tCurrentDate = CDate(AppState.ReferenceDate & Resources2.StringTable.GetString2(21284) & Format(Now, AppState.ShortTimePattern))
            tCurrentDate = AppState.ApplyTimeOffset(tCurrentDate)
            at_timeUpdate = tCurrentDate
        Else
            at_timeUpdate = CDate(AppState.ReferenceDate & Resources2.StringTable.GetString2(21288) & Date.Now.ToShortTimeString)
        End If

        Dim bck_at_time As Date
        Try
            ' The reader stays open for the whole loop, and each qualifying row issues its own
            ' insert before the next Read.
            sqlExec = Resources2.StringTable.GetString2(21292)
            cmd = New SqlClient.SqlCommand
            With cmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = sqlExec
                dtr = .ExecuteReader
            End With
            If dtr.HasRows Then
                While dtr.Read = True
                    I_ul_tr_w_rate_id = CInt(dtr(Resources2.StringTable.GetString2(21296)))
                    I_md_w_center_id = CInt(dtr(Resources2.StringTable.GetString2(21300)))
                    I_lc_id = CInt(dtr(Resources2.StringTable.GetString2(21304)))
                    I_bu_id = CInt(dtr(Resources2.StringTable.GetString2(21308)))
                    I_sm_id = CInt(dtr(Resources2.StringTable.GetString2(21312)))
                    I_re_id = CInt(dtr(Resources2.StringTable.GetString2(21316)))
                    I_item_id = CInt(dtr(Resources2.StringTable.GetString2(21320)))
                    ' The item id is not part of this test: a row whose six other ids are all zero
                    ' is skipped even if its item id is, say, 7.
                    If I_ul_tr_w_rate_id <> 0 Or I_md_w_center_id <> 0 Or I_lc_id <> 0 Or _
                    I_bu_id <> 0 Or I_sm_id <> 0 Or I_re_id <> 0 Then
                        If is_Blogging = False Then
                            sqlExec = Resources2.StringTable.GetString2(21324)
                        Else
                            sqlExec = Resources2.StringTable.GetString2(21328)
                        End If
                        dicParameter = New Dictionary(Of String, String)
                        ' Start and end of the range are the same instant, the entry time worked
                        ' out above.
                        dicParameter.Add(Resources2.StringTable.GetString2(21332), DateFormatting.FormatDateRange(at_timeUpdate, at_timeUpdate))
                        If AppSettings.ShowParameters Then
                            ' This second timestamp uses today's real date rather than
                            ' AppState.ReferenceDate, so it differs from the first one whenever
                            ' the reference date is not today.
                            bck_at_time = CDate(Now.Date & Resources2.StringTable.GetString2(21336) & Format(Now, AppState.ShortTimePattern))
                            bck_at_time = AppState.ApplyTimeOffset(bck_at_time)
                            dicParameter.Add(Resources2.StringTable.GetString2(21340), DateFormatting.FormatDateRange(bck_at_time, bck_at_time))
                        Else
                            dicParameter.Add(Resources2.StringTable.GetString2(21344), DateFormatting.FormatDateRange(Date.Now, Date.Now))
                        End If
                        dicParameter.Add(Resources2.StringTable.GetString2(21348), CStr(AppState.ClientModuleId))
                        dicParameter.Add(Resources2.StringTable.GetString2(21352), sText)
                        dicParameter.Add(Resources2.StringTable.GetString2(21356), CStr(ProjectCodeID))
                        dicParameter.Add(Resources2.StringTable.GetString2(21360), CStr(I_item_id))
                        DatabaseModule.ExecuteNonQueryWithParameters(sqlExec, dicParameter)
                    End If
                End While
            End If
            dtr.Close()
        Catch ex As Exception
            ' Errors, including any from a single insert, end the loop, so rows after the failing
            ' one get no log entry.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(21364), ex.Message, "")
        Finally
            If dtr IsNot Nothing Then
                dtr.Close()
            End If
            dtr = Nothing
            cmd = Nothing
            dicParameter = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds pGrid for the days from _date up to, but not including, endofweekdate. It loads the
    ''' project list and that week's values for ID, adds the rows and their tags, merges each
    ''' project's label cells, then applies locking and colours from LoadColumnFlags,
    ''' AppState.CodeSource and AppState.EditRateGridRight.
    ''' </summary>
    Public Sub LoadGrid2(ByRef pGrid As Grid, ByVal ID As Integer, ByVal _date As DateTime, ByVal endofweekdate As DateTime)
        Dim arr(1) As Object
        Dim adp As SqlClient.SqlDataAdapter
        Dim dr As DataRow
        Dim currentDate As Date
        Dim dtbl, dtblProject As DataTable
        Dim intCount, I_RowCount, currentRow, projectcode As Integer
        Dim pkArr(1) As DataColumn
        Dim strMon, strTue, strThu, strFri, strSat As String
        Dim sqlstr As String = ""
        strMon = ""
        strTue = ""
        Dim strWed As String = ""
        strThu = ""
        strFri = ""
        strSat = ""
        intCount = 0
        I_RowCount = 0

        ' Painting of the grid window is frozen until LockWindowUpdate(0) at the end. Together
        ' with AutoRedraw off, this keeps the rebuild from being drawn row by row.
        LockWindowUpdate(CLng(pGrid.Handle))

        Dim I, pc_total, r, itype As Integer
        Dim node As TreeNode2
        Try
            With pGrid
                .AutoRedraw = False
                .Locked = False
                .Range(0, 0, .Rows - 1, .Cols - 1).ClearAll()
                .BorderStyle = BorderStyleEnum.None
                .AllowUserResizing = ResizeEnum.Rows
                sqlstr = Resources2.StringTable.GetString2(21368)
                dtblProject = New DataTable
                adp = New SqlClient.SqlDataAdapter(sqlstr, AppState.DbConnection)
                adp.Fill(dtblProject)
                ' _helper is rebuilt here: one leading child node, then one node per project, each
                ' holding a single child created from CountMarkers(). Its layout therefore follows
                ' the project rows loaded just above.
                _activeDepth = 1
                _helper = New TreeNode2
                _helper.GetChildren().AddNode()
                For I = 0 To dtblProject.Rows.Count - 1
                    node = _helper.GetChildren().AddNode()
                    intCount = CountMarkers()
                    node.GetChildren().AddNode(intCount)
                    node = Nothing
                Next
                ' BuildHeader fills the header rows. Later code reads row 0's Tag in each data
                ' column as that column's date.
                BuildHeader(pGrid, _date, endofweekdate)

                sqlstr = Resources2.StringTable.GetString2(21372)
                dtbl = New DataTable
                adp = New SqlClient.SqlDataAdapter()
                adp.SelectCommand = New SqlClient.SqlCommand(sqlstr, AppState.DbConnection)
                With adp.SelectCommand
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(21376), DateFormatting.FormatDate(CStr(_date), False, True, True))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(21380), DateFormatting.FormatDate(CStr(endofweekdate), False, True, True))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(21384), ID)
                End With
                adp.Fill(dtbl)
                ' The two-column primary key lets Rows.Find take arr as (project code, formatted
                ' date). arr(1) is formatted with the same FormatDate options as the query
                ' parameters so that the lookup values match.
                pkArr(0) = dtbl.Columns(Resources2.StringTable.GetString2(21388))
                pkArr(1) = dtbl.Columns(Resources2.StringTable.GetString2(21392))
                dtbl.PrimaryKey = pkArr
                ' Rows 0 and 1 stay as the header, so project rows start at row 2.
                .Rows = 2
                currentRow = 2
                For I = 0 To dtblProject.Rows.Count - 1
                    projectcode = CInt(dtblProject.Rows(I)(Resources2.StringTable.GetString2(21396)))

                    arr(0) = projectcode
                    ' Each of the six strings starts from its own string-table prefix and gains
                    ' one formatted segment per day that has a data row. A day with no row adds
                    ' nothing to any of them.
                    strMon = Resources2.StringTable.GetString2(21400)
                    strTue = Resources2.StringTable.GetString2(21404)
                    strWed = Resources2.StringTable.GetString2(21408)
                    strThu = Resources2.StringTable.GetString2(21412)
                    strFri = Resources2.StringTable.GetString2(21416)
                    strSat = Resources2.StringTable.GetString2(21420)
                    currentDate = _date
                    ' The end date is exclusive: a start and an end seven days apart give seven
                    ' passes.
                    While currentDate < endofweekdate
                        arr(1) = DateFormatting.FormatDate(CStr(currentDate), False, True, True)
                        dr = dtbl.Rows.Find(arr)
                        If Not dr Is Nothing Then
                            strMon &= Resources2.StringTable.GetString2(21424) & Format(Val(dr(Resources2.StringTable.GetString2(21428))), Resources2.StringTable.GetString2(21432))
                            strTue &= Resources2.StringTable.GetString2(21436) & Format(Val(dr(Resources2.StringTable.GetString2(21440))), Resources2.StringTable.GetString2(21444))
                            strWed &= Resources2.StringTable.GetString2(21448) & Format(Val(dr(Resources2.StringTable.GetString2(21452))), Resources2.StringTable.GetString2(21456))
                            strThu &= Resources2.StringTable.GetString2(21460) & Format(Val(dr(Resources2.StringTable.GetString2(21464))), Resources2.StringTable.GetString2(21468))
                            strFri &= Resources2.StringTable.GetString2(21472) & Format(Val(dr(Resources2.StringTable.GetString2(21476))), Resources2.StringTable.GetString2(21480))
                            strSat &= Resources2.StringTable.GetString2(21484) & Format(Val(dr(Resources2.StringTable.GetString2(21488))), Resources2.StringTable.GetString2(21492))
                        End If
                        currentDate = currentDate.AddDays(1)
                    End While
                    ' The first string is always added as the project's first row. The others are
                    ' added only for positions 1 to 5 of AppState.MySetting whose character
                    ' matches, in position order, and later positions add nothing. For example,
                    ' matches at positions 2 and 4 add the strWed and strFri rows, so the project
                    ' takes three rows.
                    pGrid.AddItem(strMon, True)
                    For d As Integer = 1 To Len(AppState.MySetting)
                        If Mid(AppState.MySetting, d, 1) = Resources2.StringTable.GetString2(21496) Then
                            Select Case d
                                Case 1
                                    pGrid.AddItem(strTue, True)
                                Case 2
                                    pGrid.AddItem(strWed, True)
                                Case 3
                                    pGrid.AddItem(strThu, True)
                                Case 4
                                    pGrid.AddItem(strFri, True)
                                Case 5
                                    pGrid.AddItem(strSat, True)
                            End Select
                        End If
                    Next

                    ' Label, alignment, colour and project code go on the project's first row
                    ' only. Later rows get the code from the loop below.
                    .Cell(currentRow, 0).Text = CStr(dtblProject.Rows(I)(Resources2.StringTable.GetString2(21500)))
                    .Cell(currentRow, 0).Alignment = 10
                    If AppState.blnCoreCFFlag Then
                        ' With AppState.blnCoreCFFlag set, the project row supplies the colour as
                        ' an ARGB integer.
                        .Cell(currentRow, 0).ForeColor = Color.FromArgb(CInt(dtblProject.Rows(I)(Resources2.StringTable.GetString2(21504))))
                    Else
                        .Cell(currentRow, 0).ForeColor = AppState.ColorHighlight
                    End If
                    .Cell(currentRow, 0).Tag = CStr(projectcode)
                    ' Row type 1 marks the first row. Extra rows get type d + 1 (2 to 6).
                    ' SaveCellValue2 and the _columnFlags lookup both read this type.
                    .Cell(currentRow, 1).Tag = CStr(1)
                    I_RowCount = 1
                    ' This walk mirrors the AddItem loop, so each extra row is tagged with the
                    ' type of the string it received, as long as both comparisons pick the same
                    ' positions.
                    For c As Integer = 1 To Len(AppState.MySetting)
                        If Mid(AppState.MySetting, c, 1) = Resources2.StringTable.GetString2(21508) Then
                            .Cell(currentRow + I_RowCount, 0).Tag = CStr(projectcode)
                            Select Case c
                                Case 1
                                    .Cell(currentRow + I_RowCount, 1).Tag = CStr(2)
                                Case 2
                                    .Cell(currentRow + I_RowCount, 1).Tag = CStr(3)
                                Case 3
                                    .Cell(currentRow + I_RowCount, 1).Tag = CStr(4)
                                Case 4
                                    .Cell(currentRow + I_RowCount, 1).Tag = CStr(5)
                                Case 5
                                    .Cell(currentRow + I_RowCount, 1).Tag = CStr(6)
                            End Select
                            I_RowCount += 1
                        End If
                    Next
                    ' Moves to the project's next free row. With three rows used from row 2, the
                    ' next project starts at row 5.
                    currentRow += I_RowCount
                    I_RowCount = 0
                Next

                ' Copies each data cell's text into its Tag as the value last loaded.
                ' SaveCellValue2 skips a cell whose text still equals this Tag. The project code
                ' and row-type tags in columns 0 and 1 survive only while both columns lie below
                ' FixedCols.
                For r = .FixedRows To .Rows - 1
                    For c As Integer = .FixedCols To .Cols - 1
                        .Cell(r, c).Tag = .Cell(r, c).Text
                    Next
                Next

                'to merge all same initial num until last row
                For I = 2 To .Rows - 1
                    projectcode = CInt(.Cell(I, 0).Tag)
                    pc_total = I
                    r = pc_total
                    Do While projectcode = CDbl(.Cell(I, 0).Tag)
                        I = I + 1
                        r = r + 1
                        If I >= .Rows Then Exit Do
                    Loop
                    r = r - 1
                    .Range(pc_total, 0, r, 0).Merge()
                    ' The merged range's first cell is tagged with the project code again after
                    ' Merge.
                    .Cell(pc_total, 0).Tag = CStr(projectcode)
                    I = I - 1
                Next

                FitColumnWidths(pGrid)
                ' LoadColumnFlags(ID) fills _columnFlags, which is indexed by row type. Rows of a
                ' flagged type are shown in blue and locked from column 2 onward.
                LoadColumnFlags(ID)
                For inrow As Integer = 2 To .Rows - 1
                    itype = CInt(.Cell(inrow, 1).Tag)
                    If _columnFlags(itype) Then
                        For incol As Integer = 2 To .Cols - 1
                            .Cell(inrow, incol).ForeColor = Color.Blue
                            .Cell(inrow, incol).Locked = True
                        Next
                    End If
                Next
                ' change colour for weekend
                If AppState.IsSidebarVisible Then
                    For inrow As Integer = .FixedRows To .Rows - 1
                        ' Only rows whose type is not flagged are recoloured here. Weekday returns
                        ' 1 for Sunday, so subtracting 1 gives a zero-based index into
                        ' AppState.CodeSource for each column's header date.
                        itype = CInt(.Cell(inrow, 1).Tag)
                        If Not _columnFlags(itype) Then
                            For incol As Integer = .FixedCols To .Cols - 1
                                If CStr(AppState.CodeSource(Weekday(CDate(DateFormatting.FormatDate(.Cell(0, incol).Tag, True, True, True))) - 1)) = Resources2.StringTable.GetString2(21512) Then
                                    .Cell(inrow, incol).ForeColor = AppState.AlertForeColor
                                End If
                            Next
                        End If
                    Next
                End If

                ' An EditRateGridRight of 0 makes the whole grid read-only and disables the main
                ' form's button.
                If AppState.EditRateGridRight = 0 Then
                    .Locked = True
                    My.Forms.TapeChartForm.btnMicroUnitRangeRate.Enabled = ButtonEnabled.False
                Else
                    .Locked = False
                    My.Forms.TapeChartForm.btnMicroUnitRangeRate.Enabled = ButtonEnabled.True
                End If

            End With

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(21516), ex.Message, "")
        Finally
            ' Redraw is switched back on in Finally, so the grid is painted even after an error.
            pGrid.AutoRedraw = True
            pGrid.Refresh()
            adp = Nothing
            dtbl = Nothing
            dtblProject = Nothing
            dr = Nothing
            pkArr = Nothing
        End Try
        ' Stays outside Try because the Catch swallows the exception, so the window lock is always
        ' released.
        LockWindowUpdate(0)
    End Sub

    ''' <summary>
    ''' Saves one edited cell. It derives the row type, the project code and the column date from
    ''' the tags set by LoadGrid2, then writes a log row with is_type. When is_type is 1, it also
    ''' runs the main update and adds log entries.
    ''' </summary>
    Public Sub SaveCellValue2(ByVal grid As Grid, ByVal is_type As Integer, ByVal rowindex As Integer, ByVal colindex As Integer)
        Dim total_min As Double
        Dim dicParameter As Dictionary(Of String, String)
        Dim at_time As Date
        Dim startIndex As Integer
        Dim merge_starting_text, current_date_ForAuditing As String
        Dim strSQL As String = ""
        Dim vl_total_min As String
        Dim sqlExc As String = ""
        merge_starting_text = ""
        vl_total_min = ""

        Dim tCurrentDate As Date
        If AppSettings.ShowParameters Then
            tCurrentDate = CDate(AppState.ReferenceDate & Resources2.StringTable.GetString2(21520) & Format(Now, AppState.ShortTimePattern))
            tCurrentDate = AppState.ApplyTimeOffset(tCurrentDate)
            at_time = tCurrentDate
        Else
            at_time = CDate(AppState.ReferenceDate & Resources2.StringTable.GetString2(21524) & Date.Now.ToShortTimeString)
        End If

        Dim intCol, I As Integer
        Dim bck_at_time As Date
        Dim dicUpdateParameter As Dictionary(Of String, String)
        Try
            ' Compares with Val, so "5" and "5.0" count as unchanged. The Tag is not updated after
            ' a save here.
            If Val(grid.Cell(rowindex, colindex).Text) = Val(grid.Cell(rowindex, colindex).Tag) Then Exit Sub
            ' The column's date comes from the header Tag in row 0 and is used both as a parameter
            ' and as the log text.
            current_date_ForAuditing = grid.Cell(0, colindex).Tag
            total_min = Val(grid.Cell(rowindex, colindex).Text)
            Dim class_type As Double = Val(grid.Cell(rowindex, 1).Tag)

            ' The row type selects three string-table fragments used to build the statements
            ' below. A type outside 1 to 6 leaves all three empty.
            If class_type = 1 Then
                sqlExc = Resources2.StringTable.GetString2(21528)
                merge_starting_text = Resources2.StringTable.GetString2(21532)
                vl_total_min = Resources2.StringTable.GetString2(21536)
            ElseIf class_type = 2 Then
                sqlExc = Resources2.StringTable.GetString2(21540)
                merge_starting_text = Resources2.StringTable.GetString2(21544)
                vl_total_min = Resources2.StringTable.GetString2(21548)
            ElseIf class_type = 3 Then
                sqlExc = Resources2.StringTable.GetString2(21552)
                merge_starting_text = Resources2.StringTable.GetString2(21556)
                vl_total_min = Resources2.StringTable.GetString2(21560)
            ElseIf class_type = 4 Then
                sqlExc = Resources2.StringTable.GetString2(21564)
                merge_starting_text = Resources2.StringTable.GetString2(21568)
                vl_total_min = Resources2.StringTable.GetString2(21572)
            ElseIf class_type = 5 Then
                sqlExc = Resources2.StringTable.GetString2(21576)
                merge_starting_text = Resources2.StringTable.GetString2(21580)
                vl_total_min = Resources2.StringTable.GetString2(21584)
            ElseIf class_type = 6 Then
                sqlExc = Resources2.StringTable.GetString2(21588)
                merge_starting_text = Resources2.StringTable.GetString2(21592)
                vl_total_min = Resources2.StringTable.GetString2(21596)
            End If

            If AppState.MySetting.Contains(Resources2.StringTable.GetString2(21600)) And _
             Not Val(grid.Cell(rowindex, 1).Tag) = 1 Then
                'to calculate how many columns are to be come from the initial column
                intCol = 1
                For I = 0 To Len(AppState.MySetting) - 1
                    If I + 2 <= Val(grid.Cell(rowindex, 1).Tag) And _
                     AppState.MySetting(I) = Resources2.StringTable.GetString2(21604) Then
                        intCol += 1
                    End If
                Next
                startIndex = CInt(Val(grid.Cell(rowindex - intCol + 1, 0).Tag))
            Else
                ' This fallback treats row types as consecutive rows. Type 3 at row 7 reads its
                ' code from row 5.
                startIndex = CInt(Val(grid.Cell(CInt(rowindex - Val(grid.Cell(rowindex, 1).Tag) + 1), 0).Tag))
            End If

            '=======================================LOG WRITING=================================='
            Dim sql_total_min As String = total_min.ToString(System.Globalization.CultureInfo.InvariantCulture)
            ' The total is placed directly into the statement text in invariant form, so 7.5 stays
            ' "7.5" under any locale. The other values are passed as parameters.
            strSQL = Resources2.StringTable.GetString2(21608) & sqlExc & Resources2.StringTable.GetString2(21612) & sql_total_min & Resources2.StringTable.GetString2(21616)

            ' Same parameter shape as WriteLogEntries: entry time, second timestamp,
            ' AppState.ClientModuleId, the column date, the project code and is_type.
            dicParameter = New Dictionary(Of String, String)
            dicParameter.Add(Resources2.StringTable.GetString2(21620), DateFormatting.FormatDateRange(at_time, at_time))
            If AppSettings.ShowParameters Then
                bck_at_time = CDate(Now.Date & Resources2.StringTable.GetString2(21624) & Format(Now, AppState.ShortTimePattern))
                bck_at_time = AppState.ApplyTimeOffset(bck_at_time)
                dicParameter.Add(Resources2.StringTable.GetString2(21628), DateFormatting.FormatDateRange(bck_at_time, bck_at_time))
            Else
                dicParameter.Add(Resources2.StringTable.GetString2(21632), DateFormatting.FormatDateRange(Date.Now, Date.Now))
            End If
            dicParameter.Add(Resources2.StringTable.GetString2(21636), CStr(AppState.ClientModuleId))
            dicParameter.Add(Resources2.StringTable.GetString2(21640), current_date_ForAuditing)
            dicParameter.Add(Resources2.StringTable.GetString2(21644), CStr(startIndex))
            dicParameter.Add(Resources2.StringTable.GetString2(21648), CStr(is_type))
            DatabaseModule.ExecuteNonQueryWithParameters(strSQL, dicParameter)
            '=======================================LOG WRITING=================================='
            If is_type = 1 Then
                ' The update text is assembled from the row type's fragments and the invariant
                ' total, repeated several times. Only the date and the project code are passed as
                ' parameters.
                strSQL = Resources2.StringTable.GetString2(21652) & sqlExc & Resources2.StringTable.GetString2(21656) & merge_starting_text & _
                    Resources2.StringTable.GetString2(21660) & sqlExc & Resources2.StringTable.GetString2(21664) & vl_total_min & _
                    Resources2.StringTable.GetString2(21668) & sql_total_min & Resources2.StringTable.GetString2(21672) & merge_starting_text & _
                    Resources2.StringTable.GetString2(21676) & sql_total_min & Resources2.StringTable.GetString2(21680) & merge_starting_text & _
                    Resources2.StringTable.GetString2(21684) & sql_total_min & Resources2.StringTable.GetString2(21688) & sql_total_min & _
                    Resources2.StringTable.GetString2(21692) & merge_starting_text & Resources2.StringTable.GetString2(21696) & sql_total_min & _
                    Resources2.StringTable.GetString2(21700) & sql_total_min & Resources2.StringTable.GetString2(21704) & merge_starting_text & _
                    Resources2.StringTable.GetString2(21708) & sql_total_min & Resources2.StringTable.GetString2(21712) & merge_starting_text & _
                    Resources2.StringTable.GetString2(21716)
                strSQL &= Resources2.StringTable.GetString2(21720)
                dicUpdateParameter = New Dictionary(Of String, String)
                dicUpdateParameter.Clear()
                dicUpdateParameter.Add(Resources2.StringTable.GetString2(21724), current_date_ForAuditing)
                dicUpdateParameter.Add(Resources2.StringTable.GetString2(21728), CStr(startIndex))
                ' ExecuteCommand's result is not checked. WriteLogEntries runs next with
                ' is_Blogging True, the column date as its text and the project code.
                ExecuteCommand(strSQL, dicUpdateParameter)
                dicUpdateParameter.Clear()
                WriteLogEntries(current_date_ForAuditing, startIndex, True)
            End If
        Catch ex As Exception
            ' Any failure in lookup, logging or update is reported here and the method returns
            ' normally.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(21732), ex.Message, "")
        End Try
    End Sub
End Class
