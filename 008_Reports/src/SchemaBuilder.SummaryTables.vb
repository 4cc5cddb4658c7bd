' Defines report tables in an ADOX catalog and moves a form's image files into an archive folder.
' Each table routine builds a new ADOX.Table and takes its table and column names from
' Resources2.StringTable. It marks every column nullable and appends the table to the catalog the
' caller passes in, so the caller owns that catalog and its connection. ArchiveDocuments works
' from AppState.DbConnection and the AppState folder paths. It takes its file name fragments from
' the same string table. Every routine catches its own exceptions and sends them to
' AppState.HandleError under _logPrefix. The message includes Erl(), the numeric label of the last
' labelled statement reached, so the log shows how far the routine got.
Partial Public Class SchemaBuilder

    ''' <summary>
    ''' Builds a table of 34 variable-length Unicode text columns and appends it to the catalog.
    ''' Twenty-four columns allow 50 characters, the seventh allows 100, and the seventeenth through
    ''' twenty-fifth allow 255 each. The adVarWChar size sets the maximum character count.
    ''' Attributes are set to adColNullable on every column before catalog.Tables.Append, so the
    ''' nullability goes in with the table definition. Any error is logged through HandleError and
    ''' not rethrown, so the caller continues whether or not the table was added. An error can come
    ''' from the catalog, such as a duplicate table name. The Finally block releases the local table
    ''' reference in both cases.
    ''' </summary>
    Private Sub CreateMainTable2(ByVal catalog As ADOX.Catalog)
1:      Dim tbl As ADOX.Table
2:      Try
3:          tbl = New ADOX.Table
4:          tbl.Name = Resources2.StringTable.GetString2(82620)
5:          With tbl.Columns
6:              .Append(Resources2.StringTable.GetString2(82624), ADOX.DataTypeEnum.adVarWChar, 50)
7:              .Append(Resources2.StringTable.GetString2(82628), ADOX.DataTypeEnum.adVarWChar, 50)
8:              .Append(Resources2.StringTable.GetString2(82632), ADOX.DataTypeEnum.adVarWChar, 50)
9:              .Append(Resources2.StringTable.GetString2(82636), ADOX.DataTypeEnum.adVarWChar, 50)
10:             .Append(Resources2.StringTable.GetString2(82640), ADOX.DataTypeEnum.adVarWChar, 50)
11:             .Append(Resources2.StringTable.GetString2(82644), ADOX.DataTypeEnum.adVarWChar, 50)
12:             .Append(Resources2.StringTable.GetString2(82648), ADOX.DataTypeEnum.adVarWChar, 100)
13:             .Append(Resources2.StringTable.GetString2(82652), ADOX.DataTypeEnum.adVarWChar, 50)
14:             .Append(Resources2.StringTable.GetString2(82656), ADOX.DataTypeEnum.adVarWChar, 50)
15:             .Append(Resources2.StringTable.GetString2(82660), ADOX.DataTypeEnum.adVarWChar, 50)
16:             .Append(Resources2.StringTable.GetString2(82664), ADOX.DataTypeEnum.adVarWChar, 50)
17:             .Append(Resources2.StringTable.GetString2(82668), ADOX.DataTypeEnum.adVarWChar, 50)
18:             .Append(Resources2.StringTable.GetString2(82672), ADOX.DataTypeEnum.adVarWChar, 50)
19:             .Append(Resources2.StringTable.GetString2(82676), ADOX.DataTypeEnum.adVarWChar, 50)
20:             .Append(Resources2.StringTable.GetString2(82680), ADOX.DataTypeEnum.adVarWChar, 50)
21:             .Append(Resources2.StringTable.GetString2(82684), ADOX.DataTypeEnum.adVarWChar, 50)
22:             .Append(Resources2.StringTable.GetString2(82688), ADOX.DataTypeEnum.adVarWChar, 255)
23:             .Append(Resources2.StringTable.GetString2(82692), ADOX.DataTypeEnum.adVarWChar, 255)
24:             .Append(Resources2.StringTable.GetString2(82696), ADOX.DataTypeEnum.adVarWChar, 255)
25:             .Append(Resources2.StringTable.GetString2(82700), ADOX.DataTypeEnum.adVarWChar, 255)
26:             .Append(Resources2.StringTable.GetString2(82704), ADOX.DataTypeEnum.adVarWChar, 255)
27:             .Append(Resources2.StringTable.GetString2(82708), ADOX.DataTypeEnum.adVarWChar, 255)
28:             .Append(Resources2.StringTable.GetString2(82712), ADOX.DataTypeEnum.adVarWChar, 255)
29:             .Append(Resources2.StringTable.GetString2(82716), ADOX.DataTypeEnum.adVarWChar, 255)
30:             .Append(Resources2.StringTable.GetString2(82720), ADOX.DataTypeEnum.adVarWChar, 255)
31:             .Append(Resources2.StringTable.GetString2(82724), ADOX.DataTypeEnum.adVarWChar, 50)
32:             .Append(Resources2.StringTable.GetString2(82728), ADOX.DataTypeEnum.adVarWChar, 50)
33:             .Append(Resources2.StringTable.GetString2(82732), ADOX.DataTypeEnum.adVarWChar, 50)
34:             .Append(Resources2.StringTable.GetString2(82736), ADOX.DataTypeEnum.adVarWChar, 50)
35:             .Append(Resources2.StringTable.GetString2(82740), ADOX.DataTypeEnum.adVarWChar, 50)
36:             .Append(Resources2.StringTable.GetString2(82744), ADOX.DataTypeEnum.adVarWChar, 50)
37:             .Append(Resources2.StringTable.GetString2(82748), ADOX.DataTypeEnum.adVarWChar, 50)
38:             .Append(Resources2.StringTable.GetString2(82752), ADOX.DataTypeEnum.adVarWChar, 50)
39:             .Append(Resources2.StringTable.GetString2(82756), ADOX.DataTypeEnum.adVarWChar, 50)
40:         End With

41:         Dim col As ADOX.Column
42:         For Each col In tbl.Columns
43:             With col
44:                 .Attributes = ADOX.ColumnAttributesEnum.adColNullable
45:             End With
46:         Next
47:         catalog.Tables.Append(tbl)

48:     Catch ex As Exception
49:         AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(82760) & Erl(), ex.Message, "")
50:     Finally
51:         tbl = Nothing
52:     End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the larger table routine, but this table has 21 text columns.
    ''' Twenty of them allow 50 characters, and the seventeenth allows 255. The table is appended
    ''' only after every column is marked nullable. The appended table therefore accepts rows with
    ''' any subset of the 21 fields left empty. If Append or any column step throws, HandleError
    ''' records the failure and the routine returns normally. In that case this table is not added
    ''' to the catalog, and the other table routines are unaffected.
    ''' </summary>
    Private Sub CreateSecondaryTable3(ByVal catalog As ADOX.Catalog)
1:      Dim tbl As ADOX.Table
2:      Try
3:          tbl = New ADOX.Table
4:          tbl.Name = Resources2.StringTable.GetString2(82764)
5:          With tbl.Columns
6:              .Append(Resources2.StringTable.GetString2(82768), ADOX.DataTypeEnum.adVarWChar, 50)
7:              .Append(Resources2.StringTable.GetString2(82772), ADOX.DataTypeEnum.adVarWChar, 50)
8:              .Append(Resources2.StringTable.GetString2(82776), ADOX.DataTypeEnum.adVarWChar, 50)
9:              .Append(Resources2.StringTable.GetString2(82780), ADOX.DataTypeEnum.adVarWChar, 50)
10:             .Append(Resources2.StringTable.GetString2(82784), ADOX.DataTypeEnum.adVarWChar, 50)
11:             .Append(Resources2.StringTable.GetString2(82788), ADOX.DataTypeEnum.adVarWChar, 50)
12:             .Append(Resources2.StringTable.GetString2(82792), ADOX.DataTypeEnum.adVarWChar, 50)
13:             .Append(Resources2.StringTable.GetString2(82796), ADOX.DataTypeEnum.adVarWChar, 50)
14:             .Append(Resources2.StringTable.GetString2(82800), ADOX.DataTypeEnum.adVarWChar, 50)
15:             .Append(Resources2.StringTable.GetString2(82804), ADOX.DataTypeEnum.adVarWChar, 50)
16:             .Append(Resources2.StringTable.GetString2(82808), ADOX.DataTypeEnum.adVarWChar, 50)
17:             .Append(Resources2.StringTable.GetString2(82812), ADOX.DataTypeEnum.adVarWChar, 50)
18:             .Append(Resources2.StringTable.GetString2(82816), ADOX.DataTypeEnum.adVarWChar, 50)
19:             .Append(Resources2.StringTable.GetString2(82820), ADOX.DataTypeEnum.adVarWChar, 50)
20:             .Append(Resources2.StringTable.GetString2(82824), ADOX.DataTypeEnum.adVarWChar, 50)
21:             .Append(Resources2.StringTable.GetString2(82828), ADOX.DataTypeEnum.adVarWChar, 50)
22:             .Append(Resources2.StringTable.GetString2(82832), ADOX.DataTypeEnum.adVarWChar, 255)
23:             .Append(Resources2.StringTable.GetString2(82836), ADOX.DataTypeEnum.adVarWChar, 50)
24:             .Append(Resources2.StringTable.GetString2(82840), ADOX.DataTypeEnum.adVarWChar, 50)
25:             .Append(Resources2.StringTable.GetString2(82844), ADOX.DataTypeEnum.adVarWChar, 50)
26:             .Append(Resources2.StringTable.GetString2(82848), ADOX.DataTypeEnum.adVarWChar, 50)
27:         End With

28:         Dim col As ADOX.Column
29:         For Each col In tbl.Columns
30:             With col
31:                 .Attributes = ADOX.ColumnAttributesEnum.adColNullable
32:             End With
33:         Next
34:         catalog.Tables.Append(tbl)

35:     Catch ex As Exception
36:         AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(82852) & Erl(), ex.Message, "")
37:     Finally
38:         tbl = Nothing
39:     End Try
    End Sub

    ''' <summary>
    ''' Moves one form-level image and then every per-record image for a form into folders under
    ''' archiveFolder. It returns True when both stages finish and False after logging any
    ''' exception. The first query's text result passes through Val, so "12" gives 12, "12abc" gives
    ''' 12, and an empty or non-numeric result gives 0; that number goes into every file name. Each
    ''' move creates the target folder if needed and deletes any existing target file first, because
    ''' File.Copy without overwrite throws on an existing file. It then copies and deletes the
    ''' source. A missing source file is skipped. Files moved before an exception stay moved.
    ''' </summary>
    Public Function ArchiveDocuments(ByVal formId As Integer, ByVal archiveFolder As String)
1:      Dim sql As String = ""
2:      Dim fid As Integer
3:      Dim pic As String = ""
4:      Dim oldpic As String = ""
5:      Dim picFolder As String = ""
6:      Dim newpic As String = ""
7:      Dim oldFile As String = ""
8:      Dim recordId As Integer
11:     Dim folder As String = ""
12:     Dim alt As String = ""
13:     Dim cmd As New SqlClient.SqlCommand
14:     Dim rd As SqlClient.SqlDataReader = Nothing
15:     Try
16:         sql = Resources2.StringTable.GetString2(82856) & formId & Resources2.StringTable.GetString2(82860)
17:         fid = Val(DatabaseModule.QueryString(sql))

18:         oldpic = AppState.AppDataFolder & Resources2.StringTable.GetString2(82864)
19:         pic = oldpic & fid & Resources2.StringTable.GetString2(82868)
20:         alt = archiveFolder & Resources2.StringTable.GetString2(82872)
21:         newpic = alt & Resources2.StringTable.GetString2(82876) & fid & Resources2.StringTable.GetString2(82880)

22:         If Not IO.Directory.Exists(alt) Then
23:             IO.Directory.CreateDirectory(alt)
24:         End If

25:         If IO.File.Exists(pic) Then
26:             If IO.File.Exists(newpic) Then
27:                 IO.File.Delete(newpic)
28:             End If
29:             IO.File.Copy(pic, newpic)
30:             IO.File.Delete(pic)
31:         End If

32:         sql = Resources2.StringTable.GetString2(82884) & formId & Resources2.StringTable.GetString2(82888)
33:         With cmd
34:             .Parameters.Clear()
35:             .Connection = AppState.DbConnection
36:             .CommandType = CommandType.Text
37:             .CommandText = sql
38:             rd = .ExecuteReader
39:         End With

40:         If rd.HasRows Then
41:             While rd.Read()
42:                 recordId = rd(Resources2.StringTable.GetString2(82892))
43:                 picFolder = AppState.PictureFolder & Resources2.StringTable.GetString2(82896)
44:                 oldFile = picFolder & fid & Resources2.StringTable.GetString2(82900) & recordId & Resources2.StringTable.GetString2(82904)
45:                 folder = archiveFolder & Resources2.StringTable.GetString2(82908)
46:                 newpic = ""
47:                 newpic = folder & fid & Resources2.StringTable.GetString2(82912) & recordId & Resources2.StringTable.GetString2(82916)
48:                 If Not IO.Directory.Exists(folder) Then
49:                     IO.Directory.CreateDirectory(folder)
50:                 End If
51:                 If IO.File.Exists(oldFile) Then
52:                     If IO.File.Exists(newpic) Then
53:                         IO.File.Delete(newpic)
54:                     End If
55:                     IO.File.Copy(oldFile, newpic)
56:                     IO.File.Delete(oldFile)
57:                 End If
58:             End While
59:         End If
60:         rd.Close()
61:         Return True

62:     Catch ex As Exception
63:         AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(82920) & Erl(), ex.Message, "")
64:         Return False
65:     Finally
66:         If Not rd Is Nothing Then rd.Close()
67:         rd = Nothing
68:         cmd = Nothing
69:     End Try
    End Function

    ''' <summary>
    ''' Adds a seven-column table to the catalog, and each column is a 50-character nullable Unicode
    ''' text field. The column names come from consecutive string table entries, so the column order
    ''' is the order of the Append calls here. Any code that reads or writes this table by position
    ''' depends on that order. Failures are logged through HandleError with the routine's own
    ''' message entry and the Erl() label, and they are not rethrown. When Append fails, the catalog
    ''' is left without this table.
    ''' </summary>
    Private Sub CreateLookupTable(ByVal catalog As ADOX.Catalog)
1:      Dim tbl As ADOX.Table
2:      Try
3:          tbl = New ADOX.Table
4:          tbl.Name = Resources2.StringTable.GetString2(82924)
5:          With tbl.Columns
6:              .Append(Resources2.StringTable.GetString2(82928), ADOX.DataTypeEnum.adVarWChar, 50)
7:              .Append(Resources2.StringTable.GetString2(82932), ADOX.DataTypeEnum.adVarWChar, 50)
8:              .Append(Resources2.StringTable.GetString2(82936), ADOX.DataTypeEnum.adVarWChar, 50)
9:              .Append(Resources2.StringTable.GetString2(82940), ADOX.DataTypeEnum.adVarWChar, 50)
10:             .Append(Resources2.StringTable.GetString2(82944), ADOX.DataTypeEnum.adVarWChar, 50)
11:             .Append(Resources2.StringTable.GetString2(82948), ADOX.DataTypeEnum.adVarWChar, 50)
12:             .Append(Resources2.StringTable.GetString2(82952), ADOX.DataTypeEnum.adVarWChar, 50)
13:         End With

14:         Dim col As ADOX.Column
15:         For Each col In tbl.Columns
16:             With col
17:                 .Attributes = ADOX.ColumnAttributesEnum.adColNullable
18:             End With
19:         Next
20:         catalog.Tables.Append(tbl)

21:     Catch ex As Exception
22:         AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(82956) & Erl(), ex.Message, "")
23:     Finally
24:         tbl = Nothing
25:     End Try
    End Sub

    ''' <summary>
    ''' Adds a 14-column table to the catalog. The first 13 columns are 50-character text, and the
    ''' last allows 100 characters. As in the other table routines, every column gets adColNullable
    ''' before the single catalog.Tables.Append call. Because of that order, the columns are never
    ''' in the catalog with different attributes. An exception at any step is reported through
    ''' AppState.HandleError and swallowed. The Finally block drops the local table reference
    ''' whether or not the append succeeded.
    ''' </summary>
    Private Sub CreateSummaryTable(ByVal catalog As ADOX.Catalog)
1:      Dim tbl As ADOX.Table
2:      Try
3:          tbl = New ADOX.Table
4:          tbl.Name = Resources2.StringTable.GetString2(82960)
5:          With tbl.Columns
6:              .Append(Resources2.StringTable.GetString2(82964), ADOX.DataTypeEnum.adVarWChar, 50)
7:              .Append(Resources2.StringTable.GetString2(82968), ADOX.DataTypeEnum.adVarWChar, 50)
8:              .Append(Resources2.StringTable.GetString2(82972), ADOX.DataTypeEnum.adVarWChar, 50)
9:              .Append(Resources2.StringTable.GetString2(82976), ADOX.DataTypeEnum.adVarWChar, 50)
10:             .Append(Resources2.StringTable.GetString2(82980), ADOX.DataTypeEnum.adVarWChar, 50)
11:             .Append(Resources2.StringTable.GetString2(82984), ADOX.DataTypeEnum.adVarWChar, 50)
12:             .Append(Resources2.StringTable.GetString2(82988), ADOX.DataTypeEnum.adVarWChar, 50)
13:             .Append(Resources2.StringTable.GetString2(82992), ADOX.DataTypeEnum.adVarWChar, 50)
14:             .Append(Resources2.StringTable.GetString2(82996), ADOX.DataTypeEnum.adVarWChar, 50)
15:             .Append(Resources2.StringTable.GetString2(83000), ADOX.DataTypeEnum.adVarWChar, 50)
16:             .Append(Resources2.StringTable.GetString2(83004), ADOX.DataTypeEnum.adVarWChar, 50)
17:             .Append(Resources2.StringTable.GetString2(83008), ADOX.DataTypeEnum.adVarWChar, 50)
18:             .Append(Resources2.StringTable.GetString2(83012), ADOX.DataTypeEnum.adVarWChar, 50)
19:             .Append(Resources2.StringTable.GetString2(83016), ADOX.DataTypeEnum.adVarWChar, 100)
20:         End With

21:         Dim col As ADOX.Column
22:         For Each col In tbl.Columns
23:             With col
24:                 .Attributes = ADOX.ColumnAttributesEnum.adColNullable
25:             End With
26:         Next
27:         catalog.Tables.Append(tbl)

28:     Catch ex As Exception
29:         AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(83020) & Erl(), ex.Message, "")
30:     Finally
31:         tbl = Nothing
32:     End Try
    End Sub

End Class
