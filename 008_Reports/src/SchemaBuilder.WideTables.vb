' Builds two wide ADOX table definitions made only of variable-length Unicode text columns, and
' adds them to a catalog the caller passes in. Both methods take the same path: create a detached
' TableClass, read its name and each column name from Resources2.StringTable by numeric ID, append
' the columns with their widths, mark them nullable, then append the finished table to the
' catalog. Neither method reads anything the other writes; they share only the catalog argument
' and the _logPrefix text. Any exception is passed to AppState.HandleError and the method returns
' without adding its table.
Imports ADOX

Partial Public Class SchemaBuilder
    ''' <summary>
    ''' Produces a 21-column table named by string 81828, with column names from strings 81832
    ''' through 81912, each ID four above the one before ((81912 − 81832) / 4 + 1 = 21). Every
    ''' column allows 50 characters except the seventeenth (81896), which allows 255. The next ID in
    ''' the run, 81916, is already used for the error text, so a new column needs another entry. The
    ''' Catch does not rethrow, so the method returns normally whether or not the table reached the
    ''' catalog. Being Private, it can be called only from within SchemaBuilder.
    ''' </summary>
    Private Sub CreateFirstTable2(ByVal ccatalog As Catalog)
1:      Dim t As Table
        ' Typed Column handle used only inside the nullable loop; it is reset to Nothing at the
        ' end of each pass, so no column reference carries over to the next iteration.
        Dim c As Column
        ' Holds t.Columns while the appends run. It is cleared before the loop, and the loop reads
        ' t.Columns directly, so the nullable flag reaches every appended column through the table
        ' itself.
        Dim cols As Columns
2:      Try
3:          t = New TableClass
4:          t.Name = Resources2.StringTable.GetString2(81828)
5:          cols = t.Columns
6:          cols.Append(Resources2.StringTable.GetString2(81832), DataTypeEnum.adVarWChar, 50)
7:          cols.Append(Resources2.StringTable.GetString2(81836), DataTypeEnum.adVarWChar, 50)
8:          cols.Append(Resources2.StringTable.GetString2(81840), DataTypeEnum.adVarWChar, 50)
9:          cols.Append(Resources2.StringTable.GetString2(81844), DataTypeEnum.adVarWChar, 50)
10:         cols.Append(Resources2.StringTable.GetString2(81848), DataTypeEnum.adVarWChar, 50)
11:         cols.Append(Resources2.StringTable.GetString2(81852), DataTypeEnum.adVarWChar, 50)
12:         cols.Append(Resources2.StringTable.GetString2(81856), DataTypeEnum.adVarWChar, 50)
13:         cols.Append(Resources2.StringTable.GetString2(81860), DataTypeEnum.adVarWChar, 50)
14:         cols.Append(Resources2.StringTable.GetString2(81864), DataTypeEnum.adVarWChar, 50)
15:         cols.Append(Resources2.StringTable.GetString2(81868), DataTypeEnum.adVarWChar, 50)
16:         cols.Append(Resources2.StringTable.GetString2(81872), DataTypeEnum.adVarWChar, 50)
17:         cols.Append(Resources2.StringTable.GetString2(81876), DataTypeEnum.adVarWChar, 50)
18:         cols.Append(Resources2.StringTable.GetString2(81880), DataTypeEnum.adVarWChar, 50)
19:         cols.Append(Resources2.StringTable.GetString2(81884), DataTypeEnum.adVarWChar, 50)
20:         cols.Append(Resources2.StringTable.GetString2(81888), DataTypeEnum.adVarWChar, 50)
21:         cols.Append(Resources2.StringTable.GetString2(81892), DataTypeEnum.adVarWChar, 50)
22:         cols.Append(Resources2.StringTable.GetString2(81896), DataTypeEnum.adVarWChar, 255)
23:         cols.Append(Resources2.StringTable.GetString2(81900), DataTypeEnum.adVarWChar, 50)
24:         cols.Append(Resources2.StringTable.GetString2(81904), DataTypeEnum.adVarWChar, 50)
25:         cols.Append(Resources2.StringTable.GetString2(81908), DataTypeEnum.adVarWChar, 50)
26:         cols.Append(Resources2.StringTable.GetString2(81912), DataTypeEnum.adVarWChar, 50)
27:         cols = Nothing
28:         Dim col As Column
29:         For Each col In t.Columns
30:             c = col
31:             c.Attributes = ColumnAttributesEnum.adColNullable
32:             c = Nothing
33:         Next
34:         ccatalog.Tables.Append(t)
35:         Exit Sub
        Catch ex As Exception
36:         AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(81916) & Erl(), ex.Message, "")
37:         Exit Sub
        Finally
38:         t = Nothing
39:
        End Try
    End Sub
    ''' <summary>
    ''' Same procedure as CreateFirstTable2 on a far wider table: name from string 81920, 173
    ''' columns named by strings 81924 through 82612 in steps of four ((82612 − 81924) / 4 + 1 =
    ''' 173), and error text from 82616. Most columns allow 50 characters; a run of five with widths
    ''' 255, 255, 255, 128, 255 occurs three times, starting at IDs 82088, 82168 and 82268, and
    ''' other columns use 100 or 255. Names must differ, since ADOX refuses to append a column whose
    ''' name is already in the collection, which sends control to the Catch before the table is
    ''' added. This method is Public.
    ''' </summary>
    Public Sub CreateSecondTable2(ByVal ccatalog As Catalog)
1:      Dim t As Table
        ' Column handle for the nullable loop, cleared after each pass as in the first method.
        Dim c As Column
        ' Holds t.Columns during the 173 appends and is cleared before the loop, which then walks
        ' t.Columns itself.
        Dim cols As Columns
2:      Try
3:          t = New TableClass
4:          t.Name = Resources2.StringTable.GetString2(81920)
5:          cols = t.Columns
6:          cols.Append(Resources2.StringTable.GetString2(81924), DataTypeEnum.adVarWChar, 50)
7:          cols.Append(Resources2.StringTable.GetString2(81928), DataTypeEnum.adVarWChar, 50)
8:          cols.Append(Resources2.StringTable.GetString2(81932), DataTypeEnum.adVarWChar, 50)
9:          cols.Append(Resources2.StringTable.GetString2(81936), DataTypeEnum.adVarWChar, 50)
10:         cols.Append(Resources2.StringTable.GetString2(81940), DataTypeEnum.adVarWChar, 50)
11:         cols.Append(Resources2.StringTable.GetString2(81944), DataTypeEnum.adVarWChar, 50)
12:         cols.Append(Resources2.StringTable.GetString2(81948), DataTypeEnum.adVarWChar, 50)
13:         cols.Append(Resources2.StringTable.GetString2(81952), DataTypeEnum.adVarWChar, 50)
14:         cols.Append(Resources2.StringTable.GetString2(81956), DataTypeEnum.adVarWChar, 50)
15:         cols.Append(Resources2.StringTable.GetString2(81960), DataTypeEnum.adVarWChar, 50)
16:         cols.Append(Resources2.StringTable.GetString2(81964), DataTypeEnum.adVarWChar, 50)
17:         cols.Append(Resources2.StringTable.GetString2(81968), DataTypeEnum.adVarWChar, 50)
18:         cols.Append(Resources2.StringTable.GetString2(81972), DataTypeEnum.adVarWChar, 50)
19:         cols.Append(Resources2.StringTable.GetString2(81976), DataTypeEnum.adVarWChar, 50)
20:         cols.Append(Resources2.StringTable.GetString2(81980), DataTypeEnum.adVarWChar, 50)
21:         cols.Append(Resources2.StringTable.GetString2(81984), DataTypeEnum.adVarWChar, 50)
22:         cols.Append(Resources2.StringTable.GetString2(81988), DataTypeEnum.adVarWChar, 50)
23:         cols.Append(Resources2.StringTable.GetString2(81992), DataTypeEnum.adVarWChar, 50)
24:         cols.Append(Resources2.StringTable.GetString2(81996), DataTypeEnum.adVarWChar, 50)
25:         cols.Append(Resources2.StringTable.GetString2(82000), DataTypeEnum.adVarWChar, 50)
26:         cols.Append(Resources2.StringTable.GetString2(82004), DataTypeEnum.adVarWChar, 50)
27:         cols.Append(Resources2.StringTable.GetString2(82008), DataTypeEnum.adVarWChar, 50)
28:         cols.Append(Resources2.StringTable.GetString2(82012), DataTypeEnum.adVarWChar, 50)
29:         cols.Append(Resources2.StringTable.GetString2(82016), DataTypeEnum.adVarWChar, 50)
30:         cols.Append(Resources2.StringTable.GetString2(82020), DataTypeEnum.adVarWChar, 50)
31:         cols.Append(Resources2.StringTable.GetString2(82024), DataTypeEnum.adVarWChar, 50)
32:         cols.Append(Resources2.StringTable.GetString2(82028), DataTypeEnum.adVarWChar, 50)
33:         cols.Append(Resources2.StringTable.GetString2(82032), DataTypeEnum.adVarWChar, 50)
34:         cols.Append(Resources2.StringTable.GetString2(82036), DataTypeEnum.adVarWChar, 50)
35:         cols.Append(Resources2.StringTable.GetString2(82040), DataTypeEnum.adVarWChar, 50)
36:         cols.Append(Resources2.StringTable.GetString2(82044), DataTypeEnum.adVarWChar, 50)
37:         cols.Append(Resources2.StringTable.GetString2(82048), DataTypeEnum.adVarWChar, 50)
38:         cols.Append(Resources2.StringTable.GetString2(82052), DataTypeEnum.adVarWChar, 50)
39:         cols.Append(Resources2.StringTable.GetString2(82056), DataTypeEnum.adVarWChar, 50)
40:         cols.Append(Resources2.StringTable.GetString2(82060), DataTypeEnum.adVarWChar, 50)
41:         cols.Append(Resources2.StringTable.GetString2(82064), DataTypeEnum.adVarWChar, 50)
42:         cols.Append(Resources2.StringTable.GetString2(82068), DataTypeEnum.adVarWChar, 50)
43:         cols.Append(Resources2.StringTable.GetString2(82072), DataTypeEnum.adVarWChar, 50)
44:         cols.Append(Resources2.StringTable.GetString2(82076), DataTypeEnum.adVarWChar, 50)
45:         cols.Append(Resources2.StringTable.GetString2(82080), DataTypeEnum.adVarWChar, 50)
46:         cols.Append(Resources2.StringTable.GetString2(82084), DataTypeEnum.adVarWChar, 50)
47:         cols.Append(Resources2.StringTable.GetString2(82088), DataTypeEnum.adVarWChar, 255)
48:         cols.Append(Resources2.StringTable.GetString2(82092), DataTypeEnum.adVarWChar, 255)
49:         cols.Append(Resources2.StringTable.GetString2(82096), DataTypeEnum.adVarWChar, 255)
50:         cols.Append(Resources2.StringTable.GetString2(82100), DataTypeEnum.adVarWChar, 128)
51:         cols.Append(Resources2.StringTable.GetString2(82104), DataTypeEnum.adVarWChar, 255)
52:         cols.Append(Resources2.StringTable.GetString2(82108), DataTypeEnum.adVarWChar, 50)
53:         cols.Append(Resources2.StringTable.GetString2(82112), DataTypeEnum.adVarWChar, 50)
54:         cols.Append(Resources2.StringTable.GetString2(82116), DataTypeEnum.adVarWChar, 50)
55:         cols.Append(Resources2.StringTable.GetString2(82120), DataTypeEnum.adVarWChar, 50)
56:         cols.Append(Resources2.StringTable.GetString2(82124), DataTypeEnum.adVarWChar, 50)
57:         cols.Append(Resources2.StringTable.GetString2(82128), DataTypeEnum.adVarWChar, 50)
58:         cols.Append(Resources2.StringTable.GetString2(82132), DataTypeEnum.adVarWChar, 50)
59:         cols.Append(Resources2.StringTable.GetString2(82136), DataTypeEnum.adVarWChar, 50)
60:         cols.Append(Resources2.StringTable.GetString2(82140), DataTypeEnum.adVarWChar, 50)
61:         cols.Append(Resources2.StringTable.GetString2(82144), DataTypeEnum.adVarWChar, 50)
62:         cols.Append(Resources2.StringTable.GetString2(82148), DataTypeEnum.adVarWChar, 50)
63:         cols.Append(Resources2.StringTable.GetString2(82152), DataTypeEnum.adVarWChar, 50)
64:         cols.Append(Resources2.StringTable.GetString2(82156), DataTypeEnum.adVarWChar, 50)
65:         cols.Append(Resources2.StringTable.GetString2(82160), DataTypeEnum.adVarWChar, 50)
66:         cols.Append(Resources2.StringTable.GetString2(82164), DataTypeEnum.adVarWChar, 50)
67:         cols.Append(Resources2.StringTable.GetString2(82168), DataTypeEnum.adVarWChar, 255)
68:         cols.Append(Resources2.StringTable.GetString2(82172), DataTypeEnum.adVarWChar, 255)
69:         cols.Append(Resources2.StringTable.GetString2(82176), DataTypeEnum.adVarWChar, 255)
70:         cols.Append(Resources2.StringTable.GetString2(82180), DataTypeEnum.adVarWChar, 128)
71:         cols.Append(Resources2.StringTable.GetString2(82184), DataTypeEnum.adVarWChar, 255)
72:         cols.Append(Resources2.StringTable.GetString2(82188), DataTypeEnum.adVarWChar, 50)
73:         cols.Append(Resources2.StringTable.GetString2(82192), DataTypeEnum.adVarWChar, 50)
74:         cols.Append(Resources2.StringTable.GetString2(82196), DataTypeEnum.adVarWChar, 50)
75:         cols.Append(Resources2.StringTable.GetString2(82200), DataTypeEnum.adVarWChar, 50)
76:         cols.Append(Resources2.StringTable.GetString2(82204), DataTypeEnum.adVarWChar, 50)
77:         cols.Append(Resources2.StringTable.GetString2(82208), DataTypeEnum.adVarWChar, 50)
78:         cols.Append(Resources2.StringTable.GetString2(82212), DataTypeEnum.adVarWChar, 50)
79:         cols.Append(Resources2.StringTable.GetString2(82216), DataTypeEnum.adVarWChar, 50)
80:         cols.Append(Resources2.StringTable.GetString2(82220), DataTypeEnum.adVarWChar, 50)
81:         cols.Append(Resources2.StringTable.GetString2(82224), DataTypeEnum.adVarWChar, 50)
82:         cols.Append(Resources2.StringTable.GetString2(82228), DataTypeEnum.adVarWChar, 50)
83:         cols.Append(Resources2.StringTable.GetString2(82232), DataTypeEnum.adVarWChar, 50)
84:         cols.Append(Resources2.StringTable.GetString2(82236), DataTypeEnum.adVarWChar, 50)
85:         cols.Append(Resources2.StringTable.GetString2(82240), DataTypeEnum.adVarWChar, 50)
86:         cols.Append(Resources2.StringTable.GetString2(82244), DataTypeEnum.adVarWChar, 50)
87:         cols.Append(Resources2.StringTable.GetString2(82248), DataTypeEnum.adVarWChar, 50)
88:         cols.Append(Resources2.StringTable.GetString2(82252), DataTypeEnum.adVarWChar, 50)
89:         cols.Append(Resources2.StringTable.GetString2(82256), DataTypeEnum.adVarWChar, 50)
90:         cols.Append(Resources2.StringTable.GetString2(82260), DataTypeEnum.adVarWChar, 50)
91:         cols.Append(Resources2.StringTable.GetString2(82264), DataTypeEnum.adVarWChar, 50)
92:         cols.Append(Resources2.StringTable.GetString2(82268), DataTypeEnum.adVarWChar, 255)
93:         cols.Append(Resources2.StringTable.GetString2(82272), DataTypeEnum.adVarWChar, 255)
94:         cols.Append(Resources2.StringTable.GetString2(82276), DataTypeEnum.adVarWChar, 255)
95:         cols.Append(Resources2.StringTable.GetString2(82280), DataTypeEnum.adVarWChar, 128)
96:         cols.Append(Resources2.StringTable.GetString2(82284), DataTypeEnum.adVarWChar, 255)
97:         cols.Append(Resources2.StringTable.GetString2(82288), DataTypeEnum.adVarWChar, 50)
98:         cols.Append(Resources2.StringTable.GetString2(82292), DataTypeEnum.adVarWChar, 50)
99:         cols.Append(Resources2.StringTable.GetString2(82296), DataTypeEnum.adVarWChar, 50)
100:        cols.Append(Resources2.StringTable.GetString2(82300), DataTypeEnum.adVarWChar, 50)
101:        cols.Append(Resources2.StringTable.GetString2(82304), DataTypeEnum.adVarWChar, 50)
102:        cols.Append(Resources2.StringTable.GetString2(82308), DataTypeEnum.adVarWChar, 50)
103:        cols.Append(Resources2.StringTable.GetString2(82312), DataTypeEnum.adVarWChar, 50)
104:        cols.Append(Resources2.StringTable.GetString2(82316), DataTypeEnum.adVarWChar, 50)
105:        cols.Append(Resources2.StringTable.GetString2(82320), DataTypeEnum.adVarWChar, 50)
106:        cols.Append(Resources2.StringTable.GetString2(82324), DataTypeEnum.adVarWChar, 50)
107:        cols.Append(Resources2.StringTable.GetString2(82328), DataTypeEnum.adVarWChar, 50)
108:        cols.Append(Resources2.StringTable.GetString2(82332), DataTypeEnum.adVarWChar, 50)
109:        cols.Append(Resources2.StringTable.GetString2(82336), DataTypeEnum.adVarWChar, 100)
110:        cols.Append(Resources2.StringTable.GetString2(82340), DataTypeEnum.adVarWChar, 100)
111:        cols.Append(Resources2.StringTable.GetString2(82344), DataTypeEnum.adVarWChar, 100)
112:        cols.Append(Resources2.StringTable.GetString2(82348), DataTypeEnum.adVarWChar, 50)
113:        cols.Append(Resources2.StringTable.GetString2(82352), DataTypeEnum.adVarWChar, 100)
114:        cols.Append(Resources2.StringTable.GetString2(82356), DataTypeEnum.adVarWChar, 100)
115:        cols.Append(Resources2.StringTable.GetString2(82360), DataTypeEnum.adVarWChar, 100)
116:        cols.Append(Resources2.StringTable.GetString2(82364), DataTypeEnum.adVarWChar, 50)
117:        cols.Append(Resources2.StringTable.GetString2(82368), DataTypeEnum.adVarWChar, 50)
118:        cols.Append(Resources2.StringTable.GetString2(82372), DataTypeEnum.adVarWChar, 50)
119:        cols.Append(Resources2.StringTable.GetString2(82376), DataTypeEnum.adVarWChar, 255)
120:        cols.Append(Resources2.StringTable.GetString2(82380), DataTypeEnum.adVarWChar, 255)
121:        cols.Append(Resources2.StringTable.GetString2(82384), DataTypeEnum.adVarWChar, 255)
122:        cols.Append(Resources2.StringTable.GetString2(82388), DataTypeEnum.adVarWChar, 255)
123:        cols.Append(Resources2.StringTable.GetString2(82392), DataTypeEnum.adVarWChar, 50)
124:        cols.Append(Resources2.StringTable.GetString2(82396), DataTypeEnum.adVarWChar, 50)
125:        cols.Append(Resources2.StringTable.GetString2(82400), DataTypeEnum.adVarWChar, 255)
126:        cols.Append(Resources2.StringTable.GetString2(82404), DataTypeEnum.adVarWChar, 255)
127:        cols.Append(Resources2.StringTable.GetString2(82408), DataTypeEnum.adVarWChar, 255)
128:        cols.Append(Resources2.StringTable.GetString2(82412), DataTypeEnum.adVarWChar, 255)
129:        cols.Append(Resources2.StringTable.GetString2(82416), DataTypeEnum.adVarWChar, 50)
130:        cols.Append(Resources2.StringTable.GetString2(82420), DataTypeEnum.adVarWChar, 50)
131:        cols.Append(Resources2.StringTable.GetString2(82424), DataTypeEnum.adVarWChar, 50)
132:        cols.Append(Resources2.StringTable.GetString2(82428), DataTypeEnum.adVarWChar, 50)
133:        cols.Append(Resources2.StringTable.GetString2(82432), DataTypeEnum.adVarWChar, 50)
134:        cols.Append(Resources2.StringTable.GetString2(82436), DataTypeEnum.adVarWChar, 50)
135:        cols.Append(Resources2.StringTable.GetString2(82440), DataTypeEnum.adVarWChar, 50)
136:        cols.Append(Resources2.StringTable.GetString2(82444), DataTypeEnum.adVarWChar, 50)
137:        cols.Append(Resources2.StringTable.GetString2(82448), DataTypeEnum.adVarWChar, 50)
138:        cols.Append(Resources2.StringTable.GetString2(82452), DataTypeEnum.adVarWChar, 50)
139:        cols.Append(Resources2.StringTable.GetString2(82456), DataTypeEnum.adVarWChar, 50)
140:        cols.Append(Resources2.StringTable.GetString2(82460), DataTypeEnum.adVarWChar, 50)
141:        cols.Append(Resources2.StringTable.GetString2(82464), DataTypeEnum.adVarWChar, 50)
142:        cols.Append(Resources2.StringTable.GetString2(82468), DataTypeEnum.adVarWChar, 50)
143:        cols.Append(Resources2.StringTable.GetString2(82472), DataTypeEnum.adVarWChar, 50)
144:        cols.Append(Resources2.StringTable.GetString2(82476), DataTypeEnum.adVarWChar, 50)
145:        cols.Append(Resources2.StringTable.GetString2(82480), DataTypeEnum.adVarWChar, 50)
146:        cols.Append(Resources2.StringTable.GetString2(82484), DataTypeEnum.adVarWChar, 50)
147:        cols.Append(Resources2.StringTable.GetString2(82488), DataTypeEnum.adVarWChar, 50)
148:        cols.Append(Resources2.StringTable.GetString2(82492), DataTypeEnum.adVarWChar, 50)
149:        cols.Append(Resources2.StringTable.GetString2(82496), DataTypeEnum.adVarWChar, 50)
150:        cols.Append(Resources2.StringTable.GetString2(82500), DataTypeEnum.adVarWChar, 50)
151:        cols.Append(Resources2.StringTable.GetString2(82504), DataTypeEnum.adVarWChar, 50)
152:        cols.Append(Resources2.StringTable.GetString2(82508), DataTypeEnum.adVarWChar, 50)
153:        cols.Append(Resources2.StringTable.GetString2(82512), DataTypeEnum.adVarWChar, 50)
154:        cols.Append(Resources2.StringTable.GetString2(82516), DataTypeEnum.adVarWChar, 50)
155:        cols.Append(Resources2.StringTable.GetString2(82520), DataTypeEnum.adVarWChar, 50)
156:        cols.Append(Resources2.StringTable.GetString2(82524), DataTypeEnum.adVarWChar, 50)
157:        cols.Append(Resources2.StringTable.GetString2(82528), DataTypeEnum.adVarWChar, 50)
158:        cols.Append(Resources2.StringTable.GetString2(82532), DataTypeEnum.adVarWChar, 50)
159:        cols.Append(Resources2.StringTable.GetString2(82536), DataTypeEnum.adVarWChar, 50)
160:        cols.Append(Resources2.StringTable.GetString2(82540), DataTypeEnum.adVarWChar, 50)
161:        cols.Append(Resources2.StringTable.GetString2(82544), DataTypeEnum.adVarWChar, 50)
162:        cols.Append(Resources2.StringTable.GetString2(82548), DataTypeEnum.adVarWChar, 255)
163:        cols.Append(Resources2.StringTable.GetString2(82552), DataTypeEnum.adVarWChar, 255)
164:        cols.Append(Resources2.StringTable.GetString2(82556), DataTypeEnum.adVarWChar, 50)
165:        cols.Append(Resources2.StringTable.GetString2(82560), DataTypeEnum.adVarWChar, 50)
            ' Column 161 of 173 in append order: (82564 − 81924) / 4 + 1 = 161. The closing block
            ' of thirteen columns keeps the 50-character width used by most of the table.
            cols.Append(Resources2.StringTable.GetString2(82564), DataTypeEnum.adVarWChar, 50)
            ' Each ID from 81924 to 82612 is tied to exactly one column, so inserting a column
            ' here needs a string-table entry of its own rather than a shift of the existing IDs.
            cols.Append(Resources2.StringTable.GetString2(82568), DataTypeEnum.adVarWChar, 50)
            ' adVarWChar is a Unicode text type, so the width argument counts characters; 50 means
            ' up to 50 characters per value in this column.
            cols.Append(Resources2.StringTable.GetString2(82572), DataTypeEnum.adVarWChar, 50)
            ' No attributes are passed at append time; the nullable flag for this and every other
            ' column is set afterwards by the loop over t.Columns, before the table goes into the
            ' catalog.
            cols.Append(Resources2.StringTable.GetString2(82576), DataTypeEnum.adVarWChar, 50)
            ' If this append throws, control skips the remaining appends, the nullable loop and
            ' ccatalog.Tables.Append; the Finally block still clears t, so the catalog is left
            ' without this table.
            cols.Append(Resources2.StringTable.GetString2(82580), DataTypeEnum.adVarWChar, 50)
            ' These trailing appends carry no numeric label, so Erl() in the Catch still returns
            ' the label of the last labelled statement reached before them; a failure in any of
            ' them is logged with 165.
            cols.Append(Resources2.StringTable.GetString2(82584), DataTypeEnum.adVarWChar, 50)
            cols.Append(Resources2.StringTable.GetString2(82588), DataTypeEnum.adVarWChar, 50)
            ' Column 163's successors continue the same pattern: 82592 is column (82592 − 81924) /
            ' 4 + 1 = 168, still 50 characters wide.
            cols.Append(Resources2.StringTable.GetString2(82592), DataTypeEnum.adVarWChar, 50)
            ' Columns appear in the order they are appended, so keeping these lines in place keeps
            ' positions 161 to 173 stable for any code that addresses columns by ordinal.
            cols.Append(Resources2.StringTable.GetString2(82596), DataTypeEnum.adVarWChar, 50)
            cols.Append(Resources2.StringTable.GetString2(82600), DataTypeEnum.adVarWChar, 50)
            ' Adding a column between these lines shifts every later position by one, so a change
            ' here alters the ordinals of the columns that follow, up to 173.
            cols.Append(Resources2.StringTable.GetString2(82604), DataTypeEnum.adVarWChar, 50)
            cols.Append(Resources2.StringTable.GetString2(82608), DataTypeEnum.adVarWChar, 50)
            ' Last column, number 173, ID 82612. The next ID, 82616, is read only by the Catch as
            ' error text, so a new final column needs a different ID; after this line cols is
            ' cleared and the nullable loop runs over all 173 columns.
            cols.Append(Resources2.StringTable.GetString2(82612), DataTypeEnum.adVarWChar, 50)
166:        cols = Nothing
167:        Dim col As Column
168:        For Each col In t.Columns
169:            c = col
170:            c.Attributes = ColumnAttributesEnum.adColNullable
171:            c = Nothing
172:        Next
173:        ccatalog.Tables.Append(t)
174:        Exit Sub
        Catch ex As Exception
175:        AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(82616) & Erl(), ex.Message, "")
176:        Exit Sub
        Finally
177:        t = Nothing
178:
        End Try
    End Sub
End Class
