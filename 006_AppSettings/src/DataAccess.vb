' Runs SQL against one shared SQL Server connection and turns the results into booleans, scalars,
' dictionaries and bound WinForms controls. Most methods reuse GlobalState.DatabaseCommand and
' GlobalState.DatabaseReader, so each one sets its own command text, type and connection. In
' Finally they close the shared reader or clear the parameters, because a connection serves one
' open reader at a time and leftover parameters would go out with the next statement. The
' WithParams methods instead build their own SqlCommand from a dictionary of parameter names and
' string values, which ListParameters can extend with list items. Most failures are logged through
' GlobalState.LogError and turned into a fallback return value, and RollbackTransaction undoes an
' open transaction and detaches it from the shared command.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries
Imports App.Localization


Module DataAccess

#Region " Compare Data "

    ''' <summary>
    ''' Returns True whenever the statement runs without an exception and discards the affected-row
    ''' count, so an UPDATE that matches no rows still returns True. Parameters are cleared first so
    ''' ones left on the shared command by an earlier call are not sent with this SQL.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal sql As String) As Boolean

        Try
            With GlobalState.DatabaseCommand

                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = GlobalState.DatabaseConnection
                .ExecuteNonQuery()
                ExecuteNonQuery = True

            End With
        Catch ex As SqlException

            GlobalState.LogError(ex.Source, ex.Message, "")
            ExecuteNonQuery = False

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")
            ExecuteNonQuery = False

        Finally

            ' Reset in Finally so the shared command leaves this call as plain text with no
            ' parameters, whether the statement succeeded or failed.
            GlobalState.DatabaseCommand.CommandType = CommandType.Text
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Runs a query with two string parameters and reports only whether it returned any row. The id
    ''' parameter is added only for ids above zero, so the SQL passed must match the parameters
    ''' actually added. Otherwise SQL Server rejects the undeclared name and the error path answers
    ''' True. Errors of any kind return True, so callers see a failed check the same as a found
    ''' record.
    ''' </summary>
    Public Function RecordExists(ByVal sql As String, ByVal firstValue As String, ByVal secondValue As String, ByVal recordId As Integer) As Boolean

        Try

            With GlobalState.DatabaseCommand

                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = GlobalState.DatabaseConnection
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70828), firstValue)
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70832), secondValue)
                If recordId > 0 Then .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70836), recordId)
                ' The reader stays on the shared field. The Finally block still runs after the
                ' Exit Function below, and it closes that reader so the connection can run the
                ' next one.
                GlobalState.DatabaseReader = .ExecuteReader()

                If GlobalState.DatabaseReader.HasRows Then

                    RecordExists = True
                    Exit Function
                Else

                    RecordExists = False
                    Exit Function
                End If
            End With

        Catch ex As SqlException

            GlobalState.LogError(ex.Source, ex.Message, "")
            RecordExists = True

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")
            RecordExists = True

        Finally

            GlobalState.DatabaseCommand.Parameters.Clear()
            GlobalState.DatabaseReader.Close()

        End Try

    End Function

    ''' <summary>
    ''' Same check as the two-string overload, with an integer second value and an optional integer
    ''' third value that is skipped when it is -1. For example, thirdValue = -1 and recordId = 0
    ''' send only the first two parameters, while thirdValue = 3 and recordId = 12 send all four.
    ''' </summary>
    Public Function RecordExists(ByVal sql As String, ByVal firstValue As String, ByVal secondValue As Integer, ByVal thirdValue As Integer, ByVal recordId As Integer) As Boolean

        Try
            With GlobalState.DatabaseCommand

                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = GlobalState.DatabaseConnection
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70840), firstValue)
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70844), secondValue)
                ' Only -1 means no value here, unlike recordId, where any value of zero or less is
                ' skipped.
                If thirdValue <> -1 Then .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70848), thirdValue)
                If recordId > 0 Then .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70852), recordId)
                GlobalState.DatabaseReader = .ExecuteReader()

                If GlobalState.DatabaseReader.HasRows Then

                    RecordExists = True
                    Exit Function

                Else

                    RecordExists = False
                    Exit Function

                End If

            End With

        Catch ex As SqlException

            GlobalState.LogError(ex.Source, ex.Message, "")
            RecordExists = True

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")
            RecordExists = True

        Finally

            GlobalState.DatabaseCommand.Parameters.Clear()
            GlobalState.DatabaseReader.Close()

        End Try

    End Function

    ''' <summary>
    ''' Single-value form of the check: one string parameter, plus the id when it is positive.
    ''' Errors return True like the other overloads.
    ''' </summary>
    Public Function RecordExists(ByVal sql As String, ByVal firstValue As String, ByVal recordId As Integer) As Boolean

        Try
            With GlobalState.DatabaseCommand

                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = GlobalState.DatabaseConnection
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70856), firstValue)
                If recordId > 0 Then .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70860), recordId)
                GlobalState.DatabaseReader = .ExecuteReader()
                If GlobalState.DatabaseReader.HasRows Then

                    RecordExists = True
                    Exit Function

                Else

                    RecordExists = False
                    Exit Function

                End If

            End With

        Catch ex As SqlException

            GlobalState.LogError(ex.Source, ex.Message, "")
            RecordExists = True

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")
            RecordExists = True

        Finally

            GlobalState.DatabaseCommand.Parameters.Clear()
            GlobalState.DatabaseReader.Close()

        End Try

    End Function

    ''' <summary>
    ''' Reads the first column of the first row of a query built by placing fieldName between two
    ''' resolved fragments and appending condition as raw text; an empty condition adds nothing.
    ''' Both strings go into the SQL as written, so callers must pass valid SQL fragments. Returns 0
    ''' both when there are no rows and on any error, so 0 alone does not tell the two apart.
    ''' </summary>
    Public Function GetIntScalar(ByVal fieldName As String, Optional ByVal condition As String = "") As Integer

        Dim query As String = ""

        Try
            With GlobalState.DatabaseCommand

                query = ProcessMemoryHelper.ResolveName(70864) + fieldName + ProcessMemoryHelper.ResolveName(70868) + condition
                .CommandText = query
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text

                ' A reader still open from an earlier call would block ExecuteReader on the same
                ' connection, so it is closed first.
                If Not GlobalState.DatabaseReader.IsClosed() Then GlobalState.DatabaseReader.Close()
                GlobalState.DatabaseReader = .ExecuteReader()

                If GlobalState.DatabaseReader.HasRows() = True Then

                    GlobalState.DatabaseReader.Read()
                    ' Val reads the leading number of the value's text, so 42 gives 42 and text
                    ' with no leading digits gives 0. A fractional result is rounded when assigned
                    ' to the Integer return, so 42.7 gives 43.
                    GetIntScalar = Val(GlobalState.DatabaseReader.Item(0))

                Else

                    GetIntScalar = 0

                End If

            End With

        Catch ex As SqlException

            GlobalState.LogError(ex.Source, ex.Message, "")
            GetIntScalar = 0

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")
            GetIntScalar = 0

        Finally

            GlobalState.DatabaseReader.Close()

        End Try

    End Function

    ''' <summary>
    ''' Returns the first column of the first row converted to String, or an empty string when the
    ''' query returns no rows. The shared reader is closed before the query and again in Finally.
    ''' </summary>
    Public Function GetStringValue(ByVal sql As String) As String

        Try
            With GlobalState.DatabaseCommand

                .CommandText = sql
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text

                If Not GlobalState.DatabaseReader.IsClosed() Then GlobalState.DatabaseReader.Close()
                GlobalState.DatabaseReader = .ExecuteReader()

                If GlobalState.DatabaseReader.HasRows() = True Then

                    GlobalState.DatabaseReader.Read()
                    GetStringValue = GlobalState.DatabaseReader.Item(0)

                Else

                    GetStringValue = ""

                End If
            End With

        Catch ex As SqlException

            GlobalState.LogError(ex.Source, ex.Message, "")
            GetStringValue = 0

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")
            GetStringValue = 0

        Finally

            Call GlobalState.DatabaseReader.Close()

        End Try

    End Function

    ''' <summary>
    ''' Reports only whether the query returned any row; no row is read. The Finally block closes
    ''' the shared reader even after the Exit Function inside the With block. Errors return False
    ''' here, the opposite of RecordExists.
    ''' </summary>
    Public Function HasRows(ByVal sql As String) As Boolean

        Try
            With GlobalState.DatabaseCommand

                .CommandText = sql
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                GlobalState.DatabaseReader = .ExecuteReader()

                If GlobalState.DatabaseReader.HasRows Then

                    HasRows = True
                    Exit Function

                Else
                    HasRows = False
                    Exit Function

                End If
            End With

        Catch ex As SqlException

            GlobalState.LogError(ex.Source, ex.Message, "")
            HasRows = False

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")
            HasRows = False

        Finally

            Call GlobalState.DatabaseReader.Close()

        End Try

    End Function

    ''' <summary>
    ''' Returns the first column of the first row minus one, for example 5 gives 4, and -1 when the
    ''' query returns no rows. An error returns 0, which is also what a stored value of 1 yields.
    ''' </summary>
    Public Function GetLastIndex(ByVal sql As String) As Integer

        Try

            With GlobalState.DatabaseCommand

                .CommandText = sql
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text

                If Not GlobalState.DatabaseReader.IsClosed() Then GlobalState.DatabaseReader.Close()
                GlobalState.DatabaseReader = .ExecuteReader()

                If GlobalState.DatabaseReader.HasRows() = True Then

                    GlobalState.DatabaseReader.Read()
                    ' Same Val conversion as GetIntScalar, so a non-numeric value gives 0 - 1 =
                    ' -1.
                    GetLastIndex = Val(GlobalState.DatabaseReader.Item(0)) - 1

                Else

                    GetLastIndex = -1
                    Exit Function

                End If
            End With

        Catch ex As SqlException

            GlobalState.LogError(ex.Source, ex.Message, "")
            GetLastIndex = 0

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")
            GetLastIndex = 0

        Finally

            Call GlobalState.DatabaseReader.Close()

        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the grid from scratch: it clears the binding and columns, inserts an unbound
    ''' check-box column at index 0, then binds the query result, whose columns follow from index 1.
    ''' The first query column is hidden and every column except the check box is made read-only, so
    ''' ticking rows is the only edit allowed. An error is logged and leaves the grid in whatever
    ''' state it had reached.
    ''' </summary>
    Public Sub FillCheckedGrid(ByVal sql As String, ByRef grid As KryptonDataGridView)

        Dim adapter As New SqlDataAdapter(sql, GlobalState.DatabaseConnection)                     'Data need to be loaded

        Dim gridData As New DataSet
        Dim column As DataGridViewColumn

        Dim targetGrid As KryptonDataGridView

        Try

            targetGrid = grid
            targetGrid.DataSource = Nothing
            targetGrid.Columns.Clear()
            targetGrid.RowHeadersVisible = False
            targetGrid.AllowUserToAddRows = False
            targetGrid.AllowUserToDeleteRows = False
            targetGrid.AllowUserToResizeColumns = True
            targetGrid.AllowUserToResizeRows = False

            targetGrid.ColumnHeadersHeight = 24
            targetGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            targetGrid.BackgroundColor = Color.White
            targetGrid.MultiSelect = False
            targetGrid.GridStyles.StyleColumn = GridStyle.List

            targetGrid.Columns.Insert(0, New KryptonDataGridViewCheckBoxColumn)
            ' Twenty pixels wide and, set below, not resizable, so column 0 stays a narrow tick
            ' column.
            targetGrid.Columns(0).Width = 20

            adapter.Fill(gridData, ProcessMemoryHelper.ResolveName(70872))               'Fill data into DataSet    (Datasets related to SQL server database table)

            ' DataMember picks which DataSet table the grid shows; it has to name the table that
            ' Fill created above.
            targetGrid.DataSource = gridData                   'To display data into datagridview
            targetGrid.DataMember = ProcessMemoryHelper.ResolveName(70876)
            ' Index 1 is the first column from the query, because the check box holds index 0.
            targetGrid.Columns(1).Visible = False          'To hide a specific column

            targetGrid.Columns(0).Resizable = DataGridViewTriState.False



            For Each column In grid.Columns
                If column.Index <> 0 Then column.ReadOnly = True
            Next column

            targetGrid = Nothing

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")

        Finally

            adapter = Nothing
            gridData = Nothing


        End Try

    End Sub

    ''' <summary>
    ''' Despite the name, target is late bound and only needs DataSource, DisplayMember and
    ''' ValueMember, as a ComboBox or ListBox has. It shows the first table of the result with fixed
    ''' display and value column names. GlobalState.IsCustomized is True only while the binding is
    ''' set; it is reset on success, in Catch and in Finally. The log entry carries the final SQL,
    ''' prefixes included.
    ''' </summary>
    Public Sub BindDataGridView(ByVal sql As String, ByVal target As Object, Optional ByVal withFirstPrefix As Boolean = False, Optional ByVal withSecondPrefix As Boolean = False)

        Dim adapter As SqlDataAdapter
        Dim tableData As DataSet

        Try

            If withFirstPrefix = True Then
                sql = ProcessMemoryHelper.ResolveName(70880) + sql
            End If

            ' Each prefix is put in front of the current text, so with both flags the second
            ' prefix ends up first: sql "X" becomes the second prefix, then the first prefix, then
            ' "X".
            If withSecondPrefix = True Then
                sql = ProcessMemoryHelper.ResolveName(70884) + sql
            End If

            adapter = New SqlDataAdapter(sql, GlobalState.DatabaseConnection)         'Data need to be loaded
            tableData = New DataSet

            GlobalState.IsCustomized = True
            adapter.Fill(tableData, ProcessMemoryHelper.ResolveName(70888))
            With target
                .DataSource = tableData.Tables(0)
                .DisplayMember = ProcessMemoryHelper.ResolveName(70900)
                .ValueMember = ProcessMemoryHelper.ResolveName(70908)
            End With
            GlobalState.IsCustomized = False

        Catch ex As Exception

            GlobalState.IsCustomized = False
            GlobalState.LogError(ProcessMemoryHelper.ResolveName(70912), ex.Message, sql)

        Finally

            tableData = Nothing
            GlobalState.IsCustomized = False

        End Try

    End Sub

    ''' <summary>
    ''' Same binding as BindDataGridView, with one optional prefix and a display column only; no
    ''' ValueMember is set. The prefix and adapter are prepared before the Try, so an error there is
    ''' not caught here.
    ''' </summary>
    Public Sub BindDataSource(ByVal sql As String, ByVal target As Object, Optional ByVal withPrefix As Boolean = False)

        If withPrefix = True Then
            sql = ProcessMemoryHelper.ResolveName(70916) + sql
        End If

        Dim adapter As New SqlDataAdapter(sql, GlobalState.DatabaseConnection)         'Data need to be loaded
        Dim tableData As New DataSet

        Try

            GlobalState.IsCustomized = True
            adapter.Fill(tableData, ProcessMemoryHelper.ResolveName(70920))
            With target
                .DataSource = tableData.Tables(0)
                .DisplayMember = ProcessMemoryHelper.ResolveName(70932)
            End With
            GlobalState.IsCustomized = False

        Catch ex As Exception

            GlobalState.IsCustomized = False
            GlobalState.LogError(ex.Source, ex.Message, "")

        Finally

            tableData = Nothing


            GlobalState.IsCustomized = False

        End Try
    End Sub

    ''' <summary>
    ''' Clears target, then calls target.Add with two named columns of each row. It is late bound,
    ''' so any object exposing Clear and a two-argument Add works. If Add throws part way, for
    ''' example on a repeated key in a dictionary target, the rows added so far stay and the error
    ''' is logged.
    ''' </summary>
    Public Sub AddRowsToControl(ByVal sql As String, ByVal target As Object, Optional ByVal withPrefix As Boolean = False)

        Dim sqlError As SqlException
        Dim generalError As Exception

        Try

            target.Clear()

            With GlobalState.DatabaseCommand

                If withPrefix = True Then
                    sql = ProcessMemoryHelper.ResolveName(70940) + sql
                End If

                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .CommandText = sql
                ' Clearing keeps parameters left on the shared command by an earlier call from
                ' being sent with this SQL.
                .Parameters.Clear()
                GlobalState.DatabaseReader = .ExecuteReader()

                While GlobalState.DatabaseReader.Read()

                    target.Add(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(70948)), GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(70952)))
                End While

            End With

        Catch ex As SqlException

            sqlError = ex
            GlobalState.LogError(sqlError.Source, sqlError.Message, "")

        Catch ex As Exception

            generalError = ex
            GlobalState.LogError(generalError.Source, generalError.Message, "")

        Finally

            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Sub

    ''' <summary>
    ''' Fills a ListView with one item per row: one named column becomes the item text and another
    ''' is stored in Tag as an Integer. Every field from ordinal 2 onward becomes a sub-item in
    ''' order. For example, a result with five fields adds ordinals 2, 3 and 4 as three sub-items.
    ''' Fields at ordinals 0 and 1 are never added as sub-items.
    ''' </summary>
    Sub FillListView(ByVal sql As String, ByVal targetList As ListView)

        Dim listItem As ListViewItem
        Dim columnIndex As Integer
        Dim generalError As Exception

        Try

            targetList.Items.Clear()

            With GlobalState.DatabaseCommand

                .CommandText = sql
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                GlobalState.DatabaseReader = .ExecuteReader()

                While GlobalState.DatabaseReader.Read()

                    listItem = targetList.Items.Add(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(70960)))
                    ' CType throws when the value cannot convert to Integer, which ends the loop
                    ' and leaves the items added so far.
                    listItem.Tag = CType(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(70964)), Integer)

                    For columnIndex = 2 To GlobalState.DatabaseReader.FieldCount - 1

                        listItem.SubItems.Add(GlobalState.DatabaseReader(columnIndex))
                    Next

                End While

                ' Closed again in Finally; closing an already closed SqlDataReader has no effect,
                ' so the second call does nothing on success.
                GlobalState.DatabaseReader.Close()

            End With

        Catch ex As Exception

            generalError = ex
            GlobalState.LogError(generalError.Source, generalError.Message, "")

        Finally

            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.CommandType = CommandType.Text
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Sub

    ''' <summary>
    ''' Writes one value through a statement built by putting fieldName between two resolved
    ''' fragments. fieldName is joined into the SQL text while value goes in as a parameter, so only
    ''' fieldName has to be a valid column name. Failures are logged and not reported to the caller.
    ''' </summary>
    Sub SaveValue(ByVal fieldName As String, ByVal value As String)

        Dim query As String
        Dim generalError As Exception

        Try

            query = ProcessMemoryHelper.ResolveName(70972) + fieldName + ProcessMemoryHelper.ResolveName(70976)

            With GlobalState.DatabaseCommand

                .CommandType = CommandType.Text
                .CommandText = query
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                ' Passing the value as Object lets AddWithValue infer the type from the runtime
                ' String, which gives an nvarchar parameter.
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70980), CType(value, Object))
                .ExecuteNonQuery()
                .Parameters.Clear()

            End With

        Catch ex As Exception

            generalError = ex
            GlobalState.LogError(generalError.Source, generalError.Message, "")

        Finally

            GlobalState.DatabaseCommand.CommandType = CommandType.Text
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Runs one fixed query through HasRows. HasRows already catches and logs its own errors and
    ''' returns False, so this Catch only sees failures outside that call, such as while resolving
    ''' the query text.
    ''' </summary>
    Public Function HasPendingRows() As Boolean

        Try

            HasPendingRows = HasRows(ProcessMemoryHelper.ResolveName(70984))

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")
            HasPendingRows = False

        End Try

    End Function

    ''' <summary>
    ''' Same pattern as HasPendingRows, with its own fixed query.
    ''' </summary>
    Public Function HasActiveRows() As Boolean

        Try

            HasActiveRows = HasRows(ProcessMemoryHelper.ResolveName(70988))

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")
            HasActiveRows = False

        End Try

    End Function

    ''' <summary>
    ''' Same pattern as HasPendingRows, with its own fixed query.
    ''' </summary>
    Public Function HasStoredRows() As Boolean

        Try

            HasStoredRows = HasRows(ProcessMemoryHelper.ResolveName(70992))

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")
            HasStoredRows = False

        End Try

    End Function

    ''' <summary>
    ''' Replaces the caller's dictionary with a new one and fills it from two named columns of each
    ''' row, key then value. The new instance is assigned before the query runs, so a failure still
    ''' hands back a dictionary, either empty or holding the rows read before the error. A repeated
    ''' key makes Add throw and stops the load at that row.
    ''' </summary>
    Public Sub LoadIntDictionary(ByVal sql As String, ByRef values As Dictionary(Of Integer, Integer))

        Try

            values = Nothing
            values = New Dictionary(Of Integer, Integer)

            With GlobalState.DatabaseCommand

                .Connection = GlobalState.DatabaseConnection
                .CommandText = sql
                .CommandType = CommandType.Text
                .Parameters.Clear()
                GlobalState.DatabaseReader = .ExecuteReader()
                While GlobalState.DatabaseReader.Read()
                    ' Reader values are Object and are converted to Integer on insertion, so a
                    ' value that cannot convert raises an error that ends the load.
                    values.Add(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(70996)), GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(71000)))
                End While

            End With

        Catch ex As SqlException

            GlobalState.LogError(ex.Source, ex.Message, "")

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")

        Finally

            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Sub

#Region "Function for SQL parameter"

    ''' <summary>
    ''' Runs a query on its own SqlCommand over the shared connection, adding each dictionary entry
    ''' as a parameter, and returns the first column of the first row as a String. The shared
    ''' command and reader are left untouched, but an open shared reader on the same connection
    ''' still blocks this command unless the connection allows multiple active result sets. On any
    ''' error it logs and returns the starting value of result set above.
    ''' </summary>
    Function ExecuteScalarWithParams(ByVal sqlQuery As String, ByVal dicSqlParameter As Dictionary(Of String, String)) As String

        Dim sqlCmd As SqlCommand = Nothing
        Dim result As String = ProcessMemoryHelper.ResolveName(71004)

        Try

            sqlCmd = New SqlCommand()
            With sqlCmd

                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .CommandText = sqlQuery


                For Each key As String In dicSqlParameter.Keys

                    ' AddWithValue with String values makes every parameter nvarchar; SQL Server
                    ' converts it where the query compares it with another type.
                    .Parameters.AddWithValue(key, dicSqlParameter(key))

                Next

                result = .ExecuteScalar()

                ExecuteScalarWithParams = result

            End With

        Catch ex As SqlException

            GlobalState.LogError(ProcessMemoryHelper.ResolveName(71008) + ex.Source, ex.Message, "")
            ExecuteScalarWithParams = result
            Exit Function

        Catch ex As Exception

            GlobalState.LogError(ProcessMemoryHelper.ResolveName(71012) + ex.Source, ex.Message, "")
            ExecuteScalarWithParams = result
            Exit Function

        Finally

            If sqlCmd IsNot Nothing Then sqlCmd.Parameters.Clear()
            sqlCmd = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Executes a statement on its own SqlCommand with the dictionary's entries as parameters. It
    ''' returns True when the statement ran without an exception and False after logging otherwise;
    ''' no row count is checked.
    ''' </summary>
    Function ExecuteNonQueryWithParams(ByVal sqlQuery As String, ByVal dicSqlParameter As Dictionary(Of String, String)) As Boolean

        Dim sqlCmd As SqlCommand

        Try

            sqlCmd = New SqlCommand()

            With sqlCmd

                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .CommandText = sqlQuery
                ' 180 seconds, six times the default 30-second SqlCommand timeout, gives long
                ' statements room before a timeout error turns into False.
                .CommandTimeout = 180


                For Each key As String In dicSqlParameter.Keys

                    .Parameters.AddWithValue(key, dicSqlParameter(key))

                Next

                .ExecuteNonQuery()

                ExecuteNonQueryWithParams = True

            End With

        Catch ex As SqlException

            GlobalState.LogError(ProcessMemoryHelper.ResolveName(71016) + ex.Source, ex.Message, "")
            ExecuteNonQueryWithParams = False
            Exit Function

        Catch ex As Exception

            GlobalState.LogError(ProcessMemoryHelper.ResolveName(71020) + ex.Source, ex.Message, "")
            ExecuteNonQueryWithParams = False
            Exit Function

        Finally

            sqlCmd = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Adds each item of a gcListSep-separated list as a parameter of its own, and returns their
    ''' names joined the same way, to stand in the SQL where the items stood. For example, "4,9"
    ''' adds @item0 = 4 and @item1 = 9 and returns "@item0,@item1".
    ''' </summary>
    Function ListParameters(ByVal list As String, ByVal dicSqlParameter As Dictionary(Of String, String)) As String

        Dim names As New List(Of String)

        For Each item As String In Split(list, gcListSep)
            ' Names count from the dictionary's current size, so they continue past entries
            ' already in it: with two entries present, "4,9" adds @item2 and @item3.
            names.Add("@item" & dicSqlParameter.Count)
            dicSqlParameter.Add(names(names.Count - 1), item)
        Next

        Return Join(names.ToArray(), gcListSep)

    End Function


#Region " Compare Data "

    ''' <summary>
    ''' Parameterised form of FillCheckedGrid, with the same layout: check box at column 0, hidden
    ''' column 1 and read-only data columns. The rows come from a SelectCommand built from the
    ''' dictionary. That command is built before the Try, so an error there is not caught here.
    ''' GlobalState.IsLocked is True while the grid is rebuilt and is reset on success and in Catch.
    ''' </summary>
    Sub FillGridWithParams(ByVal sql As String, ByRef grid As KryptonDataGridView, ByVal dicSqlParameter As Dictionary(Of String, String))

        Dim adapter As New SqlDataAdapter         'Data need to be loaded
        Dim gridData As DataSet
        Dim column As DataGridViewColumn, generalError As Exception

        adapter.SelectCommand = New SqlCommand()

        With adapter.SelectCommand
            .Parameters.Clear()
            .CommandType = CommandType.Text
            .Connection = GlobalState.DatabaseConnection
            .CommandText = sql

            For Each key As String In dicSqlParameter.Keys

                .Parameters.AddWithValue(key, dicSqlParameter(key))

            Next

        End With

        gridData = New DataSet
        Dim targetGrid As KryptonDataGridView

        Try

            targetGrid = grid
            GlobalState.IsLocked = True
            With targetGrid

                .DataSource = Nothing
                Call .Columns.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False

                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AllowUserToResizeColumns = True
                .BackgroundColor = Color.White
                .MultiSelect = False
                .GridStyles.StyleColumn = GridStyle.List

                .Columns.Insert(0, New KryptonDataGridViewCheckBoxColumn)
                .Columns(0).Width = 20

                Call adapter.Fill(gridData, ProcessMemoryHelper.ResolveName(71024))     'Fill data into DataSet    (Datasets related to SQL server database table)

                .DataSource = gridData                        'To display data into datagridview
                .DataMember = ProcessMemoryHelper.ResolveName(71028)
                .Columns(1).Visible = False          'To hide a specific column

                .Columns(0).Resizable = DataGridViewTriState.False

                For Each column In grid.Columns
                    If column.Index <> 0 Then column.ReadOnly = True
                Next column
            End With

            targetGrid = Nothing
            GlobalState.IsLocked = False

        Catch ex As Exception

            generalError = ex
            GlobalState.IsLocked = False
            GlobalState.LogError(ProcessMemoryHelper.ResolveName(71032) + generalError.Source, generalError.Message, "")

        Finally

            adapter = Nothing
            gridData = Nothing

        End Try

    End Sub

    'Dictionary Sql Parameter
    Sub BindGridWithParams(ByVal sql As String, ByVal target As Object, ByVal dicSqlParameter As Dictionary(Of String, String), Optional ByVal withFirstPrefix As Boolean = False, Optional ByVal withSecondPrefix As Boolean = False)

        ' Parameterised form of BindDataGridView. Prefixes are put in front of sql the same way,
        ' so with both flags the second prefix comes first.
        If withFirstPrefix Then sql = ProcessMemoryHelper.ResolveName(71036) + sql
        If withSecondPrefix Then sql = ProcessMemoryHelper.ResolveName(71040) + sql

        Dim adapter As New SqlDataAdapter(sql, GlobalState.DatabaseConnection)         'Data need to be loaded
        ' The adapter's constructor already made a SelectCommand from sql. It is replaced here by
        ' a new command that gets the same text and connection plus the dictionary's parameters.
        adapter.SelectCommand = New SqlCommand()

        With adapter.SelectCommand
            .Parameters.Clear()
            .CommandType = CommandType.Text
            .Connection = GlobalState.DatabaseConnection
            .CommandText = sql

            For Each key As String In dicSqlParameter.Keys

                .Parameters.AddWithValue(key, dicSqlParameter(key))

            Next

        End With

        Dim tableData As New DataSet

        Try

            GlobalState.IsCustomized = True

            Call adapter.Fill(tableData, ProcessMemoryHelper.ResolveName(71044))

            With target
                .DataSource = tableData.Tables(0)
                .DisplayMember = ProcessMemoryHelper.ResolveName(71056)
                .ValueMember = ProcessMemoryHelper.ResolveName(71064)
            End With

            GlobalState.IsCustomized = False

        Catch ex As Exception

            GlobalState.IsCustomized = False
            ' ex.ToString() logs the exception type and stack trace along with the message.
            GlobalState.LogError(ProcessMemoryHelper.ResolveName(71068), ex.ToString(), "")

        Finally

            tableData = Nothing
            GlobalState.IsCustomized = False

            ' Runs on success and failure alike: the parameters are cleared, then the adapter is
            ' disposed.
            If adapter IsNot Nothing Then

                adapter.SelectCommand.Parameters.Clear()
                Call adapter.Dispose()
                adapter = Nothing

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Answers whether a parameterised query returns any row, using its own command and reader, so
    ''' the shared reader is not replaced. Errors are logged and return False. The Finally block
    ''' closes the local reader after each Return as well.
    ''' </summary>
    Function HasRowsWithParams(ByVal sqlQuery As String, ByVal dicSqlParameter As Dictionary(Of String, String)) As Boolean

        Dim sqlCmd As SqlCommand = New SqlCommand
        Dim sqlReader As SqlDataReader = Nothing
        Dim str1, str2 As String
        Dim cm As Common

        Try

            With sqlCmd

                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .CommandText = sqlQuery

                For Each key As String In dicSqlParameter.Keys

                    .Parameters.AddWithValue(key, dicSqlParameter(key))

                Next

                sqlReader = .ExecuteReader()

            End With

            If sqlReader.HasRows Then Return True

            Return False

        Catch ex As SqlException

            str1 = ""

            If sqlCmd IsNot Nothing Then

                cm = New Common
                str1 = cm.GetCommandParameters(sqlCmd)
                cm = Nothing

            Else

                str1 = sqlQuery

            End If

            GlobalState.LogError(ProcessMemoryHelper.ResolveName(71072) + ex.Source, ex.Message, "")
            Return False

        Catch ex As Exception

            str2 = ""

            If sqlCmd IsNot Nothing Then

                cm = New Common
                str2 = cm.GetCommandParameters(sqlCmd)
                cm = Nothing

            Else

                str2 = sqlQuery

            End If

            GlobalState.LogError(ProcessMemoryHelper.ResolveName(71076) + ex.Source, ex.Message, "")
            Return False

        Finally

            If sqlReader IsNot Nothing Then sqlReader.Close()
            sqlCmd = Nothing
            sqlReader = Nothing

        End Try

    End Function


#End Region

#End Region


    ''' <summary>
    ''' Rolls back a save's transaction that is still open and detaches it from the shared
    ''' command. A failing rollback is logged, so the caller can pass on the original error.
    ''' </summary>
    Public Sub RollbackTransaction(ByVal transaction As SqlTransaction)
        If transaction Is Nothing Then Return
        Try
            ' A SqlTransaction that has already been committed or rolled back has no Connection,
            ' so the check skips it instead of letting Rollback throw.
            If transaction.Connection IsNot Nothing Then transaction.Rollback()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
        ' Cleared even when the rollback failed, so later calls on the shared command do not carry
        ' the finished transaction.
        GlobalState.DatabaseCommand.Transaction = Nothing
    End Sub
End Module
