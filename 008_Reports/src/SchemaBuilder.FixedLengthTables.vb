' Builds five tables in an ADOX catalog, each by the same recipe: a detached Table is created,
' named from the string table, and given variable-length Unicode text columns whose names also
' come from the string table. Every column is then flagged as fixed-length, and only after that is
' the table appended to the catalog passed in. The five methods share nothing but the _logPrefix
' field and the error reporter, so they can be called in any order, but each needs a catalog that
' can accept a new table. A failure inside any method is caught, logged with the numeric label of
' the statement reached, and not rethrown, so the caller carries on without that table.
Imports ADOX

Partial Public Class SchemaBuilder

    ''' <summary>
    ''' Defines the first table with 22 columns, each 50 characters wide. The order of the Append
    ''' calls fixes the column order of the created table, so inserting or moving a call shifts the
    ''' position of every later column.
    ''' </summary>
    Private Sub CreateFirstTable(ByVal e As Catalog)
1:      Dim newTable As Table
2:      Dim n As Columns
        ' Everything from building the table to appending it sits inside this block. The append to
        ' the catalog is the final step, so an error at any earlier step leaves the catalog
        ' without this table rather than with a half-built one.
        Try
3:          newTable = New Table
4:          newTable.Name = Resources2.StringTable.GetString2(80060)

5:          n = newTable.Columns
6:          n.Append(Resources2.StringTable.GetString2(80064), DataTypeEnum.adVarWChar, 50)
7:          n.Append(Resources2.StringTable.GetString2(80068), DataTypeEnum.adVarWChar, 50)
8:          n.Append(Resources2.StringTable.GetString2(80072), DataTypeEnum.adVarWChar, 50)
9:          n.Append(Resources2.StringTable.GetString2(80076), DataTypeEnum.adVarWChar, 50)
10:         n.Append(Resources2.StringTable.GetString2(80080), DataTypeEnum.adVarWChar, 50)
11:         n.Append(Resources2.StringTable.GetString2(80084), DataTypeEnum.adVarWChar, 50)
12:         n.Append(Resources2.StringTable.GetString2(80088), DataTypeEnum.adVarWChar, 50)
13:         n.Append(Resources2.StringTable.GetString2(80092), DataTypeEnum.adVarWChar, 50)
14:         n.Append(Resources2.StringTable.GetString2(80096), DataTypeEnum.adVarWChar, 50)
15:         n.Append(Resources2.StringTable.GetString2(80100), DataTypeEnum.adVarWChar, 50)
16:         n.Append(Resources2.StringTable.GetString2(80104), DataTypeEnum.adVarWChar, 50)
17:         n.Append(Resources2.StringTable.GetString2(80108), DataTypeEnum.adVarWChar, 50)
18:         n.Append(Resources2.StringTable.GetString2(80112), DataTypeEnum.adVarWChar, 50)
19:         n.Append(Resources2.StringTable.GetString2(80116), DataTypeEnum.adVarWChar, 50)
20:         n.Append(Resources2.StringTable.GetString2(80120), DataTypeEnum.adVarWChar, 50)
21:         n.Append(Resources2.StringTable.GetString2(80124), DataTypeEnum.adVarWChar, 50)
22:         n.Append(Resources2.StringTable.GetString2(80128), DataTypeEnum.adVarWChar, 50)
23:         n.Append(Resources2.StringTable.GetString2(80132), DataTypeEnum.adVarWChar, 50)
24:         n.Append(Resources2.StringTable.GetString2(80136), DataTypeEnum.adVarWChar, 50)
25:         n.Append(Resources2.StringTable.GetString2(80140), DataTypeEnum.adVarWChar, 50)
26:         n.Append(Resources2.StringTable.GetString2(80144), DataTypeEnum.adVarWChar, 50)
27:         n.Append(Resources2.StringTable.GetString2(80148), DataTypeEnum.adVarWChar, 50)
28:         n = Nothing

29:         Dim x As Column
30:         For Each x In newTable.Columns
31:             With x
32:                 .Attributes = ColumnAttributesEnum.adColFixed
33:             End With
34:         Next
35:         e.Tables.Append(newTable)
36:     Catch ex As Exception
37:         AppState.HandleError(_logPrefix + Resources2.StringTable.GetString2(80152) + CStr(Erl), ex.Message, "")
38:     Finally
39:         newTable = Nothing
40:     End Try
    End Sub

    ''' <summary>
    ''' Defines the second table with 19 columns, each 50 characters wide. It follows the same
    ''' build, flag and append sequence as the other four methods, so a change to that sequence
    ''' usually has to be repeated in all five.
    ''' </summary>
    Private Sub CreateSecondTable(ByVal e As Catalog)
1:      Dim newTable As Table
2:      Dim n As Columns
        ' The numeric statement labels inside this block restart at 1 in every method. A logged
        ' label only identifies the failing statement when it is read together with the message
        ' text, which comes from a different string ID in each method.
        Try
3:          newTable = New Table
4:          newTable.Name = Resources2.StringTable.GetString2(80156)

5:          n = newTable.Columns
6:          n.Append(Resources2.StringTable.GetString2(80160), DataTypeEnum.adVarWChar, 50)
7:          n.Append(Resources2.StringTable.GetString2(80164), DataTypeEnum.adVarWChar, 50)
8:          n.Append(Resources2.StringTable.GetString2(80168), DataTypeEnum.adVarWChar, 50)
9:          n.Append(Resources2.StringTable.GetString2(80172), DataTypeEnum.adVarWChar, 50)
10:         n.Append(Resources2.StringTable.GetString2(80176), DataTypeEnum.adVarWChar, 50)
11:         n.Append(Resources2.StringTable.GetString2(80180), DataTypeEnum.adVarWChar, 50)
12:         n.Append(Resources2.StringTable.GetString2(80184), DataTypeEnum.adVarWChar, 50)
13:         n.Append(Resources2.StringTable.GetString2(80188), DataTypeEnum.adVarWChar, 50)
14:         n.Append(Resources2.StringTable.GetString2(80192), DataTypeEnum.adVarWChar, 50)
15:         n.Append(Resources2.StringTable.GetString2(80196), DataTypeEnum.adVarWChar, 50)
16:         n.Append(Resources2.StringTable.GetString2(80200), DataTypeEnum.adVarWChar, 50)
17:         n.Append(Resources2.StringTable.GetString2(80204), DataTypeEnum.adVarWChar, 50)
18:         n.Append(Resources2.StringTable.GetString2(80208), DataTypeEnum.adVarWChar, 50)
19:         n.Append(Resources2.StringTable.GetString2(80212), DataTypeEnum.adVarWChar, 50)
20:         n.Append(Resources2.StringTable.GetString2(80216), DataTypeEnum.adVarWChar, 50)
21:         n.Append(Resources2.StringTable.GetString2(80220), DataTypeEnum.adVarWChar, 50)
22:         n.Append(Resources2.StringTable.GetString2(80224), DataTypeEnum.adVarWChar, 50)
23:         n.Append(Resources2.StringTable.GetString2(80228), DataTypeEnum.adVarWChar, 50)
24:         n.Append(Resources2.StringTable.GetString2(80232), DataTypeEnum.adVarWChar, 50)
25:         n = Nothing

26:         Dim x As Column
27:         For Each x In newTable.Columns
28:             With x
29:                 .Attributes = ColumnAttributesEnum.adColFixed
30:             End With
31:         Next
32:         e.Tables.Append(newTable)
33:     Catch ex As Exception
34:         AppState.HandleError(_logPrefix + Resources2.StringTable.GetString2(80236) + CStr(Erl), ex.Message, "")
35:     Finally
36:         newTable = Nothing
37:     End Try
    End Sub

    ''' <summary>
    ''' Defines the third table with 16 columns. The twelfth column, the one appended at label 17,
    ''' is 255 characters wide; all the others are 50.
    ''' </summary>
    Private Sub CreateThirdTable(ByVal e As Catalog)
1:      Dim newTable As Table
2:      Dim n As Columns
        ' The loop sets Attributes by plain assignment rather than by combining flags, so any
        ' flags Append gave a column are replaced and adColFixed is the only one left. The loop
        ' runs before the table is appended, so the flag is part of the definition the catalog
        ' receives. A column appended after the loop would not get it.
        Try
3:          newTable = New Table
4:          newTable.Name = Resources2.StringTable.GetString2(80240)

5:          n = newTable.Columns
6:          n.Append(Resources2.StringTable.GetString2(80244), DataTypeEnum.adVarWChar, 50)
7:          n.Append(Resources2.StringTable.GetString2(80248), DataTypeEnum.adVarWChar, 50)
8:          n.Append(Resources2.StringTable.GetString2(80252), DataTypeEnum.adVarWChar, 50)
9:          n.Append(Resources2.StringTable.GetString2(80256), DataTypeEnum.adVarWChar, 50)
10:         n.Append(Resources2.StringTable.GetString2(80260), DataTypeEnum.adVarWChar, 50)
11:         n.Append(Resources2.StringTable.GetString2(80264), DataTypeEnum.adVarWChar, 50)
12:         n.Append(Resources2.StringTable.GetString2(80268), DataTypeEnum.adVarWChar, 50)
13:         n.Append(Resources2.StringTable.GetString2(80272), DataTypeEnum.adVarWChar, 50)
14:         n.Append(Resources2.StringTable.GetString2(80276), DataTypeEnum.adVarWChar, 50)
15:         n.Append(Resources2.StringTable.GetString2(80280), DataTypeEnum.adVarWChar, 50)
16:         n.Append(Resources2.StringTable.GetString2(80284), DataTypeEnum.adVarWChar, 50)
17:         n.Append(Resources2.StringTable.GetString2(80288), DataTypeEnum.adVarWChar, 255)
18:         n.Append(Resources2.StringTable.GetString2(80292), DataTypeEnum.adVarWChar, 50)
19:         n.Append(Resources2.StringTable.GetString2(80296), DataTypeEnum.adVarWChar, 50)
20:         n.Append(Resources2.StringTable.GetString2(80300), DataTypeEnum.adVarWChar, 50)
21:         n.Append(Resources2.StringTable.GetString2(80304), DataTypeEnum.adVarWChar, 50)
22:         n = Nothing

23:         Dim x As Column
24:         For Each x In newTable.Columns
25:             With x
26:                 .Attributes = ColumnAttributesEnum.adColFixed
27:             End With
28:         Next
29:         e.Tables.Append(newTable)
30:     Catch ex As Exception
31:         AppState.HandleError(_logPrefix + Resources2.StringTable.GetString2(80308) + CStr(Erl), ex.Message, "")
32:     Finally
33:         newTable = Nothing
34:     End Try
    End Sub

    ''' <summary>
    ''' Defines the fourth table with 18 columns. The fourteenth column, the one appended at label
    ''' 19, is 255 characters wide; all the others are 50. Clearing n after the appends only drops
    ''' the local reference to the Columns collection, and the table keeps its columns.
    ''' </summary>
    Private Sub CreateFourthTable(ByVal e As Catalog)
1:      Dim newTable As Table
2:      Dim n As Columns
        ' The Finally step runs after success and failure alike. Setting newTable to Nothing only
        ' drops this method's reference. After a successful append, the catalog's Tables
        ' collection still refers to the table.
        Try
3:          newTable = New Table
4:          newTable.Name = Resources2.StringTable.GetString2(80312)

5:          n = newTable.Columns
6:          n.Append(Resources2.StringTable.GetString2(80316), DataTypeEnum.adVarWChar, 50)
7:          n.Append(Resources2.StringTable.GetString2(80320), DataTypeEnum.adVarWChar, 50)
8:          n.Append(Resources2.StringTable.GetString2(80324), DataTypeEnum.adVarWChar, 50)
9:          n.Append(Resources2.StringTable.GetString2(80328), DataTypeEnum.adVarWChar, 50)
10:         n.Append(Resources2.StringTable.GetString2(80332), DataTypeEnum.adVarWChar, 50)
11:         n.Append(Resources2.StringTable.GetString2(80336), DataTypeEnum.adVarWChar, 50)
12:         n.Append(Resources2.StringTable.GetString2(80340), DataTypeEnum.adVarWChar, 50)
13:         n.Append(Resources2.StringTable.GetString2(80344), DataTypeEnum.adVarWChar, 50)
14:         n.Append(Resources2.StringTable.GetString2(80348), DataTypeEnum.adVarWChar, 50)
15:         n.Append(Resources2.StringTable.GetString2(80352), DataTypeEnum.adVarWChar, 50)
16:         n.Append(Resources2.StringTable.GetString2(80356), DataTypeEnum.adVarWChar, 50)
17:         n.Append(Resources2.StringTable.GetString2(80360), DataTypeEnum.adVarWChar, 50)
18:         n.Append(Resources2.StringTable.GetString2(80364), DataTypeEnum.adVarWChar, 50)
19:         n.Append(Resources2.StringTable.GetString2(80368), DataTypeEnum.adVarWChar, 255)
20:         n.Append(Resources2.StringTable.GetString2(80372), DataTypeEnum.adVarWChar, 50)
21:         n.Append(Resources2.StringTable.GetString2(80376), DataTypeEnum.adVarWChar, 50)
22:         n.Append(Resources2.StringTable.GetString2(80380), DataTypeEnum.adVarWChar, 50)
23:         n.Append(Resources2.StringTable.GetString2(80384), DataTypeEnum.adVarWChar, 50)
24:         n = Nothing

25:         Dim x As Column
26:         For Each x In newTable.Columns
27:             With x
28:                 .Attributes = ColumnAttributesEnum.adColFixed
29:             End With
30:         Next
31:         e.Tables.Append(newTable)
32:     Catch ex As Exception
33:         AppState.HandleError(_logPrefix + Resources2.StringTable.GetString2(80388) + CStr(Erl), ex.Message, "")
34:     Finally
35:         newTable = Nothing
36:     End Try
    End Sub

    ''' <summary>
    ''' Defines the fifth table with 22 columns, each 50 characters wide. Its shape matches the
    ''' first table, but its table and column names come from their own string IDs, so the two
    ''' tables stay distinct in the catalog.
    ''' </summary>
    Private Sub CreateFifthTable(ByVal e As Catalog)
1:      Dim newTable As Table
2:      Dim n As Columns
        ' Worked case for the handler: if the append at label 35 raises an error, Erl gives 35.
        ' The first argument to HandleError is then _logPrefix, followed by the text of string
        ' 80484, followed by "35". ex.Message is passed as the second argument, and the third
        ' argument is always an empty string here. The exception is not rethrown, so the caller
        ' does not learn that this table is missing.
        Try
3:          newTable = New Table
4:          newTable.Name = Resources2.StringTable.GetString2(80392)

5:          n = newTable.Columns
6:          n.Append(Resources2.StringTable.GetString2(80396), DataTypeEnum.adVarWChar, 50)
7:          n.Append(Resources2.StringTable.GetString2(80400), DataTypeEnum.adVarWChar, 50)
8:          n.Append(Resources2.StringTable.GetString2(80404), DataTypeEnum.adVarWChar, 50)
9:          n.Append(Resources2.StringTable.GetString2(80408), DataTypeEnum.adVarWChar, 50)
10:         n.Append(Resources2.StringTable.GetString2(80412), DataTypeEnum.adVarWChar, 50)
11:         n.Append(Resources2.StringTable.GetString2(80416), DataTypeEnum.adVarWChar, 50)
12:         n.Append(Resources2.StringTable.GetString2(80420), DataTypeEnum.adVarWChar, 50)
13:         n.Append(Resources2.StringTable.GetString2(80424), DataTypeEnum.adVarWChar, 50)
14:         n.Append(Resources2.StringTable.GetString2(80428), DataTypeEnum.adVarWChar, 50)
15:         n.Append(Resources2.StringTable.GetString2(80432), DataTypeEnum.adVarWChar, 50)
16:         n.Append(Resources2.StringTable.GetString2(80436), DataTypeEnum.adVarWChar, 50)
17:         n.Append(Resources2.StringTable.GetString2(80440), DataTypeEnum.adVarWChar, 50)
18:         n.Append(Resources2.StringTable.GetString2(80444), DataTypeEnum.adVarWChar, 50)
19:         n.Append(Resources2.StringTable.GetString2(80448), DataTypeEnum.adVarWChar, 50)
20:         n.Append(Resources2.StringTable.GetString2(80452), DataTypeEnum.adVarWChar, 50)
21:         n.Append(Resources2.StringTable.GetString2(80456), DataTypeEnum.adVarWChar, 50)
22:         n.Append(Resources2.StringTable.GetString2(80460), DataTypeEnum.adVarWChar, 50)
23:         n.Append(Resources2.StringTable.GetString2(80464), DataTypeEnum.adVarWChar, 50)
24:         n.Append(Resources2.StringTable.GetString2(80468), DataTypeEnum.adVarWChar, 50)
25:         n.Append(Resources2.StringTable.GetString2(80472), DataTypeEnum.adVarWChar, 50)
26:         n.Append(Resources2.StringTable.GetString2(80476), DataTypeEnum.adVarWChar, 50)
27:         n.Append(Resources2.StringTable.GetString2(80480), DataTypeEnum.adVarWChar, 50)
28:         n = Nothing

29:         Dim x As Column
30:         For Each x In newTable.Columns
31:             With x
32:                 .Attributes = ColumnAttributesEnum.adColFixed
33:             End With
34:         Next
35:         e.Tables.Append(newTable)
36:     Catch ex As Exception
37:         AppState.HandleError(_logPrefix + Resources2.StringTable.GetString2(80484) + CStr(Erl), ex.Message, "")
38:     Finally
39:         newTable = Nothing
40:     End Try
    End Sub
End Class
