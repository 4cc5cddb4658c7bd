' Adds five tables of nullable Unicode text columns to an ADOX catalog supplied by the caller, one
' private method per table, each named after its column count (17, 91, 15, 47 and 21). Each method
' follows the same path: build a detached ADOX.Table, append text columns whose names come from
' Resources2.StringTable by numeric key, mark every column nullable, then append the table to the
' catalog. The table names, column names and error texts all come from one unbroken run of keys
' stepping by 4, from 79256 to 80056. The only state the methods share is the _logPrefix field
' used in error messages.
Partial Public Class SchemaBuilder
    ''' <summary>
    ''' Builds the 17-column table. Its name is key 79256, its columns are keys 79260 through 79324
    ''' in the order they are appended, and its error text is key 79328. For column n the key is
    ''' 79256 + 4n, so column 17 is 79256 + 68 = 79324. Every column is adVarWChar, whose size
    ''' argument is a maximum length in characters. Columns 6, 7 and 10 allow 100 characters, column
    ''' 15 allows 255, and the other thirteen allow 50.
    ''' </summary>
    Private Sub CreateTableWith17Columns(ByVal catalog As ADOX.Catalog)
1:      Dim tbl As ADOX.Table
2:      Dim col As ADOX.Column
        ' Until the final catalog.Tables.Append, all work happens on a table object that is not
        ' yet part of the catalog. A failure while adding columns therefore leaves the catalog
        ' unchanged. The Catch builds its message from _logPrefix, resource text 79328 and the
        ' current Erl value converted with CStr, then passes it to AppState.HandleError. The
        ' exception is not rethrown, so this method returns normally whether or not the table was
        ' created.
        Try
3:          tbl = New ADOX.Table
4:          tbl.Name = Resources2.StringTable.GetString2(79256)
5:          With tbl.Columns
6:              .Append(Resources2.StringTable.GetString2(79260), ADOX.DataTypeEnum.adVarWChar, 50)
7:              .Append(Resources2.StringTable.GetString2(79264), ADOX.DataTypeEnum.adVarWChar, 50)
8:              .Append(Resources2.StringTable.GetString2(79268), ADOX.DataTypeEnum.adVarWChar, 50)
9:              .Append(Resources2.StringTable.GetString2(79272), ADOX.DataTypeEnum.adVarWChar, 50)
10:             .Append(Resources2.StringTable.GetString2(79276), ADOX.DataTypeEnum.adVarWChar, 50)
11:             .Append(Resources2.StringTable.GetString2(79280), ADOX.DataTypeEnum.adVarWChar, 100)
12:             .Append(Resources2.StringTable.GetString2(79284), ADOX.DataTypeEnum.adVarWChar, 100)
13:             .Append(Resources2.StringTable.GetString2(79288), ADOX.DataTypeEnum.adVarWChar, 50)
14:             .Append(Resources2.StringTable.GetString2(79292), ADOX.DataTypeEnum.adVarWChar, 50)
15:             .Append(Resources2.StringTable.GetString2(79296), ADOX.DataTypeEnum.adVarWChar, 100)
16:             .Append(Resources2.StringTable.GetString2(79300), ADOX.DataTypeEnum.adVarWChar, 50)
17:             .Append(Resources2.StringTable.GetString2(79304), ADOX.DataTypeEnum.adVarWChar, 50)
18:             .Append(Resources2.StringTable.GetString2(79308), ADOX.DataTypeEnum.adVarWChar, 50)
19:             .Append(Resources2.StringTable.GetString2(79312), ADOX.DataTypeEnum.adVarWChar, 50)
20:             .Append(Resources2.StringTable.GetString2(79316), ADOX.DataTypeEnum.adVarWChar, 255)
21:             .Append(Resources2.StringTable.GetString2(79320), ADOX.DataTypeEnum.adVarWChar, 50)
22:             .Append(Resources2.StringTable.GetString2(79324), ADOX.DataTypeEnum.adVarWChar, 50)
23:         End With
24:
25:         For Each col In tbl.Columns
26:             With col
27:                 .Attributes = ADOX.ColumnAttributesEnum.adColNullable
28:             End With
29:         Next col
30:         catalog.Tables.Append(tbl)
31:         Exit Sub
        Catch oException As Exception
32:         AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(79328) & CStr(Erl), oException.Message, "")
33:         Exit Sub
        Finally
34:         tbl = Nothing
35:
        End Try
    End Sub
    ''' <summary>
    ''' Builds the widest table, with 91 columns. Its name is key 79332, its columns are keys 79336
    ''' through 79696 (79332 + 4 × 91 = 79696), and its error text is key 79700. A block of five
    ''' columns sized 255, 255, 255, 128 and 255 occurs three times, at columns 12–16, 32–36 and
    ''' 57–61. Columns 74–76 and 78–80 allow 100 characters and columns 84–87 allow 255. Every
    ''' remaining column allows 50.
    ''' </summary>
    Private Sub CreateTableWith91Columns(ByVal catalog As ADOX.Catalog)
1:      Dim tbl As ADOX.Table
2:      Dim col As ADOX.Column
        ' The For Each loop assigns Attributes outright instead of combining flags, so each of the
        ' 91 columns ends up with exactly adColNullable and can hold Null. The loop must run
        ' before catalog.Tables.Append, because that call creates the real table from the
        ' definition as it stands at that moment. If any step fails, the message uses key 79700
        ' and the method returns without rethrowing.
        Try
3:          tbl = New ADOX.Table
4:          tbl.Name = Resources2.StringTable.GetString2(79332)
5:          With tbl.Columns
6:              .Append(Resources2.StringTable.GetString2(79336), ADOX.DataTypeEnum.adVarWChar, 50)
7:              .Append(Resources2.StringTable.GetString2(79340), ADOX.DataTypeEnum.adVarWChar, 50)
8:              .Append(Resources2.StringTable.GetString2(79344), ADOX.DataTypeEnum.adVarWChar, 50)
9:              .Append(Resources2.StringTable.GetString2(79348), ADOX.DataTypeEnum.adVarWChar, 50)
10:             .Append(Resources2.StringTable.GetString2(79352), ADOX.DataTypeEnum.adVarWChar, 50)
11:             .Append(Resources2.StringTable.GetString2(79356), ADOX.DataTypeEnum.adVarWChar, 50)
12:             .Append(Resources2.StringTable.GetString2(79360), ADOX.DataTypeEnum.adVarWChar, 50)
13:             .Append(Resources2.StringTable.GetString2(79364), ADOX.DataTypeEnum.adVarWChar, 50)
14:             .Append(Resources2.StringTable.GetString2(79368), ADOX.DataTypeEnum.adVarWChar, 50)
15:             .Append(Resources2.StringTable.GetString2(79372), ADOX.DataTypeEnum.adVarWChar, 50)
16:             .Append(Resources2.StringTable.GetString2(79376), ADOX.DataTypeEnum.adVarWChar, 50)
17:             .Append(Resources2.StringTable.GetString2(79380), ADOX.DataTypeEnum.adVarWChar, 255)
18:             .Append(Resources2.StringTable.GetString2(79384), ADOX.DataTypeEnum.adVarWChar, 255)
19:             .Append(Resources2.StringTable.GetString2(79388), ADOX.DataTypeEnum.adVarWChar, 255)
20:             .Append(Resources2.StringTable.GetString2(79392), ADOX.DataTypeEnum.adVarWChar, 128)
21:             .Append(Resources2.StringTable.GetString2(79396), ADOX.DataTypeEnum.adVarWChar, 255)
22:             .Append(Resources2.StringTable.GetString2(79400), ADOX.DataTypeEnum.adVarWChar, 50)
23:             .Append(Resources2.StringTable.GetString2(79404), ADOX.DataTypeEnum.adVarWChar, 50)
24:             .Append(Resources2.StringTable.GetString2(79408), ADOX.DataTypeEnum.adVarWChar, 50)
25:             .Append(Resources2.StringTable.GetString2(79412), ADOX.DataTypeEnum.adVarWChar, 50)
26:             .Append(Resources2.StringTable.GetString2(79416), ADOX.DataTypeEnum.adVarWChar, 50)
27:             .Append(Resources2.StringTable.GetString2(79420), ADOX.DataTypeEnum.adVarWChar, 50)
28:             .Append(Resources2.StringTable.GetString2(79424), ADOX.DataTypeEnum.adVarWChar, 50)
29:             .Append(Resources2.StringTable.GetString2(79428), ADOX.DataTypeEnum.adVarWChar, 50)
30:             .Append(Resources2.StringTable.GetString2(79432), ADOX.DataTypeEnum.adVarWChar, 50)
31:             .Append(Resources2.StringTable.GetString2(79436), ADOX.DataTypeEnum.adVarWChar, 50)
32:             .Append(Resources2.StringTable.GetString2(79440), ADOX.DataTypeEnum.adVarWChar, 50)
33:             .Append(Resources2.StringTable.GetString2(79444), ADOX.DataTypeEnum.adVarWChar, 50)
34:             .Append(Resources2.StringTable.GetString2(79448), ADOX.DataTypeEnum.adVarWChar, 50)
35:             .Append(Resources2.StringTable.GetString2(79452), ADOX.DataTypeEnum.adVarWChar, 50)
36:             .Append(Resources2.StringTable.GetString2(79456), ADOX.DataTypeEnum.adVarWChar, 50)
37:             .Append(Resources2.StringTable.GetString2(79460), ADOX.DataTypeEnum.adVarWChar, 255)
38:             .Append(Resources2.StringTable.GetString2(79464), ADOX.DataTypeEnum.adVarWChar, 255)
39:             .Append(Resources2.StringTable.GetString2(79468), ADOX.DataTypeEnum.adVarWChar, 255)
40:             .Append(Resources2.StringTable.GetString2(79472), ADOX.DataTypeEnum.adVarWChar, 128)
41:             .Append(Resources2.StringTable.GetString2(79476), ADOX.DataTypeEnum.adVarWChar, 255)
42:             .Append(Resources2.StringTable.GetString2(79480), ADOX.DataTypeEnum.adVarWChar, 50)
43:             .Append(Resources2.StringTable.GetString2(79484), ADOX.DataTypeEnum.adVarWChar, 50)
44:             .Append(Resources2.StringTable.GetString2(79488), ADOX.DataTypeEnum.adVarWChar, 50)
45:             .Append(Resources2.StringTable.GetString2(79492), ADOX.DataTypeEnum.adVarWChar, 50)
46:             .Append(Resources2.StringTable.GetString2(79496), ADOX.DataTypeEnum.adVarWChar, 50)
47:             .Append(Resources2.StringTable.GetString2(79500), ADOX.DataTypeEnum.adVarWChar, 50)
48:             .Append(Resources2.StringTable.GetString2(79504), ADOX.DataTypeEnum.adVarWChar, 50)
49:             .Append(Resources2.StringTable.GetString2(79508), ADOX.DataTypeEnum.adVarWChar, 50)
50:             .Append(Resources2.StringTable.GetString2(79512), ADOX.DataTypeEnum.adVarWChar, 50)
51:             .Append(Resources2.StringTable.GetString2(79516), ADOX.DataTypeEnum.adVarWChar, 50)
52:             .Append(Resources2.StringTable.GetString2(79520), ADOX.DataTypeEnum.adVarWChar, 50)
53:             .Append(Resources2.StringTable.GetString2(79524), ADOX.DataTypeEnum.adVarWChar, 50)
54:             .Append(Resources2.StringTable.GetString2(79528), ADOX.DataTypeEnum.adVarWChar, 50)
55:             .Append(Resources2.StringTable.GetString2(79532), ADOX.DataTypeEnum.adVarWChar, 50)
56:             .Append(Resources2.StringTable.GetString2(79536), ADOX.DataTypeEnum.adVarWChar, 50)
57:             .Append(Resources2.StringTable.GetString2(79540), ADOX.DataTypeEnum.adVarWChar, 50)
58:             .Append(Resources2.StringTable.GetString2(79544), ADOX.DataTypeEnum.adVarWChar, 50)
59:             .Append(Resources2.StringTable.GetString2(79548), ADOX.DataTypeEnum.adVarWChar, 50)
60:             .Append(Resources2.StringTable.GetString2(79552), ADOX.DataTypeEnum.adVarWChar, 50)
61:             .Append(Resources2.StringTable.GetString2(79556), ADOX.DataTypeEnum.adVarWChar, 50)
62:             .Append(Resources2.StringTable.GetString2(79560), ADOX.DataTypeEnum.adVarWChar, 255)
63:             .Append(Resources2.StringTable.GetString2(79564), ADOX.DataTypeEnum.adVarWChar, 255)
64:             .Append(Resources2.StringTable.GetString2(79568), ADOX.DataTypeEnum.adVarWChar, 255)
65:             .Append(Resources2.StringTable.GetString2(79572), ADOX.DataTypeEnum.adVarWChar, 128)
66:             .Append(Resources2.StringTable.GetString2(79576), ADOX.DataTypeEnum.adVarWChar, 255)
67:             .Append(Resources2.StringTable.GetString2(79580), ADOX.DataTypeEnum.adVarWChar, 50)
68:             .Append(Resources2.StringTable.GetString2(79584), ADOX.DataTypeEnum.adVarWChar, 50)
69:             .Append(Resources2.StringTable.GetString2(79588), ADOX.DataTypeEnum.adVarWChar, 50)
70:             .Append(Resources2.StringTable.GetString2(79592), ADOX.DataTypeEnum.adVarWChar, 50)
71:             .Append(Resources2.StringTable.GetString2(79596), ADOX.DataTypeEnum.adVarWChar, 50)
72:             .Append(Resources2.StringTable.GetString2(79600), ADOX.DataTypeEnum.adVarWChar, 50)
73:             .Append(Resources2.StringTable.GetString2(79604), ADOX.DataTypeEnum.adVarWChar, 50)
74:             .Append(Resources2.StringTable.GetString2(79608), ADOX.DataTypeEnum.adVarWChar, 50)
75:             .Append(Resources2.StringTable.GetString2(79612), ADOX.DataTypeEnum.adVarWChar, 50)
76:             .Append(Resources2.StringTable.GetString2(79616), ADOX.DataTypeEnum.adVarWChar, 50)
77:             .Append(Resources2.StringTable.GetString2(79620), ADOX.DataTypeEnum.adVarWChar, 50)
78:             .Append(Resources2.StringTable.GetString2(79624), ADOX.DataTypeEnum.adVarWChar, 50)
79:             .Append(Resources2.StringTable.GetString2(79628), ADOX.DataTypeEnum.adVarWChar, 100)
80:             .Append(Resources2.StringTable.GetString2(79632), ADOX.DataTypeEnum.adVarWChar, 100)
81:             .Append(Resources2.StringTable.GetString2(79636), ADOX.DataTypeEnum.adVarWChar, 100)
82:             .Append(Resources2.StringTable.GetString2(79640), ADOX.DataTypeEnum.adVarWChar, 50)
83:             .Append(Resources2.StringTable.GetString2(79644), ADOX.DataTypeEnum.adVarWChar, 100)
84:             .Append(Resources2.StringTable.GetString2(79648), ADOX.DataTypeEnum.adVarWChar, 100)
85:             .Append(Resources2.StringTable.GetString2(79652), ADOX.DataTypeEnum.adVarWChar, 100)
86:             .Append(Resources2.StringTable.GetString2(79656), ADOX.DataTypeEnum.adVarWChar, 50)
87:             .Append(Resources2.StringTable.GetString2(79660), ADOX.DataTypeEnum.adVarWChar, 50)
88:             .Append(Resources2.StringTable.GetString2(79664), ADOX.DataTypeEnum.adVarWChar, 50)
89:             .Append(Resources2.StringTable.GetString2(79668), ADOX.DataTypeEnum.adVarWChar, 255)
90:             .Append(Resources2.StringTable.GetString2(79672), ADOX.DataTypeEnum.adVarWChar, 255)
91:             .Append(Resources2.StringTable.GetString2(79676), ADOX.DataTypeEnum.adVarWChar, 255)
92:             .Append(Resources2.StringTable.GetString2(79680), ADOX.DataTypeEnum.adVarWChar, 255)
93:             .Append(Resources2.StringTable.GetString2(79684), ADOX.DataTypeEnum.adVarWChar, 50)
94:             .Append(Resources2.StringTable.GetString2(79688), ADOX.DataTypeEnum.adVarWChar, 50)
95:             .Append(Resources2.StringTable.GetString2(79692), ADOX.DataTypeEnum.adVarWChar, 50)
96:             .Append(Resources2.StringTable.GetString2(79696), ADOX.DataTypeEnum.adVarWChar, 50)
97:         End With
98:
99:         For Each col In tbl.Columns
100:            With col
101:                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
102:            End With
103:        Next col
104:        catalog.Tables.Append(tbl)
105:        Exit Sub
        Catch oException As Exception
106:        AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(79700) & CStr(Erl), oException.Message, "")
107:        Exit Sub
        Finally
108:        tbl = Nothing
109:
        End Try
    End Sub
    ''' <summary>
    ''' Builds the 15-column table, the smallest of the five by column count. Its name is key 79704,
    ''' its columns are keys 79708 to 79764, and its error text is key 79768. Columns 4 and 6 allow
    ''' 100 characters, column 14 allows 255, and the remaining twelve allow 50. As a check of the
    ''' key rule, column 14 is 79704 + 4 × 14 = 79760, which matches its Append call.
    ''' </summary>
    Private Sub CreateTableWith15Columns(ByVal catalog As ADOX.Catalog)
1:      Dim tbl As ADOX.Table
2:      Dim col As ADOX.Column
        ' New ADOX.Table or any column Append may throw before catalog.Tables.Append is reached.
        ' In that case control jumps to the Catch and no partial table reaches the catalog.
        ' catalog.Tables.Append can also throw itself, for example when the catalog already holds
        ' a table of that name, and the same Catch logs that failure with key 79768. The col
        ' variable is declared outside the loop and is used only as the For Each iterator.
        Try
3:          tbl = New ADOX.Table
4:          tbl.Name = Resources2.StringTable.GetString2(79704)
5:          With tbl.Columns
6:              .Append(Resources2.StringTable.GetString2(79708), ADOX.DataTypeEnum.adVarWChar, 50)
7:              .Append(Resources2.StringTable.GetString2(79712), ADOX.DataTypeEnum.adVarWChar, 50)
8:              .Append(Resources2.StringTable.GetString2(79716), ADOX.DataTypeEnum.adVarWChar, 50)
9:              .Append(Resources2.StringTable.GetString2(79720), ADOX.DataTypeEnum.adVarWChar, 100)
10:             .Append(Resources2.StringTable.GetString2(79724), ADOX.DataTypeEnum.adVarWChar, 50)
11:             .Append(Resources2.StringTable.GetString2(79728), ADOX.DataTypeEnum.adVarWChar, 100)
12:             .Append(Resources2.StringTable.GetString2(79732), ADOX.DataTypeEnum.adVarWChar, 50)
13:             .Append(Resources2.StringTable.GetString2(79736), ADOX.DataTypeEnum.adVarWChar, 50)
14:             .Append(Resources2.StringTable.GetString2(79740), ADOX.DataTypeEnum.adVarWChar, 50)
15:             .Append(Resources2.StringTable.GetString2(79744), ADOX.DataTypeEnum.adVarWChar, 50)
16:             .Append(Resources2.StringTable.GetString2(79748), ADOX.DataTypeEnum.adVarWChar, 50)
17:             .Append(Resources2.StringTable.GetString2(79752), ADOX.DataTypeEnum.adVarWChar, 50)
18:             .Append(Resources2.StringTable.GetString2(79756), ADOX.DataTypeEnum.adVarWChar, 50)
19:             .Append(Resources2.StringTable.GetString2(79760), ADOX.DataTypeEnum.adVarWChar, 255)
20:             .Append(Resources2.StringTable.GetString2(79764), ADOX.DataTypeEnum.adVarWChar, 50)
21:         End With
22:
23:         For Each col In tbl.Columns
24:             With col
25:                 .Attributes = ADOX.ColumnAttributesEnum.adColNullable
26:             End With
27:         Next col
28:         catalog.Tables.Append(tbl)
29:         Exit Sub
        Catch oException As Exception
30:         AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(79768) & CStr(Erl), oException.Message, "")
31:         Exit Sub
        Finally
32:         tbl = Nothing
33:
        End Try
    End Sub
    ''' <summary>
    ''' Builds the 47-column table. Its name is key 79772, its columns are keys 79776 to 79960, and
    ''' its error text is key 79964. Column 34 is declared with size 1, so it holds at most one
    ''' character. Columns 21 through 27 allow 255 characters, columns 7, 14 and 16 allow 100, and
    ''' the other 36 allow 50.
    ''' </summary>
    Private Sub CreateTableWith47Columns(ByVal catalog As ADOX.Catalog)
1:      Dim tbl As ADOX.Table
2:      Dim col As ADOX.Column
        ' The steps inside Try run in a fixed order: create the table, set its Name, append all
        ' columns, mark them nullable, then append the table to the catalog. Name must be set
        ' before the catalog append because the catalog creates the table under that name. If the
        ' nullable loop were moved after catalog.Tables.Append, the table would be created before
        ' its 47 columns were marked nullable. Errors report key 79964 plus Erl through
        ' AppState.HandleError, with an empty third argument.
        Try
3:          tbl = New ADOX.Table
4:          tbl.Name = Resources2.StringTable.GetString2(79772)
5:          With tbl.Columns
6:              .Append(Resources2.StringTable.GetString2(79776), ADOX.DataTypeEnum.adVarWChar, 50)
7:              .Append(Resources2.StringTable.GetString2(79780), ADOX.DataTypeEnum.adVarWChar, 50)
8:              .Append(Resources2.StringTable.GetString2(79784), ADOX.DataTypeEnum.adVarWChar, 50)
9:              .Append(Resources2.StringTable.GetString2(79788), ADOX.DataTypeEnum.adVarWChar, 50)
10:             .Append(Resources2.StringTable.GetString2(79792), ADOX.DataTypeEnum.adVarWChar, 50)
11:             .Append(Resources2.StringTable.GetString2(79796), ADOX.DataTypeEnum.adVarWChar, 50)
12:             .Append(Resources2.StringTable.GetString2(79800), ADOX.DataTypeEnum.adVarWChar, 100)
13:             .Append(Resources2.StringTable.GetString2(79804), ADOX.DataTypeEnum.adVarWChar, 50)
14:             .Append(Resources2.StringTable.GetString2(79808), ADOX.DataTypeEnum.adVarWChar, 50)
15:             .Append(Resources2.StringTable.GetString2(79812), ADOX.DataTypeEnum.adVarWChar, 50)
16:             .Append(Resources2.StringTable.GetString2(79816), ADOX.DataTypeEnum.adVarWChar, 50)
17:             .Append(Resources2.StringTable.GetString2(79820), ADOX.DataTypeEnum.adVarWChar, 50)
18:             .Append(Resources2.StringTable.GetString2(79824), ADOX.DataTypeEnum.adVarWChar, 50)
19:             .Append(Resources2.StringTable.GetString2(79828), ADOX.DataTypeEnum.adVarWChar, 100)
20:             .Append(Resources2.StringTable.GetString2(79832), ADOX.DataTypeEnum.adVarWChar, 50)
21:             .Append(Resources2.StringTable.GetString2(79836), ADOX.DataTypeEnum.adVarWChar, 100)
22:             .Append(Resources2.StringTable.GetString2(79840), ADOX.DataTypeEnum.adVarWChar, 50)
23:             .Append(Resources2.StringTable.GetString2(79844), ADOX.DataTypeEnum.adVarWChar, 50)
24:             .Append(Resources2.StringTable.GetString2(79848), ADOX.DataTypeEnum.adVarWChar, 50)
25:             .Append(Resources2.StringTable.GetString2(79852), ADOX.DataTypeEnum.adVarWChar, 50)
26:             .Append(Resources2.StringTable.GetString2(79856), ADOX.DataTypeEnum.adVarWChar, 255)
27:             .Append(Resources2.StringTable.GetString2(79860), ADOX.DataTypeEnum.adVarWChar, 255)
28:             .Append(Resources2.StringTable.GetString2(79864), ADOX.DataTypeEnum.adVarWChar, 255)
29:             .Append(Resources2.StringTable.GetString2(79868), ADOX.DataTypeEnum.adVarWChar, 255)
30:             .Append(Resources2.StringTable.GetString2(79872), ADOX.DataTypeEnum.adVarWChar, 255)
31:             .Append(Resources2.StringTable.GetString2(79876), ADOX.DataTypeEnum.adVarWChar, 255)
32:             .Append(Resources2.StringTable.GetString2(79880), ADOX.DataTypeEnum.adVarWChar, 255)
33:             .Append(Resources2.StringTable.GetString2(79884), ADOX.DataTypeEnum.adVarWChar, 50)
34:             .Append(Resources2.StringTable.GetString2(79888), ADOX.DataTypeEnum.adVarWChar, 50)
35:             .Append(Resources2.StringTable.GetString2(79892), ADOX.DataTypeEnum.adVarWChar, 50)
36:             .Append(Resources2.StringTable.GetString2(79896), ADOX.DataTypeEnum.adVarWChar, 50)
37:             .Append(Resources2.StringTable.GetString2(79900), ADOX.DataTypeEnum.adVarWChar, 50)
38:             .Append(Resources2.StringTable.GetString2(79904), ADOX.DataTypeEnum.adVarWChar, 50)
39:             .Append(Resources2.StringTable.GetString2(79908), ADOX.DataTypeEnum.adVarWChar, 1)
40:             .Append(Resources2.StringTable.GetString2(79912), ADOX.DataTypeEnum.adVarWChar, 50)
41:             .Append(Resources2.StringTable.GetString2(79916), ADOX.DataTypeEnum.adVarWChar, 50)
42:             .Append(Resources2.StringTable.GetString2(79920), ADOX.DataTypeEnum.adVarWChar, 50)
43:             .Append(Resources2.StringTable.GetString2(79924), ADOX.DataTypeEnum.adVarWChar, 50)
44:             .Append(Resources2.StringTable.GetString2(79928), ADOX.DataTypeEnum.adVarWChar, 50)
45:             .Append(Resources2.StringTable.GetString2(79932), ADOX.DataTypeEnum.adVarWChar, 50)
46:             .Append(Resources2.StringTable.GetString2(79936), ADOX.DataTypeEnum.adVarWChar, 50)
47:             .Append(Resources2.StringTable.GetString2(79940), ADOX.DataTypeEnum.adVarWChar, 50)
48:             .Append(Resources2.StringTable.GetString2(79944), ADOX.DataTypeEnum.adVarWChar, 50)
49:             .Append(Resources2.StringTable.GetString2(79948), ADOX.DataTypeEnum.adVarWChar, 50)
50:             .Append(Resources2.StringTable.GetString2(79952), ADOX.DataTypeEnum.adVarWChar, 50)
51:             .Append(Resources2.StringTable.GetString2(79956), ADOX.DataTypeEnum.adVarWChar, 50)
52:             .Append(Resources2.StringTable.GetString2(79960), ADOX.DataTypeEnum.adVarWChar, 50)
53:         End With
54:
55:         For Each col In tbl.Columns
56:             With col
57:                 .Attributes = ADOX.ColumnAttributesEnum.adColNullable
58:             End With
59:         Next col
60:         catalog.Tables.Append(tbl)
61:         Exit Sub
        Catch oException As Exception
62:         AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(79964) & CStr(Erl), oException.Message, "")
63:         Exit Sub
        Finally
64:         tbl = Nothing
65:
        End Try
    End Sub
    ''' <summary>
    ''' Builds the 21-column table. Its name is key 79968, its columns are keys 79972 to 80052, and
    ''' its error text is key 80056, the highest key used here. Every column allows 50 characters
    ''' except column 17, which allows 255. Its key is 79968 + 4 × 17 = 80036, matching its Append
    ''' call. Its keys continue directly from the 47-column table, whose error key 79964 sits just
    ''' below 79968.
    ''' </summary>
    Private Sub CreateTableWith21Columns(ByVal catalog As ADOX.Catalog)
1:      Dim tbl As ADOX.Table
2:      Dim col As ADOX.Column
        ' On the success path, Exit Sub leaves from inside Try and Finally still runs; the Catch
        ' path exits through Finally too. In both cases tbl is set to Nothing before the method
        ' returns. This releases only this method's reference: once catalog.Tables.Append has
        ' succeeded, the table exists in the catalog regardless. Because the Catch logs the
        ' exception and does not rethrow it, a caller that needs to know whether this table was
        ' created has to look in the catalog itself.
        Try
3:          tbl = New ADOX.Table
4:          tbl.Name = Resources2.StringTable.GetString2(79968)
5:          With tbl.Columns
6:              .Append(Resources2.StringTable.GetString2(79972), ADOX.DataTypeEnum.adVarWChar, 50)
7:              .Append(Resources2.StringTable.GetString2(79976), ADOX.DataTypeEnum.adVarWChar, 50)
8:              .Append(Resources2.StringTable.GetString2(79980), ADOX.DataTypeEnum.adVarWChar, 50)
9:              .Append(Resources2.StringTable.GetString2(79984), ADOX.DataTypeEnum.adVarWChar, 50)
10:             .Append(Resources2.StringTable.GetString2(79988), ADOX.DataTypeEnum.adVarWChar, 50)
11:             .Append(Resources2.StringTable.GetString2(79992), ADOX.DataTypeEnum.adVarWChar, 50)
12:             .Append(Resources2.StringTable.GetString2(79996), ADOX.DataTypeEnum.adVarWChar, 50)
13:             .Append(Resources2.StringTable.GetString2(80000), ADOX.DataTypeEnum.adVarWChar, 50)
14:             .Append(Resources2.StringTable.GetString2(80004), ADOX.DataTypeEnum.adVarWChar, 50)
15:             .Append(Resources2.StringTable.GetString2(80008), ADOX.DataTypeEnum.adVarWChar, 50)
16:             .Append(Resources2.StringTable.GetString2(80012), ADOX.DataTypeEnum.adVarWChar, 50)
17:             .Append(Resources2.StringTable.GetString2(80016), ADOX.DataTypeEnum.adVarWChar, 50)
18:             .Append(Resources2.StringTable.GetString2(80020), ADOX.DataTypeEnum.adVarWChar, 50)
19:             .Append(Resources2.StringTable.GetString2(80024), ADOX.DataTypeEnum.adVarWChar, 50)
20:             .Append(Resources2.StringTable.GetString2(80028), ADOX.DataTypeEnum.adVarWChar, 50)
21:             .Append(Resources2.StringTable.GetString2(80032), ADOX.DataTypeEnum.adVarWChar, 50)
22:             .Append(Resources2.StringTable.GetString2(80036), ADOX.DataTypeEnum.adVarWChar, 255)
23:             .Append(Resources2.StringTable.GetString2(80040), ADOX.DataTypeEnum.adVarWChar, 50)
24:             .Append(Resources2.StringTable.GetString2(80044), ADOX.DataTypeEnum.adVarWChar, 50)
25:             .Append(Resources2.StringTable.GetString2(80048), ADOX.DataTypeEnum.adVarWChar, 50)
26:             .Append(Resources2.StringTable.GetString2(80052), ADOX.DataTypeEnum.adVarWChar, 50)
27:         End With
28:
29:         For Each col In tbl.Columns
30:             With col
31:                 .Attributes = ADOX.ColumnAttributesEnum.adColNullable
32:             End With
33:         Next col
34:         catalog.Tables.Append(tbl)
35:         Exit Sub
        Catch oException As Exception
36:         AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(80056) & CStr(Erl), oException.Message, "")
37:         Exit Sub
        Finally
38:         tbl = Nothing
39:
        End Try
    End Sub
End Class
