' Builds and fills a password-protected Access backup database next to the SQL Server data.
' CreateDatabase runs a server command built around the target file name, choosing between two
' commands from the name TryReadValue returns. Only when the file is still absent does it create
' the file with ADOX and pass the one catalog through a fixed sequence of table builders.
' ExecuteOnConnection brings an opened backup's schema up to date, and CopyRecordsToBackup copies
' chosen transactions from the server into it. Each method catches its own exceptions and reports
' them through AppState.HandleError with the shared log prefix, so callers never see them thrown.
Imports System.Data.SqlClient
Imports ADOX
Imports Resources2

Partial Public Class SchemaBuilder
        ''' <summary>
        ''' Put in front of every error report, so each log line names this class's messages.
        ''' </summary>
        Private _logPrefix As String

        Public Sub New()
            _logPrefix = StringTable.GetString2(69600)
        End Sub

    ''' <summary>
    ''' Runs a text query on the shared server connection and adds one combo item per returned row,
    ''' then selects the year of AppState.LastBusinessDate.
    ''' </summary>
    Public Sub FillComboBoxFromDatabase(ByRef TxtYear As ComponentFactory.Krypton.Toolkit.KryptonComboBox)

1:      Dim CommandFuncName As String = ""
2:      Dim CMD As SqlCommand = Nothing
3:      Dim DTR As SqlDataReader = Nothing
4:
        ' The numbered labels feed Erl, so an error report carries the label of the failing
        ' statement. The Finally closes the reader, because an open reader can block later
        ' commands on the shared connection.
        Try
5:          CommandFuncName = StringTable.GetString2(69604)
6:          CMD = New SqlCommand
7:          With CMD
8:              .Parameters.Clear()
9:              .CommandText = CommandFuncName
10:             .CommandType = CommandType.Text
11:             .Connection = AppState.DbConnection

12:             DTR = .ExecuteReader

13:             With TxtYear
14:                 .Items.Clear()
15:                 Do While DTR.Read
16:                     .Items.Add(DTR.Item(StringTable.GetString2(69608)))
17:
                    Loop

18:
                End With
19:
            End With

20:         TxtYear.SelectedItem = Year(AppState.LastBusinessDate)
21:
        Catch ex As Exception
22:         Call AppState.HandleError(_logPrefix & StringTable.GetString2(69612) & CStr(Erl), _
                                        ex.Message, CommandFuncName)
23:
        Finally
24:         If DTR IsNot Nothing Then
25:             If Not DTR.IsClosed Then DTR.Close()
26:
            End If
27:         If CMD IsNot Nothing Then
28:             CMD.Parameters.Clear()
29:             CMD = Nothing
30:
            End If
31:
        End Try
    End Sub


    ''' <summary>
    ''' Creation happens only when FileName does not exist yet. An existing file still gets the
    ''' server command, but its tables are never rebuilt or checked.
    ''' </summary>
    Public Sub CreateDatabase(ByVal FileName As String, ByVal BakFileName As String)

#Region "De_Declare"
1:      Dim SqlText As String = ""
2:      Dim ConnectStr As String = ""
3:      Dim CurrentName As String = ""

4:      Dim cat As ADOX.Catalog = Nothing
#End Region
5:
        ' Stored name different from FileName runs the first command; the same name runs nothing;
        ' no stored name, or a failed read, runs the second command.
        Try
6:          If TryReadValue(CurrentName) Then
7:              If CurrentName <> FileName Then
8:                  SqlText = StringTable.GetString2(69616) & FileName & StringTable.GetString2(69620)
9:                  DatabaseModule.ExecuteCommand(SqlText)
10:
                End If
11:
            Else
12:             SqlText = StringTable.GetString2(69624) & FileName & StringTable.GetString2(69628)
13:             DatabaseModule.ExecuteCommand(SqlText)
14:
            End If

15:         If My.Computer.FileSystem.FileExists(FileName) Then
16:             Exit Sub
17:
            End If

18:         ConnectStr = StringTable.GetString2(69632) & FileName & StringTable.GetString2(69636) & AppState.AccessPassword & ""

19:         cat = New Catalog
20:         cat.Create(ConnectStr)

21:         CreateLookupTable(cat, FileName)
22:         CreateMainDataTable(cat)
23:         Me.CreateSecondaryTable(cat)
24:         CreateTableWith17Columns(cat)
25:         Me.CreateTableWith91Columns(cat)
26:         CreateTableWith15Columns(cat)
27:         Me.CreateTableWith47Columns(cat)
28:         Me.CreateTableWith21Columns(cat)
29:         Me.CreateFirstTable(cat)
30:         Me.CreateSecondTable(cat)
31:         CreateThirdTable(cat)
32:         CreateFourthTable(cat)
33:         CreateFifthTable(cat)
34:         CreateFullTable(cat)
35:         CreateCompactTable(cat)
36:         CreateStandardTable(cat)
37:         Call CreateStatusTable(cat)
38:         Me.CreateMinimalTable(cat)
39:         CreateNullableColumnsTable(cat)
40:         CreateMainTable(cat)
41:         CreateFirstTable2(cat)
42:         CreateSecondaryTable2(cat)
43:         CreateSecondTable2(cat)
44:         CreateSecondaryTable3(cat)
45:         CreateMainTable2(cat)
46:         CreateLookupTable(cat)
47:         CreateSummaryTable(cat)
48:
        Catch ex As Exception
49:         Call AppState.HandleError(_logPrefix & StringTable.GetString2(69640) & CStr(Erl), _
                                    ex.Message, "")
50:
        Finally
            ' Catalog.Create opens a connection to the new file, and closing it here releases the
            ' file. After the early Exit Sub, cat is still Nothing and this is skipped.
            If cat IsNot Nothing AndAlso cat.ActiveConnection IsNot Nothing Then
                cat.ActiveConnection.Close()
            End If
51:         cat = Nothing
52:
        End Try
    End Sub


    ''' <summary>
    ''' Adds a table of six text columns, each up to 50 characters, all allowed to hold nulls.
    ''' </summary>
    Private Sub CreateNullableColumnsTable(ByVal cat As Catalog)
1:      Dim DT As Table
2:
        ' Attributes are set after the columns are appended but before the table goes into the
        ' catalog, which is the step that writes it to the file.
        Try
3:          DT = New Table

4:          DT.Name = StringTable.GetString2(69644)

5:          Dim DCs As Columns = DT.Columns
6:          DCs.Append(StringTable.GetString2(69648), DataTypeEnum.adVarWChar, 50)
7:          DCs.Append(StringTable.GetString2(69652), DataTypeEnum.adVarWChar, 50)
8:          DCs.Append(StringTable.GetString2(69656), DataTypeEnum.adVarWChar, 50)
9:          DCs.Append(StringTable.GetString2(69660), DataTypeEnum.adVarWChar, 50)
10:         DCs.Append(StringTable.GetString2(69664), DataTypeEnum.adVarWChar, 50)
11:         DCs.Append(StringTable.GetString2(69668), DataTypeEnum.adVarWChar, 50)
12:         DCs = Nothing
13:
14:         For Each DC As Column In DT.Columns
15:             With DC
16:                 .Attributes = ColumnAttributesEnum.adColNullable
17:
                End With
18:
            Next

19:         cat.Tables.Append(DT)
20:
        Catch ex As Exception
21:         Call AppState.HandleError(_logPrefix & StringTable.GetString2(69672) & CStr(Erl), ex.Message, "")
22:
        Finally
23:         DT = Nothing
24:
        End Try
    End Sub
    ''' <summary>
    ''' Reads the stored location of the backup database (the value CreateDatabase writes), with the
    ''' same query the receipt list reads it by. False when none is stored.
    ''' </summary>
    Public Function TryReadValue(ByRef CurrentName As String) As Boolean
        Try
            CurrentName = DatabaseModule.QueryString(StringTable.GetString2(195332))
            ' An empty result counts as no stored name.
            Return CurrentName <> ""
        Catch ex As Exception
            Call AppState.HandleError(_logPrefix & "TryReadValue: ", ex.Message, "")
            ' A failed read looks the same as no stored name, so CreateDatabase takes the
            ' second-command branch.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Brings the opened backup database's schema up to date, as ComboBoxLoader.Initialize does.
    ''' </summary>
    Public Sub ExecuteOnConnection(ByVal connection As OleDb.OleDbConnection)
        Try
            ' Errors are only logged, so the caller cannot tell whether the schema update
            ' succeeded.
            Call New SchemaInstaller().EnsureSchema(connection)
        Catch ex As Exception
            Call AppState.HandleError(_logPrefix & "ExecuteOnConnection: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the transactions whose ids are listed (comma-separated) from the server into the
    ''' backup database on connection, column by column as they are. False when a copy fails.
    ''' </summary>
    Public Function CopyRecordsToBackup(ByVal ids As String, ByVal connection As OleDb.OleDbConnection, ByVal dirBackup As String) As Boolean
        Dim rows As DataTable
        Try
            ' For "12,,15," only 12 and 15 are copied, because empty pieces are skipped.
            For Each id As String In Split(ids, ",")
                If Trim(id) = "" Then Continue For
                rows = New DataTable
                ' Each id gets its own parameterized query. An id that matches no row copies
                ' nothing and raises no error.
                Using adapter As New SqlDataAdapter("SELECT * FROM transactions WHERE id = @id", AppState.DbConnection)
                    ' A non-numeric id makes CInt throw, which ends the whole copy with False.
                    ' Rows inserted for earlier ids stay in the backup.
                    adapter.SelectCommand.Parameters.AddWithValue("@id", CInt(id))
                    adapter.Fill(rows)
                End Using
                For Each row As DataRow In rows.Rows
                    Dim names As New List(Of String), marks As New List(Of String)
                    For Each column As DataColumn In rows.Columns
                        ' Brackets keep column names that contain spaces or reserved words valid
                        ' in the Access SQL.
                        names.Add("[" & column.ColumnName & "]")
                        marks.Add("?")
                    Next
                    ' OleDb placeholders are positional, so the column list and the "?" marks come
                    ' from the same column order.
                    Using command As New OleDb.OleDbCommand("INSERT INTO transactions (" & String.Join(", ", names) & ") VALUES (" & String.Join(", ", marks) & ")", connection)
                        For Each column As DataColumn In rows.Columns
                            ' Values are added in the same column order as the names, which binds
                            ' each value to its column. Null values pass through unchanged.
                            command.Parameters.AddWithValue("?", row(column))
                        Next
                        command.ExecuteNonQuery()
                    End Using
                Next
            Next
            ' True only after every listed id has been copied.
            Return True
        Catch ex As Exception
            Call AppState.HandleError(_logPrefix & "CopyRecordsToBackup: ", ex.Message, dirBackup)
            Return False
        End Try
    End Function
End Class
