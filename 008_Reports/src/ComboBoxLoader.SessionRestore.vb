' Copies a session's records from a local OleDb database into the server database, removes them
' from the local database, moves the session's files into application folders, and prepares the
' local schema. CopyRecord reads each listed table through ReadLocalRows and writes the rows with
' CopyRowsToServer over AppState.DbConnection. CopyRecordTree deletes the same kinds of records
' from the given local connection through ExecuteCommand, children before parents. CopyPageFiles
' works only from server rows and the file system. Every public member catches its own exceptions,
' passes them to AppState.HandleError with the _errorCaption prefix, and ends with False or a
' plain exit instead of throwing.
Partial Public Class ComboBoxLoader
#Region "Variables"
#End Region

    ''' <summary>
    ''' Restores a session from the local database file (path, opened on connection) into the
    ''' server database: every row of the session's tables, parents before children, is inserted
    ''' with its values as they are. CopyPageFiles then reads the copied tblSesionDispositivo rows
    ''' from the server, and CopyRecordTree deletes the local copies. False when the file is
    ''' missing or a copy fails; the failure is reported.
    ''' </summary>
    Public Function CopyRecord(sessionId As Integer, connection As OleDb.OleDbConnection, path As String) As Boolean
        ' The order is the copy order: each table is read and inserted before the next one, so a
        ' table that refers to an earlier one finds its parent rows already on the server.
        Dim tables() As String = {"tblSesionDispositivo", "tblSesionProceso", "tblDetProcesoSesion", "tblMarcaproducto", _
                                  "tblExhibicion", "tblExhibicionDetalle", "tblCombinacion", "tblCombinacionDetalle_Funcion", _
                                  "tblCombinacionLocalizacionDetalle"}
        Dim rows As DataTable
        Try
            ' A missing file returns False before anything is read, and no error is reported for
            ' it.
            If Not System.IO.File.Exists(path) Then Return False
            For Each table As String In tables
                ' Each table is filtered by the same session key, so every table here must have a
                ' tblSesion_ID column. An empty result still copies nothing and moves on.
                rows = ReadLocalRows("SELECT * FROM " & table & " WHERE tblSesion_ID = ?", sessionId, connection)
                CopyRowsToServer(table, rows)
                ' tblFuncionExhibicion has no session column, so its rows are found through each
                ' copied exhibition's tblExhibicion_ID, one local query per exhibition. With 4
                ' exhibition rows this makes 4 reads and 4 insert passes.
                If table = "tblExhibicion" Then
                    For Each row As DataRow In rows.Rows
                        CopyRowsToServer("tblFuncionExhibicion", ReadLocalRows("SELECT * FROM tblFuncionExhibicion WHERE tblExhibicion_ID = ?", row("tblExhibicion_ID"), connection))
                    Next
                End If
            Next
            ' True means every table was read and inserted without an exception.
            Return True
        Catch ex As Exception
            ' An exception stops the loop at the failing table. Rows inserted before it stay on
            ' the server, since no transaction is opened here. The file path is passed as the
            ' detail text.
            AppState.HandleError(_errorCaption & "CopyRecord: ", ex.Message, path)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The DataTable keeps the local column names and order, and CopyRowsToServer relies on both
    ''' when it builds its INSERT. With no matching rows, the table has its columns but no rows.
    ''' </summary>
    Private Function ReadLocalRows(sql As String, key As Object, connection As OleDb.OleDbConnection) As DataTable
        Dim rows As New DataTable
        Using adapter As New OleDb.OleDbDataAdapter(sql, connection)
            ' OleDb binds parameters by position, so the single "?" in the query takes this value
            ' whatever name is given here.
            adapter.SelectCommand.Parameters.AddWithValue("?", key)
            ' Fill opens the connection if it is closed and puts it back in that state afterwards.
            adapter.Fill(rows)
        End Using
        Return rows
    End Function

    ''' <summary>
    ''' Builds one parameterized INSERT from the DataTable's columns and runs it once per row on
    ''' AppState.DbConnection. The server table must have a column with each local column's name. A
    ''' table with no rows runs nothing.
    ''' </summary>
    Private Sub CopyRowsToServer(table As String, rows As DataTable)
        Dim names As New List(Of String)
        Dim marks As New List(Of String)
        For i As Integer = 0 To rows.Columns.Count - 1
            ' The brackets let column names with spaces or reserved words pass into the SQL. For
            ' columns A, B, C the statement is INSERT INTO t ([A], [B], [C]) VALUES (@p0, @p1,
            ' @p2).
            names.Add("[" & rows.Columns(i).ColumnName & "]")
            marks.Add("@p" & i)
        Next
        For Each row As DataRow In rows.Rows
            ' A new command is built for each row and disposed after it. An exception in any row
            ' leaves the rows before it inserted and ends the whole copy in the caller.
            Using command As New SqlClient.SqlCommand("INSERT INTO " & table & " (" & String.Join(", ", names) & ") VALUES (" & String.Join(", ", marks) & ")", AppState.DbConnection)
                For i As Integer = 0 To rows.Columns.Count - 1
                    ' Values are bound by column index in the same order as the names, so marks(i)
                    ' always matches column i. DBNull values are sent as SQL NULL.
                    command.Parameters.AddWithValue(marks(i), row(i))
                Next
                command.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Runs each delete on the local connection through ExecuteCommand. That helper reports and
    ''' swallows its own errors, so True here only means no read failed. Exhibition function rows
    ''' and combination detail rows are found per parent row before their parents are deleted. The
    ''' tblDetProcesoSesion loop keeps only the last row's three ids, and processId starts at 0 when
    ''' no row matches. The next read overwrites processId with the last value it returns. Any of
    ''' three existence checks clears canDeleteProcess, which skips four processId deletes. The
    ''' subProcessId deletes run only for ids above 0, and the detailId deletes run only inside that
    ''' branch.
    ''' </summary>
    Public Function CopyRecordTree(sessionId As Integer, connection As OleDb.OleDbConnection) As Boolean
1:      Dim processId As Integer
2:      Dim command As New OleDb.OleDbCommand
3:      Dim dat_dataReader As OleDb.OleDbDataReader = Nothing
4:      Dim subProcessId As Integer
5:      Dim canDeleteProcess As Boolean = True
6:      Dim detailId As Integer
7:      Dim sql As String
8:      Try

            'Borrar las exhibiciones
9:          sql = "SELECT * FROM tblExhibicion WHERE tblSesion_ID ='" & sessionId & "'"
10:         With command
11:             .Parameters.Clear()
12:             .CommandType = CommandType.Text
13:             .Connection = connection
14:             .CommandText = sql
15:             dat_dataReader = .ExecuteReader
16:         End With
17:         If dat_dataReader.HasRows Then
18:             Do While dat_dataReader.Read
19:                 sql = "DELETE FROM tblFuncionExhibicion WHERE tblExhibici" & _
                        "on_ID ='" & dat_dataReader(Resources2.StringTable.GetString2(64344)) & "'"
20:                 ExecuteCommand(sql, connection)
21:             Loop
22:         End If
23:         dat_dataReader.Close()

            'Borrar los detalles
24:         sql = "DELETE FROM tblExhibicionDetalle WHERE tblSesion_ID ='" & sessionId & "'"
25:         ExecuteCommand(sql, connection)
26:         sql = "DELETE FROM tblExhibicion WHERE tblSesion_ID ='" & sessionId & "'"
27:         ExecuteCommand(sql, connection)

            'Borrar los marca
28:         sql = "DELETE FROM tblMarcaproducto WHERE tblSesion_ID ='" & sessionId & "'"
29:         ExecuteCommand(sql, connection)

            'Borrar detalle de combinaciones
30:         sql = "SELECT * FROM tblCombinacion WHERE tblSesion_ID ='" & sessionId & "'"
31:         With command
32:             .Parameters.Clear()
33:             .CommandType = CommandType.Text
34:             .Connection = connection
35:             .CommandText = sql
36:             dat_dataReader = .ExecuteReader
37:         End With
38:         If dat_dataReader.HasRows Then
39:             Do While dat_dataReader.Read
40:                 sql = "DELETE FROM tblCombinacionDetalle_Funcion WHERE tblComb" & _
                        "inacion_ID ='" & dat_dataReader(Resources2.StringTable.GetString2(64388)) & "'"
41:                 ExecuteCommand(sql, connection)
42:             Loop
43:         End If
44:         dat_dataReader.Close()
45:         sql = "DELETE FROM tblCombinacionDetalle_Funcion WHERE tblSesion_ID" & _
                " ='" & sessionId & "'"
46:         ExecuteCommand(sql, connection)
47:         sql = "DELETE FROM tblCombinacionLocalizacionDetalle WHERE tblSesio" & _
                "n_ID ='" & sessionId & "'"
48:         ExecuteCommand(sql, connection)
49:         sql = "DELETE FROM tblCombinacion WHERE tblSesion_ID ='" & sessionId & "'"
50:         ExecuteCommand(sql, connection)
51:         sql = "DELETE FROM tblCombinacionLocalizacionDetalle WHERE tblSesio" & _
                "n_ID ='" & sessionId & "'"
52:         ExecuteCommand(sql, connection)
53:         sql = "SELECT * FROM tblDetProcesoSesion WHERE tblSesion_ID ='" & sessionId & _
                "'"
54:         With command
55:             .Parameters.Clear()
56:             .CommandType = CommandType.Text
57:             .Connection = connection
58:             .CommandText = sql
59:             dat_dataReader = .ExecuteReader
60:         End With
61:         If dat_dataReader.HasRows Then
62:             Do While dat_dataReader.Read
63:                 processId = CInt(Val(dat_dataReader(Resources2.StringTable.GetString2(64436))))
64:                 subProcessId = CInt(Val(dat_dataReader(Resources2.StringTable.GetString2(64440))))
65:                 detailId = CInt(Val(dat_dataReader(Resources2.StringTable.GetString2(64444))))
66:             Loop
67:         End If
68:         dat_dataReader.Close()
69:         sql = "SELECT tblDetProcesoSesion_ID FROM tblSesionProceso WHERE ProcesoID='" & _
                processId & "' AND tblSesion_ID='" & sessionId & "'"
70:         With command
71:             .Parameters.Clear()
72:             .CommandType = CommandType.Text
73:             .Connection = connection
74:             .CommandText = sql
75:             dat_dataReader = .ExecuteReader
76:         End With
77:         If dat_dataReader.HasRows Then
78:             canDeleteProcess = False
79:         End If
80:         dat_dataReader.Close()
81:         sql = Resources2.StringTable.GetString2(64460) & sessionId & Resources2.StringTable.GetString2(64464)
82:         With command
83:             .Parameters.Clear()
84:             .CommandType = CommandType.Text
85:             .Connection = connection
86:             .CommandText = sql
87:             dat_dataReader = .ExecuteReader
88:         End With
89:         If dat_dataReader.HasRows Then
90:             Do While dat_dataReader.Read
91:                 processId = CInt(dat_dataReader(Resources2.StringTable.GetString2(64468)))
92:             Loop
93:         End If
94:         dat_dataReader.Close()
95:         sql = Resources2.StringTable.GetString2(64472) & processId & Resources2.StringTable.GetString2(64476)
96:         With command
97:             .Parameters.Clear()
98:             .CommandType = CommandType.Text
99:             .Connection = connection
100:            .CommandText = sql
101:            dat_dataReader = .ExecuteReader
102:        End With
103:        If dat_dataReader.HasRows Then
104:            canDeleteProcess = False
105:        End If
106:        dat_dataReader.Close()
107:        sql = Resources2.StringTable.GetString2(64480) & processId & Resources2.StringTable.GetString2(64484)
108:        With command
109:            .Parameters.Clear()
110:            .CommandType = CommandType.Text
111:            .Connection = connection
112:            .CommandText = sql
113:            dat_dataReader = .ExecuteReader
114:        End With
115:        If dat_dataReader.HasRows Then
116:            canDeleteProcess = False
117:        End If
118:        dat_dataReader.Close()
119:        If canDeleteProcess Then
120:            sql = Resources2.StringTable.GetString2(64488) & processId & Resources2.StringTable.GetString2(64492)
121:            ExecuteCommand(sql, connection)
122:            sql = Resources2.StringTable.GetString2(64496) & processId & Resources2.StringTable.GetString2(64500)
123:            ExecuteCommand(sql, connection)
124:            sql = Resources2.StringTable.GetString2(64504) & processId & Resources2.StringTable.GetString2(64508)
125:            ExecuteCommand(sql, connection)
126:            sql = Resources2.StringTable.GetString2(64512) & processId & Resources2.StringTable.GetString2(64516)
127:            ExecuteCommand(sql, connection)
128:        End If
129:        sql = Resources2.StringTable.GetString2(64520) & sessionId & Resources2.StringTable.GetString2(64524)
130:        ExecuteCommand(sql, connection)
131:        sql = Resources2.StringTable.GetString2(64528) & sessionId & Resources2.StringTable.GetString2(64532)
132:        ExecuteCommand(sql, connection)
133:        sql = Resources2.StringTable.GetString2(64536) & sessionId & Resources2.StringTable.GetString2(64540)
134:        ExecuteCommand(sql, connection)
135:        sql = Resources2.StringTable.GetString2(64544) & sessionId & Resources2.StringTable.GetString2(64548)
136:        ExecuteCommand(sql, connection)
137:        sql = Resources2.StringTable.GetString2(64552) & sessionId & Resources2.StringTable.GetString2(64556)
138:        ExecuteCommand(sql, connection)
139:        sql = Resources2.StringTable.GetString2(64560) & sessionId & Resources2.StringTable.GetString2(64564)
140:        ExecuteCommand(sql, connection)
141:        If subProcessId > 0 Then
142:            sql = Resources2.StringTable.GetString2(64568) & subProcessId & Resources2.StringTable.GetString2(64572)
143:            ExecuteCommand(sql, connection)
144:            sql = Resources2.StringTable.GetString2(64576) & subProcessId & Resources2.StringTable.GetString2(64580)
145:            ExecuteCommand(sql, connection)
146:            sql = Resources2.StringTable.GetString2(64584) & subProcessId & Resources2.StringTable.GetString2(64588)
147:            ExecuteCommand(sql, connection)
148:            If detailId > 0 Then
149:                sql = Resources2.StringTable.GetString2(64592) & detailId & Resources2.StringTable.GetString2(64596)
150:                ExecuteCommand(sql, connection)
151:                sql = Resources2.StringTable.GetString2(64600) & detailId & Resources2.StringTable.GetString2(64604)
152:                ExecuteCommand(sql, connection)
153:                sql = Resources2.StringTable.GetString2(64608) & detailId & Resources2.StringTable.GetString2(64612)
154:                ExecuteCommand(sql, connection)
155:            End If
156:        End If
157:        Return True
        Catch ex As Exception
159:        AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(64616) & CStr(Erl()), ex.Message, "")
160:        Return False
        Finally
            ' This closes a reader left open when an exception came between ExecuteReader and the
            ' Close that follows it. Closing a reader that is already closed does nothing.
            If dat_dataReader IsNot Nothing Then dat_dataReader.Close()
162:        command = Nothing
163:        dat_dataReader = Nothing
164:    End Try
    End Function

    ''' <summary>
    ''' Runs one statement on the given connection. Any error goes to HandleError, with the SQL text
    ''' as the detail, and is not rethrown. A failed delete therefore looks the same to the caller
    ''' as one that worked, and the caller goes on to the next statement.
    ''' </summary>
    Private Sub ExecuteCommand(sql As String, connection As OleDb.OleDbConnection)
1:      Dim command As New OleDb.OleDbCommand
2:      Try
3:          With command
4:              .Parameters.Clear()
5:              .Connection = connection
6:              .CommandType = CommandType.Text
7:              .CommandText = sql
8:              .ExecuteNonQuery()
9:          End With
10:         Exit Sub
        Catch ex As Exception
11:         AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(64620) & CStr(Erl()), ex.Message, sql)
12:         Exit Sub
        Finally
13:         command = Nothing
14:     End Try
    End Sub

    ''' <summary>
    ''' Creates a SchemaInstaller and runs EnsureSchema on the connection. Errors are reported and
    ''' swallowed, so the caller cannot tell if the schema step failed.
    ''' </summary>
    Public Sub Initialize(connection As OleDb.OleDbConnection)
1:      Dim installer As SchemaInstaller
2:      Try
3:          installer = New SchemaInstaller
4:          installer.EnsureSchema(connection)
5:          Exit Sub
        Catch ex As Exception
6:          AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(64624) & CStr(Erl()), ex.Message, "")
7:          Exit Sub
        Finally
8:          installer = Nothing
9:      End Try
    End Sub

    ''' <summary>
    ''' Returns a boxed True or False as Object. Val turns the text from QueryString into a number,
    ''' so text that does not start with digits gives sessionDeviceId 0. One file named from
    ''' sessionDeviceId is moved into a backup folder under AppState.AppDataFolder. Then each
    ''' tblDispositivo_id row read from the server moves one file, named from both ids, into
    ''' AppState.PictureFolder. For example, sessionDeviceId 7 with devices 3 and 5 moves two files.
    ''' Each move deletes an existing target, copies, then deletes the source, and a missing source
    ''' is skipped.
    ''' </summary>
    Public Function CopyPageFiles(sessionId As Integer, folderPath As String) As Object
1:      Dim sql As String = ""
2:      Dim sessionDeviceId As Integer
3:      Dim backupFile As String = ""
4:      Dim backupFolder As String = ""
6:      Dim sourceFile As String = ""
7:      Dim targetFile As String = ""
8:      Dim deviceId As Integer
11:     Dim sourceFolder As String = ""
12:     Dim databaseFolder As String = ""
13:     Dim targetFolder As String = ""
14:     Dim command As New SqlClient.SqlCommand
15:     Dim reader As SqlClient.SqlDataReader = Nothing
16:     Try
17:         sql = "select * from tblSesionDispositivo where tblsesion_id='" & sessionId & "'"
18:         sessionDeviceId = CInt(Val(DatabaseModule.QueryString(sql)))
19:         databaseFolder = folderPath & Resources2.StringTable.GetString2(64636)
20:         sourceFile = databaseFolder & Resources2.StringTable.GetString2(64640) & sessionDeviceId & Resources2.StringTable.GetString2(64644)
21:         backupFolder = AppState.AppDataFolder & Resources2.StringTable.GetString2(64648)
22:         backupFile = backupFolder & sessionDeviceId & Resources2.StringTable.GetString2(64652)
23:         If (Not System.IO.Directory.Exists(backupFolder)) Then
24:             System.IO.Directory.CreateDirectory(backupFolder)
25:         End If
26:         If System.IO.File.Exists(sourceFile) Then
27:             If System.IO.File.Exists(backupFile) Then
28:                 System.IO.File.Delete(backupFile)
29:             End If
30:             System.IO.File.Copy(sourceFile, backupFile)
31:             System.IO.File.Delete(sourceFile)
32:         End If

33:         sql = "select tblDispositivo_id from tblSesionDispositivo where tblsesion_id='" & sessionId & "'"
34:         With command
35:             .Parameters.Clear()
36:             .Connection = AppState.DbConnection
37:             .CommandType = CommandType.Text
38:             .CommandText = sql
39:             reader = .ExecuteReader
40:         End With
41:         If reader.HasRows Then
42:             Do While reader.Read
43:                 deviceId = CInt(reader(Resources2.StringTable.GetString2(64664)))
44:                 sourceFolder = folderPath & Resources2.StringTable.GetString2(64668)
45:                 sourceFile = ""
46:                 sourceFile = sourceFolder & sessionDeviceId & Resources2.StringTable.GetString2(64672) & deviceId & Resources2.StringTable.GetString2(64676)
47:                 targetFolder = AppState.PictureFolder & Resources2.StringTable.GetString2(64680)
48:                 targetFile = targetFolder & sessionDeviceId & Resources2.StringTable.GetString2(64684) & deviceId & Resources2.StringTable.GetString2(64688)
49:                 If (Not System.IO.Directory.Exists(targetFolder)) Then
50:                     System.IO.Directory.CreateDirectory(targetFolder)
51:                 End If
52:                 If System.IO.File.Exists(sourceFile) Then
53:                     If System.IO.File.Exists(targetFile) Then
54:                         System.IO.File.Delete(targetFile)
55:                     End If
56:                     System.IO.File.Copy(sourceFile, targetFile)
57:                     System.IO.File.Delete(sourceFile)
58:                 End If
59:             Loop
60:         End If
61:         reader.Close()
62:         Return True
        Catch ex As Exception
64:         AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(64692) & CStr(Erl()), ex.Message, "")
65:         Return False
        Finally
67:         If reader IsNot Nothing Then reader.Close()
68:         reader = Nothing
69:         command = Nothing
70:     End Try
    End Function

End Class
