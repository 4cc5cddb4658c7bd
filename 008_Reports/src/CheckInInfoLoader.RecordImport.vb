' Copies rows from a named source into other tables, fills a checkbox grid, writes log rows and
' resolves ids. Each method uses the shared AppState.DbConnection and reads its SQL text from the
' string table. ImportRecords keeps an outer reader open while it runs a lookup query and a write
' for each row. PopulateGrid runs one combined query, then checks three group counts to decide
' which header rows get a checkbox. WriteLogEntry runs RunNonQuery first unless it is in date-only
' mode. Every method logs failures through AppState.HandleError and does not rethrow them.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries.Enumerations

Partial Public Class CheckInInfoLoader

    ''' <summary>
    ''' For each row that source returns, looks up an id with a second query and then writes that id
    ''' and one column of the row. source is joined into the query text as it is, not passed as a
    ''' parameter.
    ''' </summary>
    Public Sub ImportRecords(ByVal source As String, ByVal defaultCount As Integer, ByVal ids() As Integer)
        Dim readCommand As SqlClient.SqlCommand = Nothing
        Dim countCommand As SqlClient.SqlCommand
        Dim countReader As SqlClient.SqlDataReader
        Dim values As Dictionary(Of String, String)
        Dim reader As SqlClient.SqlDataReader = Nothing
        countCommand = Nothing
        countReader = Nothing
        Dim newId As Integer
        Dim sql As String
        Try
            values = New Dictionary(Of String, String)
            ' The source name sits between two fixed fragments, so it must be usable directly
            ' inside the statement text.
            sql = ResourceStrings.StringTable.GetString2(98784) & source & ResourceStrings.StringTable.GetString2(98788)
            readCommand = New SqlClient.SqlCommand
            With readCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                reader = .ExecuteReader
            End With
            If reader.HasRows Then
                ' One command object is reused for every outer row. The Parameters.Clear below
                ' stops a second AddWithValue with the same name from piling up.
                countCommand = New SqlClient.SqlCommand
                Do While reader.Read
                    ' AdultCount is a member of the class, not an argument. When it is positive it
                    ' overrides defaultCount. For example, AdultCount 0 and defaultCount 2 takes
                    ' the Else branch with "2". The two branches join their fragments in different
                    ' orders, so they are not the same query with a different number.
                    If (AdultCount > 0) Then
                        sql = ResourceStrings.StringTable.GetString2(98792) & CStr(AdultCount) & ResourceStrings.StringTable.GetString2(98796) & ResourceStrings.StringTable.GetString2(98800) & reader(ResourceStrings.StringTable.GetString2(98804)) & ResourceStrings.StringTable.GetString2(98808) & ResourceStrings.StringTable.GetString2(98812) & ResourceStrings.StringTable.GetString2(98816) & ResourceStrings.StringTable.GetString2(98820)
                    Else
                        sql = ResourceStrings.StringTable.GetString2(98824) & CStr(defaultCount) & ResourceStrings.StringTable.GetString2(98828) & ResourceStrings.StringTable.GetString2(98832) & ResourceStrings.StringTable.GetString2(98836) & reader(ResourceStrings.StringTable.GetString2(98840)) & ResourceStrings.StringTable.GetString2(98844) & ResourceStrings.StringTable.GetString2(98848)
                    End If
                    With countCommand
                        .Parameters.Clear()
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        .Connection = AppState.DbConnection
                        ' The lookup is keyed on a value from the current outer row, passed as a
                        ' parameter.
                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(98852), reader(ResourceStrings.StringTable.GetString2(98856)))
                        countReader = .ExecuteReader
                    End With
                    ' If the lookup returns several rows, only the last one's value survives. If
                    ' it returns none, newId keeps the value from the previous outer row, or 0 on
                    ' the first row.
                    If countReader.HasRows Then
                        Do While countReader.Read
                            newId = CInt(countReader(ResourceStrings.StringTable.GetString2(98860)))
                        Loop
                    End If
                    ' This reader is closed before the write and before the next ExecuteReader on
                    ' countCommand.
                    countReader.Close()
                    ' newId and source are joined into the write statement. The row's value goes
                    ' in as a parameter below.
                    sql = ResourceStrings.StringTable.GetString2(98864) & CStr(newId) & ResourceStrings.StringTable.GetString2(98868) & source & ResourceStrings.StringTable.GetString2(98872)
                    values.Clear()
                    ' CStr on a DBNull column throws. The Catch then ends the whole loop, and rows
                    ' already written stay written.
                    values.Add(ResourceStrings.StringTable.GetString2(98876), CStr(reader(ResourceStrings.StringTable.GetString2(98880))))
                    DatabaseModule.ExecuteNonQueryWithParameters(sql, values)
                Loop
            End If
        Catch ex As Exception
            ' ex.ToString() passes the stack trace to the log, not just the message.
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString2(98884), ex.ToString(), "")
        Finally
            ' Both readers are closed here whether the loop finished or failed part way.
            If Not reader Is Nothing Then
                If Not reader.IsClosed Then reader.Close()
            End If
            If (Not readCommand Is Nothing) Then
                readCommand.Parameters.Clear()
                readCommand = Nothing
            End If
            If Not countReader Is Nothing Then
                If Not countReader.IsClosed Then countReader.Close()
            End If
            If (Not countCommand Is Nothing) Then
                countCommand.Parameters.Clear()
                countCommand = Nothing
            End If
            values = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch. It has six columns, and only the description (2) and
    ''' checkbox (3) columns are visible. Each visible row is either a bold header row or an
    ''' indented child row. The grid's own members are changed; the ByRef reference itself is never
    ''' reassigned.
    ''' </summary>
    Public Sub PopulateGrid(ByRef grid As KryptonDataGridView, ByVal code As String)
        Dim hasFirstGroup As Boolean
        Dim hasSecondGroup As Boolean
        Dim hasThirdGroup As Boolean
        Dim checkCell As KryptonDataGridViewCheckBoxCell
        Dim adapter As SqlClient.SqlDataAdapter
        Dim table As New DataTable
        Dim rowIndex As Integer
        Dim lastFrequency As Integer
        Dim sql As String = ""
        hasFirstGroup = False
        hasSecondGroup = False
        hasThirdGroup = False
        adapter = New SqlClient.SqlDataAdapter
        Try
            ' Single quotes in code are doubled because code is joined into quoted literals in all
            ' four fragments below.
            code = Replace(code, "'", "''")
            ' The query is built from four fragments, each with its own fixed number pair (0/0,
            ' 1/1, 1/2) or the single 3. The result is read only by column position 0–5, so the
            ' column order of every fragment must match.
            sql = (ResourceStrings.StringTable.GetString2(98888) & AppState.ExportFileName & ResourceStrings.StringTable.GetString2(98892) & 0 & ResourceStrings.StringTable.GetString2(98896) & 0 & ResourceStrings.StringTable.GetString2(98900) & code & ResourceStrings.StringTable.GetString2(98904))
            sql = (sql & ResourceStrings.StringTable.GetString2(98908))
            sql = (sql & ResourceStrings.StringTable.GetString2(98912) & AppState.CodeTitle & ResourceStrings.StringTable.GetString2(98916) & 1 & ResourceStrings.StringTable.GetString2(98920) & 1 & ResourceStrings.StringTable.GetString2(98924) & code & ResourceStrings.StringTable.GetString2(98928))
            sql = (sql & ResourceStrings.StringTable.GetString2(98932))
            sql = (sql & ResourceStrings.StringTable.GetString2(98936) & AppState.CodeKey & ResourceStrings.StringTable.GetString2(98940) & 1 & ResourceStrings.StringTable.GetString2(98944) & 2 & ResourceStrings.StringTable.GetString2(98948) & code & ResourceStrings.StringTable.GetString2(98952))
            sql = (sql & ResourceStrings.StringTable.GetString2(98956))
            sql = (sql & ResourceStrings.StringTable.GetString2(98960) & code & ResourceStrings.StringTable.GetString2(98964) & 3 & ResourceStrings.StringTable.GetString2(98968))
            adapter = New SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
            adapter.Fill(table)
            ' Each count for code with group 0, 1 and 2 sets a flag. A flag that stays False lets
            ' the matching header row (-1, -2, -3) get a checkbox at the check below.
            If DatabaseModule.QueryInt(ResourceStrings.StringTable.GetString2(98972), ResourceStrings.StringTable.GetString2(98976) & code & ResourceStrings.StringTable.GetString2(98980) & 0 & "") > 0 Then hasFirstGroup = True
            If DatabaseModule.QueryInt(ResourceStrings.StringTable.GetString2(98984), ResourceStrings.StringTable.GetString2(98988) & code & ResourceStrings.StringTable.GetString2(98992) & 1 & "") > 0 Then hasSecondGroup = True
            If DatabaseModule.QueryInt(ResourceStrings.StringTable.GetString2(98996), ResourceStrings.StringTable.GetString2(99000) & code & ResourceStrings.StringTable.GetString2(99004) & 2 & "") > 0 Then hasThirdGroup = True
            With grid
                .Columns.Clear()
                .Rows.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .BackgroundColor = Color.White
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .Columns.Add(ResourceStrings.StringTable.GetString2(99008), ResourceStrings.StringTable.GetString2(99012))
                .Columns.Add(ResourceStrings.StringTable.GetString2(99016), ResourceStrings.StringTable.GetString2(99020))
                .Columns.Add(ResourceStrings.StringTable.GetString2(99024), MessageCatalog.GetText(96, ResourceStrings.StringTable.GetString2(99028)))
                .Columns.Add(ResourceStrings.StringTable.GetString2(99032), ResourceStrings.StringTable.GetString2(99036))
                .Columns.Add(ResourceStrings.StringTable.GetString2(99040), ResourceStrings.StringTable.GetString2(99044))
                .Columns.Add(ResourceStrings.StringTable.GetString2(99048), ResourceStrings.StringTable.GetString2(99052))
                ' Columns 0, 1, 4 and 5 are hidden but keep the row's ids, level and frequency so
                ' code can read them back by index.
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(4).Visible = False
                .Columns(5).Visible = False
                With .Columns(2)
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .ReadOnly = True
                End With
                With .Columns(3)
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With
                ' rowIndex starts at 0 and rises by one each pass, so it always equals index. Both
                ' names point at the same row of the grid and of table.
                For index As Integer = 0 To table.Rows.Count - 1
                    .Rows.Add()
                    ' A negative value in column 1 marks a header row, which is shown in bold and
                    ' cannot be edited. A value of 0 is neither header nor child.
                    If table.Rows(index)(1) < 0 Then
                        .Rows(rowIndex).Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Rows(rowIndex).Cells(2).Style.Font = New Font(.Font, FontStyle.Bold)
                        .Rows(rowIndex).Cells(2).Value = table.Rows(index)(2)
                        .Rows(rowIndex).Cells(2).ReadOnly = True
                    End If
                    .Rows(rowIndex).Cells(1).Value = table.Rows(index)(1)
                    .Rows(rowIndex).Cells(0).Value = table.Rows(index)(0)
                    .Rows(rowIndex).Cells(4).Value = table.Rows(index)(4)
                    .Rows(rowIndex).Cells(5).Value = table.Rows(index)(5)
                    ' The three frequency branches do the same thing. A positive column 1 gets ten
                    ' leading spaces as an indent, and any other value is shown as is. A frequency
                    ' outside these three leaves header text as set above and child text empty.
                    If table.Rows(index)(5) = gEnumTaxFrequency.Annual Then
                        If table.Rows(index)(1) > 0 Then
                            .Rows(rowIndex).Cells(2).Value = Space(10) & table.Rows(index)(2)
                        Else
                            .Rows(rowIndex).Cells(2).Value = table.Rows(index)(2)
                        End If
                    ElseIf table.Rows(index)(5) = gEnumTaxFrequency.Terminal Then
                        If table.Rows(index)(1) > 0 Then
                            .Rows(rowIndex).Cells(2).Value = Space(10) & table.Rows(index)(2)
                        Else
                            .Rows(rowIndex).Cells(2).Value = table.Rows(index)(2)
                        End If
                    ElseIf table.Rows(index)(5) = gEnumTaxFrequency.Periodic Then
                        If table.Rows(index)(1) > 0 Then
                            .Rows(rowIndex).Cells(2).Value = Space(10) & table.Rows(index)(2)
                        Else
                            .Rows(rowIndex).Cells(2).Value = table.Rows(index)(2)
                        End If
                    End If
                    checkCell = New KryptonDataGridViewCheckBoxCell
                    checkCell.Value = False
                    ' Only child rows, and headers whose group has no rows, get a real checkbox
                    ' holding column 3. For example, column 1 = -2 with hasSecondGroup False gets
                    ' a checkbox. With it True, the cell stays plain and read-only.
                    If table.Rows(index)(1) > 0 Or ((table.Rows(rowIndex).Item(1) = -1 And Not hasFirstGroup) Or (table.Rows(rowIndex).Item(1) = -2 And Not hasSecondGroup) Or (table.Rows(rowIndex).Item(1) = -3 And Not hasThirdGroup)) Then
                        .Rows(rowIndex).Cells(3) = checkCell
                        .Rows(rowIndex).Cells(3).Value = table.Rows(index)(3)
                    Else
                        .Rows(rowIndex).Cells(3).ReadOnly = True
                    End If
                    rowIndex += 1
                    If table.Rows.Count - 1 > index Then
                        lastFrequency = CInt(table.Rows(index)(5))
                    End If
                Next
                ' The checkbox column is fixed narrow. The description column takes the width that
                ' the helper reports as left over.
                .Columns(3).Width = 30
                .Columns(2).Width = SalesHelpers.CalculateGridRemainingWidth(grid, 2, 9)
            End With
        Catch ex As Exception
            ' Only the message is logged. A failure part way leaves the grid with the columns and
            ' rows added so far.
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString2(99056), ex.Message, "")
        Finally
            adapter = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Writes one log statement, chosen in this order: date-only mode, then entryId, groupId,
    ''' typeId, and a fallback when all three are 0 or less. key is passed as a parameter in every
    ''' branch. For example, entryId 0, groupId 5 and typeId 7 picks the groupId branch with "5".
    ''' </summary>
    Public Sub WriteLogEntry(ByVal entryId As Integer, ByVal groupId As Integer, ByVal typeId As Integer, ByVal entryDate As Date, ByVal key As String, Optional ByVal useDateOnly As Boolean = False)
        Dim frmStudCourseAttd As String = ""
        Dim trmStudCourseAttd As String = ""
        Dim yearStudCourseAttd As Dictionary(Of String, String) = Nothing
        Try
            yearStudCourseAttd = New Dictionary(Of String, String)
            ' RunNonQuery runs in every non-date branch, the fallback included, before the chosen
            ' statement is built. Its errors are logged inside it, so this method carries on
            ' either way.
            If Not useDateOnly Then RunNonQuery(key)
            If useDateOnly = True Then
                frmStudCourseAttd = ResourceStrings.StringTable.GetString2(99060)
                With yearStudCourseAttd
                    .Clear()
                    .Add(ResourceStrings.StringTable.GetString2(99064), key)
                    ' The Integer 3 is converted to the string "3" when added to this string
                    ' dictionary.
                    .Add(ResourceStrings.StringTable.GetString2(99068), 3)
                    .Add(ResourceStrings.StringTable.GetString2(99072), DateFormatting.FormatDate(CStr(entryDate), False, True, True))
                End With
            Else
                If entryId > 0 Then
                    frmStudCourseAttd = ResourceStrings.StringTable.GetString2(99076)
                    With yearStudCourseAttd
                        .Clear()
                        .Add(ResourceStrings.StringTable.GetString2(99080), key)
                        .Add(ResourceStrings.StringTable.GetString2(99084), CStr(entryId))
                    End With
                ElseIf groupId > 0 Then
                    frmStudCourseAttd = ResourceStrings.StringTable.GetString2(99088)
                    With yearStudCourseAttd
                        .Clear()
                        .Add(ResourceStrings.StringTable.GetString2(99092), key)
                        .Add(ResourceStrings.StringTable.GetString2(99096), CStr(groupId))
                    End With
                ElseIf typeId > 0 Then
                    frmStudCourseAttd = ResourceStrings.StringTable.GetString2(99100)
                    With yearStudCourseAttd
                        .Clear()
                        .Add(ResourceStrings.StringTable.GetString2(99104), key)
                        .Add(ResourceStrings.StringTable.GetString2(99108), CStr(typeId))
                    End With
                Else
                    ' The fallback reads a stored date string and keeps whichever is earlier, that
                    ' one or entryDate. The comparison is on strings, so it gives date order only
                    ' if FormatDate's output sorts like dates.
                    trmStudCourseAttd = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(99112))
                    If DateFormatting.FormatDate(CStr(entryDate), False, True, True) < trmStudCourseAttd Then _
                        trmStudCourseAttd = DateFormatting.FormatDate(CStr(entryDate), False, True, True)
                    frmStudCourseAttd = ResourceStrings.StringTable.GetString2(99116)
                    ' In this branch key is also joined into the text three times with its quotes
                    ' doubled, besides being passed as a parameter.
                    frmStudCourseAttd = (frmStudCourseAttd & ResourceStrings.StringTable.GetString2(99120) & Replace(key, "'", "''") & ResourceStrings.StringTable.GetString2(99124))
                    frmStudCourseAttd = (frmStudCourseAttd & ResourceStrings.StringTable.GetString2(99128) & Replace(key, "'", "''") & ResourceStrings.StringTable.GetString2(99132))
                    frmStudCourseAttd = (frmStudCourseAttd & ResourceStrings.StringTable.GetString2(99136) & Replace(key, "'", "''") & ResourceStrings.StringTable.GetString2(99140))
                    With yearStudCourseAttd
                        .Clear()
                        .Add(ResourceStrings.StringTable.GetString2(99144), key)
                        .Add(ResourceStrings.StringTable.GetString2(99148), 3)
                        .Add(ResourceStrings.StringTable.GetString2(99152), trmStudCourseAttd)
                    End With
                End If
            End If
            ' Runs whichever statement and parameter set the branches above chose.
            DatabaseModule.ExecuteNonQueryWithParameters(frmStudCourseAttd, yearStudCourseAttd)
        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString2(99156), ex.Message, "")
        Finally
            ' The dictionary is created first thing in the Try, so it is not Nothing here unless
            ' that New itself failed.
            yearStudCourseAttd.Clear()
            yearStudCourseAttd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs one fixed parameterized statement keyed by key. Errors are logged, not thrown, so
    ''' callers cannot tell whether it ran.
    ''' </summary>
    Public Sub RunNonQuery(ByVal key As String)
        Dim command As SqlClient.SqlCommand
        Dim sql As String = ""
        command = Nothing
        Try
            sql = ResourceStrings.StringTable.GetString2(99160)
            command = New SqlClient.SqlCommand
            With command
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(99164), key)
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString2(99168), ex.Message, "")
        Finally
            If Not command Is Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Always runs a first statement with key joined in, its quotes doubled. A second statement
    ''' then runs only when target is not empty.
    ''' </summary>
    Public Sub SaveRecord(ByVal target As String, ByVal key As String)
        Dim sql As String = ""
        Dim command As New SqlClient.SqlCommand
        Try
            sql = ResourceStrings.StringTable.GetString2(99172) & Replace(key, "'", "''") & ResourceStrings.StringTable.GetString2(99176)
            DatabaseModule.ExecuteCommand(sql)
            ' Exit Sub inside the Try still runs the Finally. If target is Nothing, .Length throws
            ' and the general Catch logs it.
            If target.Length <= 0 Then Exit Sub
            ' target is appended to the statement text. key and a fixed string from the table are
            ' passed as parameters.
            sql = (ResourceStrings.StringTable.GetString2(99180) & target & "")
            With command
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(99184), key)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(99188), ResourceStrings.StringTable.GetString2(99192))
                .ExecuteNonQuery()
            End With
        Catch sqlEx As SqlClient.SqlException
            ' SQL errors are logged with _logPrefix. Any other error is logged with the object's
            ' ToString() and the method name instead.
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString2(99196), sqlEx.Message, "")
        Catch ex As Exception
            AppState.HandleError(ToString() & ResourceStrings.StringTable.GetString2(99200) _
                          & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ex.Message, "")
        Finally
            command.Parameters.Clear()
            command = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 for an empty value without querying. It also returns 0 when the query finds no
    ''' row, because the function then ends without a Return and gives an Integer's default.
    ''' </summary>
    Public Function LookupId(ByVal id As Integer, ByVal value As String) As Integer
        Dim sql As String = ""
        Dim command As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing
        If value = "" Then Return 0
        Try
            ' id and the quote-doubled value are joined into the text. Only the first row is read.
            sql = (ResourceStrings.StringTable.GetString2(99204) & id & ResourceStrings.StringTable.GetString2(99208) & Replace(value, "'", "''") & ResourceStrings.StringTable.GetString2(99212))
            command = New SqlClient.SqlCommand
            With command
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandText = sql
                .CommandType = CommandType.Text
                reader = .ExecuteReader
            End With
            If reader.HasRows Then
                reader.Read()
                ' The value is read before the Finally closes the reader. A DBNull here makes CInt
                ' throw, and the Catch returns 0.
                Return CInt(reader(ResourceStrings.StringTable.GetString2(99216)))
            End If
        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString2(99220), ex.ToString(), "")
            Return 0
        Finally
            If IsNothing(reader) = False Then
                reader.Close()
                command = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Two scalar queries in a row. The first turns id and onDate into an amount, and the second
    ''' turns that amount into the returned whole number.
    ''' </summary>
    Public Function ComputeRoundedValue(ByVal id As Integer, ByVal onDate As Date) As Integer
        Dim amount As Double
        Dim values As Dictionary(Of String, String)
        Dim result As Integer
        Dim sql As String = ""
        Try
            values = New Dictionary(Of String, String)
            sql = (ResourceStrings.StringTable.GetString2(99224) & CStr(id) & ResourceStrings.StringTable.GetString2(99228))
            values.Add(ResourceStrings.StringTable.GetString2(99232), DateFormatting.FormatDate(CStr(onDate), False, True, True))
            ' Val reads only the leading numeric part of the text and gives 0 for empty or
            ' non-numeric results, so a missing row is treated as amount 0.
            amount = Val(DatabaseModule.ExecuteScalarString(sql, values))
            sql = (ResourceStrings.StringTable.GetString2(99236) & CStr(id) & ResourceStrings.StringTable.GetString2(99240))
            values.Clear()
            values.Add(ResourceStrings.StringTable.GetString2(99244), CStr(amount))
            ' CInt rounds halves to the nearest even number, so 2.5 gives 2 and 3.5 gives 4. A
            ' value beyond the Integer range throws, and the Catch returns 0.
            result = CInt(Val(DatabaseModule.ExecuteScalarString(sql, values)))
            Return result
        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString2(99248), ex.ToString(), "")
            Return 0
        End Try
    End Function

End Class
