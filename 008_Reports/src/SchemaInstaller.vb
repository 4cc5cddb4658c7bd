' Upgrades an Access database in place. It compares the version text in the first Users row with
' AppState.BackEndVersion and, when they differ, works through a fixed sequence of table checks.
' Each check reads a table's column names through a zero-row query, its column metadata through
' GetSchemaTable, or the table list through an ADOX Catalog opened from the connection's string.
' Only after a check does it issue ALTER TABLE or CREATE TABLE statements through ExecuteSql.
' EnsureSchema drives the sequence with one reused OleDbCommand and one reader variable, and each
' reader must be closed before ExecuteSql uses the same connection. ExecuteSql reports and absorbs
' statement failures, while anything thrown by EnsureSchema's own reads ends the run before the
' new version is written back to Users.
Imports ADOX

''' <summary>
''' Brings the local Access schema up to the running version on startup. Every change is additive:
''' it adds columns, creates tables or widens columns, and is guarded by a probe, so running the
''' whole sequence again skips the parts already applied.
''' </summary>
Public Class SchemaInstaller
    ''' <summary>
    ''' Prefix for error locations passed to AppState.HandleError. It is set only in the
    ''' constructor.
    ''' </summary>
    Private moduleName As String
    ''' <summary>
    ''' moduleName is read by the Catch blocks of both ExecuteSql and EnsureSchema, so every error
    ''' report from an instance starts with this same prefix, followed by the number of the last
    ''' label executed.
    ''' </summary>
    Public Sub New()
        ' Erl() is appended to this, so a failure after numeric label 9 in ExecuteSql is reported
        ' as "B.ut.vb.9".
        moduleName = "B." & "ut.vb."
    End Sub
    ''' <summary>
    ''' Runs one statement that returns no rows. Failures are reported with the statement text and
    ''' then swallowed, never rethrown. This lets the caller go on to the next statement, so one
    ''' failed ALTER does not stop the rest of its group. The connection must already be open,
    ''' because ExecuteNonQuery does not open it.
    ''' </summary>
    Private Sub ExecuteSql(ByVal connection As System.Data.OleDb.OleDbConnection, ByVal sql As String, Optional ByVal value As Object = Nothing)
1:      Dim command As OleDb.OleDbCommand
2:      Try
3:          command = New OleDb.OleDbCommand
4:          With command
5:              .Parameters.Clear()
                ' Only Nothing skips the parameter. DBNull.Value is not Nothing, so passing it
                ' still adds a parameter. At most one "?" in the statement can be bound. A
                ' statement with a "?" but no value fails, and the failure goes to the handler.
                If value IsNot Nothing Then
                    ' OLE DB binds parameters by position, not by name, so the "?" name is ignored
                    ' and only the order matters.
                    .Parameters.AddWithValue("?", value)
                End If
6:              .Connection = connection
7:              .CommandType = CommandType.Text
8:              .CommandText = sql
9:              .ExecuteNonQuery()
10:
            End With
11:
        Catch ex As Exception
12:         AppState.HandleError(moduleName & "" & Erl(), ex.Message, sql)
13:
        Finally
14:         command = Nothing
15:
        End Try
    End Sub
    ''' <summary>
    ''' The connection must be open. Version text is read from the first row of Users and compared
    ''' after trimming both sides, so " 7.2" and "7.2 " count as equal. If they match, no schema
    ''' work is done and only the final update runs, writing the same value back. If Users has no
    ''' rows, nothing is migrated and the final update changes zero rows, so no version is ever
    ''' stored. An exception raised outside ExecuteSql, such as a probe on a table that does not
    ''' exist, jumps to the Catch. That skips every later step and also skips the version update, so
    ''' the next startup tries the whole sequence again. Failures inside ExecuteSql are swallowed
    ''' instead, so the version is still recorded and those statements are not retried on later
    ''' startups.
    ''' </summary>
    Public Sub EnsureSchema(ByVal connection As System.Data.OleDb.OleDbConnection)
        ' rowIndex walks the rows of CourtLocation's GetSchemaTable result, one row per column. A
        ' row whose ColumnName is ShortWitMessage, CodeOverride or CrDocReqMessage, whose
        ' DataTypeName is LONGCHAR and whose ColumnSize is below 255 gets an ALTER COLUMN to memo.
        ' For example, CodeOverride reported as LONGCHAR with size 100 is altered, while the same
        ' column reported with size 255 or more is left as it is. The three tests form an
        ' If/ElseIf chain on one row, and each row carries one column name, so each row issues at
        ' most one ALTER.
        Dim rowIndex As Integer
        ' memoRowIndex walks the rows of memoSchemaTable, the column metadata read after the
        ' Default_Value check. For each row that meets the loop's test, both statements in the
        ' loop body run before the next row is checked. The loop is guarded by IsNothing, so it
        ' runs only when GetSchemaTable returned a table.
        Dim memoRowIndex As Integer
        ' Both flags are set to True just before their catalog scan and cleared only when a table
        ' of that exact name is listed. While a flag stays True, the matching CREATE TABLE runs.
        Dim createEventCst, createLanguageUuid As Boolean
        ' The scan for these eight tables does not stop at the first match, because one pass over
        ' the catalog has to clear several flags. Forms is uppercased on both sides, so its match
        ' ignores case. The other names are compared with plain =.
        Dim createApplicationParent, createCity, createCountry, createDefaultData, createDetail, createField, createGrid, createForms As Boolean
1:      Dim found As Boolean
2:      Dim command As OleDb.OleDbCommand
3:      Dim sql As String = ""
4:      Dim reader As OleDb.OleDbDataReader
5:      Dim index As Integer
6:      Dim schemaTable As System.Data.DataTable = Nothing
7:      Dim memoSchemaTable As System.Data.DataTable = Nothing
8:      Try
9:          command = New OleDb.OleDbCommand
10:         sql = "Select * from Users "
11:         With command
12:             .Parameters.Clear()
13:             .Connection = connection
14:             .CommandType = CommandType.Text
15:             .CommandText = sql
16:             reader = .ExecuteReader
17:
            End With
18:         If reader.HasRows Then
19:             reader.Read()
20:             If Trim(reader("EDIT_DATE").ToString()) = Trim(AppState.BackEndVersion) Then
21:
                Else
22:                 reader.Close()
23:                 found = False
24:                 sql = "select * from Agency where 1 = 0"
25:                 With command
26:                     .Parameters.Clear()
27:                     .Connection = connection
28:                     .CommandType = CommandType.Text
29:                     .CommandText = sql
30:                     reader = .ExecuteReader
31:
                    End With
32:                 For index = 0 To reader.FieldCount - 1
33:                     If UCase(reader.GetName(index).ToString()) = UCase("ICaseNumber") Then
34:                         found = True
35:
                        End If
36:
                    Next
37:                 reader.Close()
38:                 If found = False Then
39:                     sql = ""
40:                     ExecuteSql(connection, sql)
41:                     sql = "Alter table Language add [LanguageID] long "
42:                     ExecuteSql(connection, sql)
43:                     sql = "Alter table Language add [DefaultValue] memo "
44:                     ExecuteSql(connection, sql)
45:                     sql = "Alter table Language add [DefValTranEdited] yesno "
46:                     ExecuteSql(connection, sql)
47:                     sql = "Alter table Language add [DefValTranslation] memo "
48:                     ExecuteSql(connection, sql)
49:                     sql = "Alter table Language add [EnglishVal] memo "
50:                     ExecuteSql(connection, sql)
51:                     sql = "Alter table Language add [FieldCaptionID] long "
52:                     ExecuteSql(connection, sql)
53:                     sql = "Alter table Language add [LanEdited] yesno "
54:                     ExecuteSql(connection, sql)
55:                     sql = "Alter table Language add [ApplicationID] long "
56:                     ExecuteSql(connection, sql)
57:                     sql = "Alter table Language add [Version] long "
58:                     ExecuteSql(connection, sql)
59:
                    End If
60:                 sql = "Select * from Language where 1 = 0"
61:                 With command
62:                     .Parameters.Clear()
63:                     .Connection = connection
64:                     .CommandType = CommandType.Text
65:                     .CommandText = sql
66:                     reader = .ExecuteReader
67:
                    End With
68:                 found = False
69:                 For index = 0 To reader.FieldCount - 1
70:                     If UCase(reader.GetName(index).ToString()) = UCase("EventDate") Then
71:                         found = True
72:
                        End If
73:
                    Next
74:                 reader.Close()
75:                 If found = False Then
76:                     sql = ""
77:                     ExecuteSql(connection, sql)
78:                     sql = "Alter table Language add [ActCourtDate] datetime "
79:                     ExecuteSql(connection, sql)
80:                     sql = "Alter table Language add [ActDefault] memo "
81:                     ExecuteSql(connection, sql)
82:                     sql = "Alter table Language add [ActEventCode] Text 50 "
83:                     ExecuteSql(connection, sql)
84:                     sql = "Alter table Language add [ActEventDate] datetime "
85:                     ExecuteSql(connection, sql)
86:                     sql = "Alter table Language add [ActEventId] long "
87:                     ExecuteSql(connection, sql)
88:                     sql = "Alter table Language add [ActEventLangUUID] Text 50 "
89:                     ExecuteSql(connection, sql)
90:                     sql = "Alter table Language add [ActLenTime] Text 255 "
91:                     ExecuteSql(connection, sql)
92:                     sql = "Alter table Language add [CurrDate] yesno "
93:                     ExecuteSql(connection, sql)
94:                     sql = "Alter table Language add [EventDate] datetime "
95:                     ExecuteSql(connection, sql)
96:                     sql = "Alter table Language add [EventDescription] memo "
97:                     ExecuteSql(connection, sql)
98:
                    End If
99:                 Dim adoxCatalog As New Catalog
100:                adoxCatalog.ActiveConnection = connection.ConnectionString
101:                createEventCst = True
102:                For Each existingTable As ADOX.Table In adoxCatalog.Tables
103:                    If existingTable.Name = "Event_Cst" Then
104:                        createEventCst = False
105:                        Exit For
106:
                        End If
107:
                    Next
108:                If createEventCst = True Then
109:                    sql = "CREATE TABLE [Event_Cst] ([TableID] long, [EventDefaultCode] Text 50, [MasterTempId] long, [CustomEventFlag] yesno, [CustomStartDate] datetime, [CustomStopDate] datetime, [EventDescription] Text 100, [CustomLenTime] Text 50 );"
110:                    ExecuteSql(connection, sql)
111:
                    End If
112:                createLanguageUuid = True
113:                For Each existingTable As ADOX.Table In adoxCatalog.Tables
114:                    If existingTable.Name = "LanguageUUID" Then
115:                        createLanguageUuid = False
116:                        Exit For
117:
                        End If
118:
                    Next
119:                If createLanguageUuid = True Then
120:                    sql = "CREATE TABLE [LanguageUUID] ([LanguageID] long, [LanguageUUID] Text 50 );"
121:                    ExecuteSql(connection, sql)
122:
                    End If
123:                reader.Close()
124:                found = False
125:                sql = "select * from CourtLocation where 1 = 0"
126:                With command
127:                    .Parameters.Clear()
128:                    .Connection = connection
129:                    .CommandType = CommandType.Text
130:                    .CommandText = sql
131:                    reader = .ExecuteReader
132:
                    End With
133:                For index = 0 To reader.FieldCount - 1
134:                    If UCase(reader.GetName(index).ToString()) = UCase("DUIDateLargerFlag") Then
135:                        found = True
136:
                        End If
137:
                    Next
138:                schemaTable = reader.GetSchemaTable
139:                reader.Close()
140:                If found = False Then
141:                    sql = ""
142:                    ExecuteSql(connection, sql)
143:                    sql = "Alter table CourtLocation add [DUIDateLargerCode] Text 50 "
144:                    ExecuteSql(connection, sql)
145:                    sql = "Alter table CourtLocation add [DUIDateLargerMessage] Memo "
146:                    ExecuteSql(connection, sql)
147:
                    End If
148:                If IsNothing(schemaTable) = False Then
149:                    For rowIndex = 0 To schemaTable.Rows.Count - 1
150:                        If UCase(schemaTable.Rows(rowIndex).Item("ColumnName").ToString()) = UCase("ShortWitMessage") And schemaTable.Rows(rowIndex).Item("DataTypeName") = "LONGCHAR" And schemaTable.Rows(rowIndex).Item("ColumnSize") < 255 Then
151:                            sql = "Alter table CourtLocation alter column  [ShortWitMessage] memo "
152:                            ExecuteSql(connection, sql)
153:
                            ElseIf UCase(schemaTable.Rows(rowIndex).Item("ColumnName").ToString()) = UCase("CodeOverride") And schemaTable.Rows(rowIndex).Item("DataTypeName") = "LONGCHAR" And schemaTable.Rows(rowIndex).Item("ColumnSize") < 255 Then
154:                            sql = "Alter table CourtLocation alter column  [CodeOverride] memo "
155:                            ExecuteSql(connection, sql)
156:
                            ElseIf UCase(schemaTable.Rows(rowIndex).Item("ColumnName").ToString()) = UCase("CrDocReqMessage") And schemaTable.Rows(rowIndex).Item("DataTypeName") = "LONGCHAR" And schemaTable.Rows(rowIndex).Item("ColumnSize") < 255 Then
157:                            sql = "Alter table CourtLocation alter column  [CrDocReqMessage] memo "
158:                            ExecuteSql(connection, sql)
159:
                            End If
160:
                        Next
161:
                    End If
162:                found = False
163:                sql = "select * from CrashReport where 1 = 0"
164:                With command
165:                    .Parameters.Clear()
166:                    .Connection = connection
167:                    .CommandType = CommandType.Text
168:                    .CommandText = sql
169:                    reader = .ExecuteReader
170:
                    End With
171:                For index = 0 To reader.FieldCount - 1
172:                    If UCase(reader.GetName(index).ToString()) = UCase("CrashLoad") Then
173:                        found = True
174:
                        End If
175:
                    Next
176:                reader.Close()
177:                If found = False Then
178:                    sql = ""
179:                    ExecuteSql(connection, sql)
180:
                    End If
181:                found = False
182:                sql = "select * from charging where 1 = 0"
183:                With command
184:                    .Parameters.Clear()
185:                    .Connection = connection
186:                    .CommandType = CommandType.Text
187:                    .CommandText = sql
188:                    reader = .ExecuteReader
189:
                    End With
190:                For index = 0 To reader.FieldCount - 1
191:                    If UCase(reader.GetName(index).ToString()) = UCase("DriverUpdateStatus") Then
192:                        found = True
193:
                        End If
194:
                    Next
195:                reader.Close()
196:                If found = False Then
197:                    sql = ""
198:                    ExecuteSql(connection, sql)
199:                    sql = ""
200:                    ExecuteSql(connection, sql)
201:
                    End If
202:                found = False
203:                sql = "select * from ChgDispoList where 1 = 0"
204:                With command
205:                    .Parameters.Clear()
206:                    .Connection = connection
207:                    .CommandType = CommandType.Text
208:                    .CommandText = sql
209:                    reader = .ExecuteReader
210:
                    End With
211:                For index = 0 To reader.FieldCount - 1
212:                    If UCase(reader.GetName(index).ToString()) = UCase("ExpungeTime") Then
213:                        found = True
214:
                        End If
215:
                    Next
216:                reader.Close()
217:                If found = False Then
218:                    sql = ""
219:                    ExecuteSql(connection, sql)
220:                    sql = ""
221:                    ExecuteSql(connection, sql)
222:
                    End If
223:                reader.Close()
                    ' found must be reset before each probe. Otherwise a True left over from the
                    ' previous table would skip this table's group. The group is skipped as soon
                    ' as its marker column exists. A new column added to an existing group
                    ' therefore never reaches databases that already have the marker; it needs its
                    ' own probe and marker.
                    found = False
                    ' "where 1 = 0" returns no rows, but the reader still exposes every column
                    ' name, so the probe costs no data. If the table is missing, ExecuteReader
                    ' throws, which ends the whole method in the Catch before the version is
                    ' recorded.
                    sql = "select * from ChgLegalAction where 1 = 0"
                    ' The command created for the Users query is reused for every probe. Nothing
                    ' in EnsureSchema ever adds a parameter to it, so Clear and the repeated
                    ' Connection and CommandType settings restate what is already set; only
                    ' CommandText changes from probe to probe.
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    ' The loop has no Exit For, so once found is True it stays True while the rest
                    ' of the columns are read. With columns ID, Note and EventTriggersFlag, index
                    ' runs from 0 to 2 and found becomes True at index 2. If FieldCount were 0,
                    ' the loop would run 0 to -1, the body would never execute, and found would
                    ' stay False.
                    For index = 0 To reader.FieldCount - 1
                        ' Both sides are uppercased, so the marker matches whatever case the
                        ' column name has in the database.
                        If UCase(reader.GetName(index).ToString()) = UCase("EventTriggersFlag") Then
                            found = True
                        End If
                    Next
                    ' The reader must be closed before ExecuteSql runs. While an OleDbDataReader
                    ' is open, its connection is busy and cannot execute another command.
                    reader.Close()
                    ' The marker is checked once for the whole group, and no single statement in
                    ' it is probed on its own. Each statement goes through its own ExecuteSql
                    ' call, so if the first one fails, the failure is reported and the second
                    ' still runs.
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    ' The reader was already closed before the group ran, and this second Close
                    ' leaves it closed, so the next probe starts with the connection free.
                    reader.Close()
                    ' Every probe block follows the same order: reset found, open a reader on the
                    ' table, scan its column names, close the reader, then run the group only if
                    ' the marker was absent. A new table check added to this sequence needs all
                    ' five steps in that order.
                    found = False
                    ' The probes run in a fixed order, and any one that throws ends the method. If
                    ' chargingAS400 is missing, the Catch is reached here, and every check below
                    ' it, the table creations and the version update are all skipped for this run;
                    ' the next startup starts over from the Users comparison.
                    sql = "select * from chargingAS400 where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        ' Worked example: a column stored as acasenumber becomes ACASENUMBER under
                        ' UCase, which equals UCase("ACaseNumber"), so found is set and the
                        ' chargingAS400 group is skipped.
                        If UCase(reader.GetName(index).ToString()) = UCase("ACaseNumber") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    ' This group runs only on a database where ACaseNumber is not yet a column of
                    ' chargingAS400. Once the column exists, later runs go straight from this test
                    ' to the Citation probe.
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    ' Second Close of the chargingAS400 reader, which was already closed above;
                    ' the Citation probe that follows assigns a new reader to the same variable.
                    reader.Close()
                    ' From here on most blocks close their reader only once, right after the
                    ' column scan. That single Close is enough for the group's ExecuteSql calls
                    ' and for the next ExecuteReader on the shared connection.
                    found = False
                    sql = "select * from Citation where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        ' ViolationDescription alone decides whether the two Citation statements
                        ' below run, whatever the state of any other Citation column.
                        If UCase(reader.GetName(index).ToString()) = UCase("ViolationDescription") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    ' Whether this group runs again on a later startup depends only on the marker.
                    ' If ViolationDescription is still absent after this run, the group is tried
                    ' again the next time the stored version differs from BackEndVersion, and
                    ' skipped for good once the marker exists.
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from CitEventCit where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        ' If CitEventCit exists but lacks CitMultCasesFlag, this call succeeds and
                        ' found simply stays False. Only a missing table makes the probe throw.
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        If UCase(reader.GetName(index).ToString()) = UCase("CitMultCasesFlag") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    ' The group's statements run in the order written, and each ExecuteNonQuery
                    ' finishes before the next call starts, so a later statement in a group
                    ' already sees any column an earlier one added.
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from CivilProcess where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        ' Each probe reads the table's columns as they are at the moment it runs,
                        ' so changes made by statements earlier in this same run are already
                        ' visible here.
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        If UCase(reader.GetName(index).ToString()) = UCase("PartyIdentifier") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    ' ExecuteSql is called without a value, so no parameter is bound to these
                    ' statements. It builds its own command for each call, which leaves this
                    ' method's probe command and its CommandText untouched.
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from Contacts where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        ' A failure opening this reader lands in EnsureSchema's Catch, which
                        ' reports the label number and the provider's message but passes an empty
                        ' string where ExecuteSql would pass the statement text.
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        ' Only the column name is compared, so a CustPartyID of any data type or
                        ' size counts as present and the Contacts group is skipped.
                        If UCase(reader.GetName(index).ToString()) = UCase("CustPartyID") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from CriminalActivity where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        ' ActivityOrder is looked up in the reader's column list, not in any data
                        ' row, so an empty CriminalActivity table is probed exactly like one full
                        ' of rows.
                        If UCase(reader.GetName(index).ToString()) = UCase("ActivityOrder") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from DocketNumber where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        ' GetName already returns the column name as a String, so ToString hands
                        ' it to UCase unchanged.
                        If UCase(reader.GetName(index).ToString()) = UCase("UpdateCount") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    ' Assigning a new reader to the same variable does not close the previous one.
                    ' The explicit Close after each scan is what frees the connection before the
                    ' next command runs.
                    sql = "select * from ESDSERVICE where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        If UCase(reader.GetName(index).ToString()) = UCase("UserDateCreated") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from ILOACT where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        If UCase(reader.GetName(index).ToString()) = UCase("ControllMuniFlag") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        ' The first statement of this group asks Access to change ControllMuniFlag
                        ' to yesno, the Access true/false type. Its outcome is handled inside
                        ' ExecuteSql, and the second statement of the group runs either way.
                        sql = "Alter table ILOACT alter COLUMN ControllMuniFlag yesno "
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from ILOIncident where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        ' ILOSwitch decides the ILOIncident group on its own. ILOSubject, probed
                        ' next, uses a different marker, so the two groups can run in any
                        ' combination on the same database.
                        If UCase(reader.GetName(index).ToString()) = UCase("ILOSwitch") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from ILOSubject where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        ' The same marker name is probed on CitEventCit, ILOSubject and
                        ' OtherCharge. Each probe reads only its own table, so each table's group
                        ' is decided separately.
                        If UCase(reader.GetName(index).ToString()) = UCase("CitMultCasesFlag") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from IncidentQueue where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        If UCase(reader.GetName(index).ToString()) = UCase("AdditionalInfo") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        ' This group changes column types rather than adding columns. It asks for
                        ' AdditionalInfo and then UserComment to become memo, the Access long-text
                        ' type, which is not held to the 255-character limit of Text. The second
                        ' ALTER is attempted even if the first fails.
                        sql = "Alter table IncidentQueue alter COLUMN AdditionalInfo memo "
                        ExecuteSql(connection, sql)
                        sql = "Alter table IncidentQueue alter COLUMN UserComment memo "
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from Investigate where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        ' FuzzyComment2 is compared as a whole name, so a table that only has a
                        ' similar column such as FuzzyComment does not count as having the marker,
                        ' and the group runs.
                        If UCase(reader.GetName(index).ToString()) = UCase("FuzzyComment2") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    ' Extra Close, as after the ChgLegalAction and chargingAS400 probes; the
                    ' Investigate reader was already closed before its group.
                    reader.Close()
                    found = False
                    sql = "select * from Journal where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        If UCase(reader.GetName(index).ToString()) = UCase("EndDateTime") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    ' When EndDateTime is present, the Journal block ends here with no statement
                    ' run, and the next reader opened is the one for OFFDEF.
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from OFFDEF where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        If UCase(reader.GetName(index).ToString()) = UCase("MaskedID") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from Offense where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        ' OFFDEF and Offense share the marker MaskedID. An earlier probe finding
                        ' it on OFFDEF has no effect here, because found was reset above.
                        If UCase(reader.GetName(index).ToString()) = UCase("MaskedID") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from Officer where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        If UCase(reader.GetName(index).ToString()) = UCase("StrikeOutFlag") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from OtherAgency where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        If UCase(reader.GetName(index).ToString()) = UCase("OriginatingAgency") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        ' The ALTER names the table Otheragency while the probe reads OtherAgency.
                        ' Access matches table names without regard to case, so both refer to the
                        ' same table. Text 100 asks for a text column of at most 100 characters.
                        sql = "Alter table Otheragency alter COLUMN OriginatingAgency Text 100 "
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from OtherAgencyOfficer where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        If UCase(reader.GetName(index).ToString()) = UCase("HistoryMasterID") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from OtherCharge where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        If UCase(reader.GetName(index).ToString()) = UCase("CitMultCasesFlag") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    ' The probe writes padmngr and the ALTER statements write PADMngr. Both refer
                    ' to the same table, because Access table names are not case-sensitive.
                    sql = "select * from padmngr where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        If UCase(reader.GetName(index).ToString()) = UCase("CashIN") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        ' CashIN is asked to become currency, the Access fixed-point money type,
                        ' and CashOn is then added with the same type. If CashOn already exists,
                        ' the ADD fails inside ExecuteSql and is only reported, so the method
                        ' still moves on to the Party probe.
                        sql = "Alter table PADMngr alter COLUMN CashIN currency"
                        ExecuteSql(connection, sql)
                        sql = "Alter table PADMngr add [CashOn] currency "
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from Party where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        If UCase(reader.GetName(index).ToString()) = UCase("ErrorFlag") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from PropertyDamage where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        ' ValueOrDisplayTime is the marker for PropertyDamage, PropertySeized and
                        ' Transport in turn. Finding it on one of these tables does not skip the
                        ' group of another, because found is reset before each probe.
                        If UCase(reader.GetName(index).ToString()) = UCase("ValueOrDisplayTime") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from PropertySeized where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        If UCase(reader.GetName(index).ToString()) = UCase("ValueOrDisplayTime") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from Transport where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        If UCase(reader.GetName(index).ToString()) = UCase("ValueOrDisplayTime") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    found = False
                    sql = "select * from Vehicle where 1 = 0"
                    With command
                        .Parameters.Clear()
                        .Connection = connection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        reader = .ExecuteReader
                    End With
                    For index = 0 To reader.FieldCount - 1
                        ' MaskedLicense on Vehicle is the last column marker checked before the
                        ' table-creation step that follows.
                        If UCase(reader.GetName(index).ToString()) = UCase("MaskedLicense") Then
                            found = True
                        End If
                    Next
                    reader.Close()
                    ' This is the last probe-and-group block before the ADOX check for the
                    ' remaining tables, which reuses the Catalog opened before the Event_Cst
                    ' check. A probe on City or any other table created below has to come after
                    ' that table's CREATE TABLE. Otherwise, on a database that lacks the table,
                    ' the probe throws and ends the method.
                    If found = False Then
                        sql = ""
                        ExecuteSql(connection, sql)
                        sql = ""
                        ExecuteSql(connection, sql)
                    End If
                    ' No numbered label comes between here and the ChgLegalAction probe. A failure
                    ' anywhere in this stretch is reported with Erl() = 223, the last numeric
                    ' label passed.
                    reader.Close()
224:                createApplicationParent = True
225:                createCity = True
226:                createCountry = True
227:                createDefaultData = True
228:                createDetail = True
229:                createField = True
230:                createGrid = True
231:                createForms = True
232:                For Each existingTable As ADOX.Table In adoxCatalog.Tables
233:                    If existingTable.Name = "ApplicationParent" Then
234:                        createApplicationParent = False
235:
                        End If
236:                    If existingTable.Name = "City" Then
237:                        createCity = False
238:
                        End If
239:                    If existingTable.Name = "Country" Then
240:                        createCountry = False
241:
                        End If
242:                    If existingTable.Name = "DefaultData" Then
243:                        createDefaultData = False
244:
                        End If
245:                    If existingTable.Name = "Detail" Then
246:                        createDetail = False
247:
                        End If
248:                    If existingTable.Name = "Field" Then
249:                        createField = False
250:
                        End If
251:                    If UCase(existingTable.Name) = UCase("Forms") Then
252:                        createForms = False
253:
                        End If
254:                    If existingTable.Name = "Grid" Then
255:                        createGrid = False
256:
                        End If
257:
                    Next
258:                If createApplicationParent Then
259:                    sql = "CREATE TABLE [ApplicationParent] ([ParentAppID] long, [ChildAppID] long );"
260:                    ExecuteSql(connection, sql)
261:
                    End If
262:                If createCity Then
263:                    sql = "CREATE TABLE [City] ([CityID] long, [City] Text 50, [ImageID] long, [CaseType] Text 50, [SubCaseType] Text 50 , [AppID] long ) ;"
264:                    ExecuteSql(connection, sql)
265:
                    End If
266:                If createCountry Then
267:                    sql = "CREATE TABLE [Country] ([ParentAppID] long, [CountryID] long, [Country] Text 50) ;"
268:                    ExecuteSql(connection, sql)
269:
                    End If
270:                If createDefaultData Then
271:                    sql = "CREATE TABLE [DefaultData] ([FormsId] long, [ControlID] long, [ControlKey] long, [Tag] long, [Value] Text 255, [SearchResultFlag] long) ;"
272:                    ExecuteSql(connection, sql)
273:
                    End If
274:                If createDetail Then
275:                    sql = "CREATE TABLE [Detail] ([DetailID] long, [ActType] long, [TypeCode] Text 15, [Action] Text 100 ) ;"
276:                    ExecuteSql(connection, sql)
277:
                    End If
278:                If createField Then
279:                    sql = "CREATE TABLE [Field] ([FieldKey] long, [FieldName] Text 100, [FieldType] Text 3, [FieldDescription] Text 255) ;"
280:                    ExecuteSql(connection, sql)
281:
                    End If
282:                found = False
283:                sql = "select * from City where 1 = 0"
284:                With command
285:                    .Parameters.Clear()
286:                    .Connection = connection
287:                    .CommandType = CommandType.Text
288:                    .CommandText = sql
289:                    reader = .ExecuteReader
290:
                    End With
291:                For index = 0 To reader.FieldCount - 1
292:                    If UCase(reader.GetName(index).ToString()) = UCase("AppID") Then
293:                        found = True
294:
                        End If
295:
                    Next
296:                reader.Close()
297:                If found = False Then
298:                    sql = ""
299:                    ExecuteSql(connection, sql)
300:
                    End If
301:                If createForms Then
302:                    sql = "CREATE TABLE [Forms] ([FormsId] long, [Appid] long, [Version] long, [Title] Text 50, [WizardActForm] yesno) ;"
303:                    ExecuteSql(connection, sql)
304:                    sql = ""
305:                    ExecuteSql(connection, sql)
306:                    sql = ""
307:                    ExecuteSql(connection, sql)
308:                    sql = ""
309:                    ExecuteSql(connection, sql)
310:                    sql = ""
311:                    ExecuteSql(connection, sql)
312:
                    End If
313:                If createGrid Then
314:                    sql = "CREATE TABLE [Grid] ([FieldKey] long, [GridType] long, [FormsId] long, [ControlKey] long, [LabelKey] long, [SSTab] Text 255,  [Tag] Text 5) ;"
315:                    ExecuteSql(connection, sql)
316:
                    End If
317:                found = False
318:                sql = "Select * from Default_Value where 1 = 0"
319:                With command
320:                    .Parameters.Clear()
321:                    .Connection = connection
322:                    .CommandType = CommandType.Text
323:                    .CommandText = sql
324:                    reader = .ExecuteReader
325:
                    End With
326:                For index = 0 To reader.FieldCount - 1
327:                    If UCase(reader.GetName(index).ToString()) = UCase("Value_Type") Then
328:                        found = True
329:
                        End If
330:
                    Next
331:                reader.Close()
332:                If found = False Then
333:                    sql = ""
334:                    ExecuteSql(connection, sql)
335:                    sql = ""
336:                    ExecuteSql(connection, sql)
337:
                    End If
338:                sql = ""
339:                With command
340:                    .Parameters.Clear()
341:                    .Connection = connection
342:                    .CommandType = CommandType.Text
343:                    .CommandText = sql
344:                    reader = .ExecuteReader
345:
                    End With
346:                memoSchemaTable = reader.GetSchemaTable
347:                reader.Close()
348:                If IsNothing(memoSchemaTable) = False Then
349:                    For memoRowIndex = 0 To memoSchemaTable.Rows.Count - 1
350:                        If memoSchemaTable.Rows(memoRowIndex).Item("") = "" And memoSchemaTable.Rows(memoRowIndex).Item("") < 255 Then
351:                            sql = ""
352:                            ExecuteSql(connection, sql)
353:                            sql = ""
354:                            ExecuteSql(connection, sql)
355:
                            End If
356:
                        Next
357:
                    End If
358:
                End If
359:
            End If
            ' Closes the Users reader in the two paths that leave it open: the stored version
            ' already matches, or Users has no rows. The UPDATE below runs on the same connection,
            ' so this reader has to be closed first. In the migration path, the variable holds the
            ' reader from that path's last query, which is already closed, and this call leaves it
            ' closed. A failure here goes to EnsureSchema's own Catch, which skips the version
            ' update.
            reader.Close()
360:        sql = "update users set EDIT_DATE = ?"
361:        ExecuteSql(connection, sql, AppState.BackEndVersion)
362:
        Catch ex As Exception
363:        AppState.HandleError(moduleName & "" & Erl(), ex.Message, "")
364:
        Finally
365:        reader = Nothing
366:
        End Try
    End Sub
End Class
