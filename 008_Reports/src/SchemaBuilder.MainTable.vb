' Builds two ADOX table definitions whose columns are all variable-length Unicode text, and adds
' each one to the catalog passed in. Both methods follow the same fixed order: create a Table,
' name it from Resources2.StringTable, append every column with its width, drop the local Columns
' reference, set each column's Attributes to adColNullable, then append the finished table to
' catalog.Tables. Any exception is caught and passed to AppState.HandleError along with
' _logPrefix, a looked-up message and the Erl line label, and it is not rethrown. The Finally
' block clears the local table reference on both the success path and the failure path.
Partial Public Class SchemaBuilder

#Region " Fields "

#End Region

#Region " Methods "

    ' Creates a new Table with ADOX
    Public Sub CreateMainTable(ByVal catalog As ADOX.Catalog)
1:      Dim table As ADOX.Table
2:      Try
3:          table = New ADOX.Table
4:          table.Name = Resources2.StringTable.GetString2(80988)
5:          Dim columns As ADOX.Columns = table.Columns
6:          columns.Append(Resources2.StringTable.GetString2(80992), ADOX.DataTypeEnum.adVarWChar, 50)
7:          columns.Append(Resources2.StringTable.GetString2(80996), ADOX.DataTypeEnum.adVarWChar, 50)
8:          columns.Append(Resources2.StringTable.GetString2(81000), ADOX.DataTypeEnum.adVarWChar, 50)
9:          columns.Append(Resources2.StringTable.GetString2(81004), ADOX.DataTypeEnum.adVarWChar, 50)
10:         columns.Append(Resources2.StringTable.GetString2(81008), ADOX.DataTypeEnum.adVarWChar, 50)
11:         columns.Append(Resources2.StringTable.GetString2(81012), ADOX.DataTypeEnum.adVarWChar, 50)
12:         columns.Append(Resources2.StringTable.GetString2(81016), ADOX.DataTypeEnum.adVarWChar, 50)
13:         columns.Append(Resources2.StringTable.GetString2(81020), ADOX.DataTypeEnum.adVarWChar, 50)
14:         columns.Append(Resources2.StringTable.GetString2(81024), ADOX.DataTypeEnum.adVarWChar, 50)
15:         columns.Append(Resources2.StringTable.GetString2(81028), ADOX.DataTypeEnum.adVarWChar, 50)
16:         columns.Append(Resources2.StringTable.GetString2(81032), ADOX.DataTypeEnum.adVarWChar, 50)
17:         columns.Append(Resources2.StringTable.GetString2(81036), ADOX.DataTypeEnum.adVarWChar, 255)
18:         columns.Append(Resources2.StringTable.GetString2(81040), ADOX.DataTypeEnum.adVarWChar, 50)
19:         columns.Append(Resources2.StringTable.GetString2(81044), ADOX.DataTypeEnum.adVarWChar, 255)
20:         columns.Append(Resources2.StringTable.GetString2(81048), ADOX.DataTypeEnum.adVarWChar, 50)
21:         columns.Append(Resources2.StringTable.GetString2(81052), ADOX.DataTypeEnum.adVarWChar, 50)
22:         columns.Append(Resources2.StringTable.GetString2(81056), ADOX.DataTypeEnum.adVarWChar, 50)
23:         columns.Append(Resources2.StringTable.GetString2(81060), ADOX.DataTypeEnum.adVarWChar, 50)
24:         columns.Append(Resources2.StringTable.GetString2(81064), ADOX.DataTypeEnum.adVarWChar, 50)
25:         columns.Append(Resources2.StringTable.GetString2(81068), ADOX.DataTypeEnum.adVarWChar, 50)
26:         columns.Append(Resources2.StringTable.GetString2(81072), ADOX.DataTypeEnum.adVarWChar, 50)
27:         columns.Append(Resources2.StringTable.GetString2(81076), ADOX.DataTypeEnum.adVarWChar, 50)
28:         columns.Append(Resources2.StringTable.GetString2(81080), ADOX.DataTypeEnum.adVarWChar, 50)
29:         columns.Append(Resources2.StringTable.GetString2(81084), ADOX.DataTypeEnum.adVarWChar, 50)
30:         columns.Append(Resources2.StringTable.GetString2(81088), ADOX.DataTypeEnum.adVarWChar, 50)
31:         columns.Append(Resources2.StringTable.GetString2(81092), ADOX.DataTypeEnum.adVarWChar, 50)
32:         columns.Append(Resources2.StringTable.GetString2(81096), ADOX.DataTypeEnum.adVarWChar, 50)
33:         columns.Append(Resources2.StringTable.GetString2(81100), ADOX.DataTypeEnum.adVarWChar, 50)
34:         columns.Append(Resources2.StringTable.GetString2(81104), ADOX.DataTypeEnum.adVarWChar, 50)
35:         columns.Append(Resources2.StringTable.GetString2(81108), ADOX.DataTypeEnum.adVarWChar, 50)
36:         columns.Append(Resources2.StringTable.GetString2(81112), ADOX.DataTypeEnum.adVarWChar, 50)
37:         columns.Append(Resources2.StringTable.GetString2(81116), ADOX.DataTypeEnum.adVarWChar, 50)
38:         columns.Append(Resources2.StringTable.GetString2(81120), ADOX.DataTypeEnum.adVarWChar, 50)
39:         columns.Append(Resources2.StringTable.GetString2(81124), ADOX.DataTypeEnum.adVarWChar, 50)
40:         columns.Append(Resources2.StringTable.GetString2(81128), ADOX.DataTypeEnum.adVarWChar, 50)
41:         columns.Append(Resources2.StringTable.GetString2(81132), ADOX.DataTypeEnum.adVarWChar, 50)
42:         columns.Append(Resources2.StringTable.GetString2(81136), ADOX.DataTypeEnum.adVarWChar, 50)
43:         columns.Append(Resources2.StringTable.GetString2(81140), ADOX.DataTypeEnum.adVarWChar, 50)
44:         columns.Append(Resources2.StringTable.GetString2(81144), ADOX.DataTypeEnum.adVarWChar, 50)
45:         columns.Append(Resources2.StringTable.GetString2(81148), ADOX.DataTypeEnum.adVarWChar, 50)
46:         columns.Append(Resources2.StringTable.GetString2(81152), ADOX.DataTypeEnum.adVarWChar, 50)
47:         columns.Append(Resources2.StringTable.GetString2(81156), ADOX.DataTypeEnum.adVarWChar, 50)
48:         columns.Append(Resources2.StringTable.GetString2(81160), ADOX.DataTypeEnum.adVarWChar, 50)
49:         columns.Append(Resources2.StringTable.GetString2(81164), ADOX.DataTypeEnum.adVarWChar, 255)
50:         columns.Append(Resources2.StringTable.GetString2(81168), ADOX.DataTypeEnum.adVarWChar, 255)
51:         columns.Append(Resources2.StringTable.GetString2(81172), ADOX.DataTypeEnum.adVarWChar, 255)
52:         columns.Append(Resources2.StringTable.GetString2(81176), ADOX.DataTypeEnum.adVarWChar, 128)
53:         columns.Append(Resources2.StringTable.GetString2(81180), ADOX.DataTypeEnum.adVarWChar, 255)
54:         columns.Append(Resources2.StringTable.GetString2(81184), ADOX.DataTypeEnum.adVarWChar, 50)
55:         columns.Append(Resources2.StringTable.GetString2(81188), ADOX.DataTypeEnum.adVarWChar, 50)
56:         columns.Append(Resources2.StringTable.GetString2(81192), ADOX.DataTypeEnum.adVarWChar, 50)
57:         columns.Append(Resources2.StringTable.GetString2(81196), ADOX.DataTypeEnum.adVarWChar, 50)
58:         columns.Append(Resources2.StringTable.GetString2(81200), ADOX.DataTypeEnum.adVarWChar, 50)
59:         columns.Append(Resources2.StringTable.GetString2(81204), ADOX.DataTypeEnum.adVarWChar, 50)
60:         columns.Append(Resources2.StringTable.GetString2(81208), ADOX.DataTypeEnum.adVarWChar, 50)
61:         columns.Append(Resources2.StringTable.GetString2(81212), ADOX.DataTypeEnum.adVarWChar, 50)
62:         columns.Append(Resources2.StringTable.GetString2(81216), ADOX.DataTypeEnum.adVarWChar, 50)
63:         columns.Append(Resources2.StringTable.GetString2(81220), ADOX.DataTypeEnum.adVarWChar, 50)
64:         columns.Append(Resources2.StringTable.GetString2(81224), ADOX.DataTypeEnum.adVarWChar, 50)
65:         columns.Append(Resources2.StringTable.GetString2(81228), ADOX.DataTypeEnum.adVarWChar, 50)
66:         columns.Append(Resources2.StringTable.GetString2(81232), ADOX.DataTypeEnum.adVarWChar, 50)
67:         columns.Append(Resources2.StringTable.GetString2(81236), ADOX.DataTypeEnum.adVarWChar, 50)
68:         columns.Append(Resources2.StringTable.GetString2(81240), ADOX.DataTypeEnum.adVarWChar, 50)
69:         columns.Append(Resources2.StringTable.GetString2(81244), ADOX.DataTypeEnum.adVarWChar, 255)
70:         columns.Append(Resources2.StringTable.GetString2(81248), ADOX.DataTypeEnum.adVarWChar, 255)
71:         columns.Append(Resources2.StringTable.GetString2(81252), ADOX.DataTypeEnum.adVarWChar, 255)
72:         columns.Append(Resources2.StringTable.GetString2(81256), ADOX.DataTypeEnum.adVarWChar, 128)
73:         columns.Append(Resources2.StringTable.GetString2(81260), ADOX.DataTypeEnum.adVarWChar, 255)
74:         columns.Append(Resources2.StringTable.GetString2(81264), ADOX.DataTypeEnum.adVarWChar, 50)
75:         columns.Append(Resources2.StringTable.GetString2(81268), ADOX.DataTypeEnum.adVarWChar, 50)
76:         columns.Append(Resources2.StringTable.GetString2(81272), ADOX.DataTypeEnum.adVarWChar, 50)
77:         columns.Append(Resources2.StringTable.GetString2(81276), ADOX.DataTypeEnum.adVarWChar, 50)
78:         columns.Append(Resources2.StringTable.GetString2(81280), ADOX.DataTypeEnum.adVarWChar, 50)
79:         columns.Append(Resources2.StringTable.GetString2(81284), ADOX.DataTypeEnum.adVarWChar, 50)
80:         columns.Append(Resources2.StringTable.GetString2(81288), ADOX.DataTypeEnum.adVarWChar, 50)
81:         columns.Append(Resources2.StringTable.GetString2(81292), ADOX.DataTypeEnum.adVarWChar, 50)
82:         columns.Append(Resources2.StringTable.GetString2(81296), ADOX.DataTypeEnum.adVarWChar, 50)
83:         columns.Append(Resources2.StringTable.GetString2(81300), ADOX.DataTypeEnum.adVarWChar, 50)
84:         columns.Append(Resources2.StringTable.GetString2(81304), ADOX.DataTypeEnum.adVarWChar, 50)
85:         columns.Append(Resources2.StringTable.GetString2(81308), ADOX.DataTypeEnum.adVarWChar, 50)
86:         columns.Append(Resources2.StringTable.GetString2(81312), ADOX.DataTypeEnum.adVarWChar, 50)
87:         columns.Append(Resources2.StringTable.GetString2(81316), ADOX.DataTypeEnum.adVarWChar, 50)
88:         columns.Append(Resources2.StringTable.GetString2(81320), ADOX.DataTypeEnum.adVarWChar, 50)
89:         columns.Append(Resources2.StringTable.GetString2(81324), ADOX.DataTypeEnum.adVarWChar, 50)
90:         columns.Append(Resources2.StringTable.GetString2(81328), ADOX.DataTypeEnum.adVarWChar, 50)
91:         columns.Append(Resources2.StringTable.GetString2(81332), ADOX.DataTypeEnum.adVarWChar, 50)
92:         columns.Append(Resources2.StringTable.GetString2(81336), ADOX.DataTypeEnum.adVarWChar, 50)
93:         columns.Append(Resources2.StringTable.GetString2(81340), ADOX.DataTypeEnum.adVarWChar, 50)
94:         columns.Append(Resources2.StringTable.GetString2(81344), ADOX.DataTypeEnum.adVarWChar, 255)
95:         columns.Append(Resources2.StringTable.GetString2(81348), ADOX.DataTypeEnum.adVarWChar, 255)
96:         columns.Append(Resources2.StringTable.GetString2(81352), ADOX.DataTypeEnum.adVarWChar, 255)
97:         columns.Append(Resources2.StringTable.GetString2(81356), ADOX.DataTypeEnum.adVarWChar, 128)
98:         columns.Append(Resources2.StringTable.GetString2(81360), ADOX.DataTypeEnum.adVarWChar, 255)
99:         columns.Append(Resources2.StringTable.GetString2(81364), ADOX.DataTypeEnum.adVarWChar, 50)
100:        columns.Append(Resources2.StringTable.GetString2(81368), ADOX.DataTypeEnum.adVarWChar, 50)
101:        columns.Append(Resources2.StringTable.GetString2(81372), ADOX.DataTypeEnum.adVarWChar, 50)
102:        columns.Append(Resources2.StringTable.GetString2(81376), ADOX.DataTypeEnum.adVarWChar, 50)
103:        columns.Append(Resources2.StringTable.GetString2(81380), ADOX.DataTypeEnum.adVarWChar, 50)
104:        columns.Append(Resources2.StringTable.GetString2(81384), ADOX.DataTypeEnum.adVarWChar, 50)
105:        columns.Append(Resources2.StringTable.GetString2(81388), ADOX.DataTypeEnum.adVarWChar, 50)
106:        columns.Append(Resources2.StringTable.GetString2(81392), ADOX.DataTypeEnum.adVarWChar, 50)
107:        columns.Append(Resources2.StringTable.GetString2(81396), ADOX.DataTypeEnum.adVarWChar, 50)
108:        columns.Append(Resources2.StringTable.GetString2(81400), ADOX.DataTypeEnum.adVarWChar, 50)
109:        columns.Append(Resources2.StringTable.GetString2(81404), ADOX.DataTypeEnum.adVarWChar, 50)
110:        columns.Append(Resources2.StringTable.GetString2(81408), ADOX.DataTypeEnum.adVarWChar, 50)
111:        columns.Append(Resources2.StringTable.GetString2(81412), ADOX.DataTypeEnum.adVarWChar, 100)
112:        columns.Append(Resources2.StringTable.GetString2(81416), ADOX.DataTypeEnum.adVarWChar, 100)
113:        columns.Append(Resources2.StringTable.GetString2(81420), ADOX.DataTypeEnum.adVarWChar, 100)
114:        columns.Append(Resources2.StringTable.GetString2(81424), ADOX.DataTypeEnum.adVarWChar, 50)
115:        columns.Append(Resources2.StringTable.GetString2(81428), ADOX.DataTypeEnum.adVarWChar, 100)
116:        columns.Append(Resources2.StringTable.GetString2(81432), ADOX.DataTypeEnum.adVarWChar, 100)
117:        columns.Append(Resources2.StringTable.GetString2(81436), ADOX.DataTypeEnum.adVarWChar, 100)
118:        columns.Append(Resources2.StringTable.GetString2(81440), ADOX.DataTypeEnum.adVarWChar, 50)
119:        columns.Append(Resources2.StringTable.GetString2(81444), ADOX.DataTypeEnum.adVarWChar, 50)
120:        columns.Append(Resources2.StringTable.GetString2(81448), ADOX.DataTypeEnum.adVarWChar, 50)
121:        columns.Append(Resources2.StringTable.GetString2(81452), ADOX.DataTypeEnum.adVarWChar, 255)
122:        columns.Append(Resources2.StringTable.GetString2(81456), ADOX.DataTypeEnum.adVarWChar, 255)
123:        columns.Append(Resources2.StringTable.GetString2(81460), ADOX.DataTypeEnum.adVarWChar, 255)
124:        columns.Append(Resources2.StringTable.GetString2(81464), ADOX.DataTypeEnum.adVarWChar, 255)
125:        columns.Append(Resources2.StringTable.GetString2(81468), ADOX.DataTypeEnum.adVarWChar, 50)
126:        columns.Append(Resources2.StringTable.GetString2(81472), ADOX.DataTypeEnum.adVarWChar, 50)
127:        columns.Append(Resources2.StringTable.GetString2(81476), ADOX.DataTypeEnum.adVarWChar, 255)
128:        columns.Append(Resources2.StringTable.GetString2(81480), ADOX.DataTypeEnum.adVarWChar, 255)
129:        columns.Append(Resources2.StringTable.GetString2(81484), ADOX.DataTypeEnum.adVarWChar, 255)
130:        columns.Append(Resources2.StringTable.GetString2(81488), ADOX.DataTypeEnum.adVarWChar, 255)
131:        columns.Append(Resources2.StringTable.GetString2(81492), ADOX.DataTypeEnum.adVarWChar, 50)
132:        columns.Append(Resources2.StringTable.GetString2(81496), ADOX.DataTypeEnum.adVarWChar, 50)
133:        columns.Append(Resources2.StringTable.GetString2(81500), ADOX.DataTypeEnum.adVarWChar, 50)
134:        columns.Append(Resources2.StringTable.GetString2(81504), ADOX.DataTypeEnum.adVarWChar, 50)
135:        columns.Append(Resources2.StringTable.GetString2(81508), ADOX.DataTypeEnum.adVarWChar, 50)
136:        columns.Append(Resources2.StringTable.GetString2(81512), ADOX.DataTypeEnum.adVarWChar, 50)
137:        columns.Append(Resources2.StringTable.GetString2(81516), ADOX.DataTypeEnum.adVarWChar, 50)
138:        columns.Append(Resources2.StringTable.GetString2(81520), ADOX.DataTypeEnum.adVarWChar, 50)
139:        columns.Append(Resources2.StringTable.GetString2(81524), ADOX.DataTypeEnum.adVarWChar, 50)
140:        columns.Append(Resources2.StringTable.GetString2(81528), ADOX.DataTypeEnum.adVarWChar, 50)
141:        columns.Append(Resources2.StringTable.GetString2(81532), ADOX.DataTypeEnum.adVarWChar, 50)
142:        columns.Append(Resources2.StringTable.GetString2(81536), ADOX.DataTypeEnum.adVarWChar, 50)
143:        columns.Append(Resources2.StringTable.GetString2(81540), ADOX.DataTypeEnum.adVarWChar, 50)
144:        columns.Append(Resources2.StringTable.GetString2(81544), ADOX.DataTypeEnum.adVarWChar, 50)
145:        columns.Append(Resources2.StringTable.GetString2(81548), ADOX.DataTypeEnum.adVarWChar, 50)
146:        columns.Append(Resources2.StringTable.GetString2(81552), ADOX.DataTypeEnum.adVarWChar, 50)
147:        columns.Append(Resources2.StringTable.GetString2(81556), ADOX.DataTypeEnum.adVarWChar, 50)
148:        columns.Append(Resources2.StringTable.GetString2(81560), ADOX.DataTypeEnum.adVarWChar, 50)
149:        columns.Append(Resources2.StringTable.GetString2(81564), ADOX.DataTypeEnum.adVarWChar, 50)
150:        columns.Append(Resources2.StringTable.GetString2(81568), ADOX.DataTypeEnum.adVarWChar, 50)
151:        columns.Append(Resources2.StringTable.GetString2(81572), ADOX.DataTypeEnum.adVarWChar, 50)
152:        columns.Append(Resources2.StringTable.GetString2(81576), ADOX.DataTypeEnum.adVarWChar, 50)
153:        columns.Append(Resources2.StringTable.GetString2(81580), ADOX.DataTypeEnum.adVarWChar, 50)
154:        columns.Append(Resources2.StringTable.GetString2(81584), ADOX.DataTypeEnum.adVarWChar, 50)
155:        columns.Append(Resources2.StringTable.GetString2(81588), ADOX.DataTypeEnum.adVarWChar, 50)
156:        columns.Append(Resources2.StringTable.GetString2(81592), ADOX.DataTypeEnum.adVarWChar, 50)
157:        columns.Append(Resources2.StringTable.GetString2(81596), ADOX.DataTypeEnum.adVarWChar, 50)
158:        columns.Append(Resources2.StringTable.GetString2(81600), ADOX.DataTypeEnum.adVarWChar, 50)
159:        columns.Append(Resources2.StringTable.GetString2(81604), ADOX.DataTypeEnum.adVarWChar, 50)
160:        columns.Append(Resources2.StringTable.GetString2(81608), ADOX.DataTypeEnum.adVarWChar, 50)
161:        columns.Append(Resources2.StringTable.GetString2(81612), ADOX.DataTypeEnum.adVarWChar, 50)
162:        columns.Append(Resources2.StringTable.GetString2(81616), ADOX.DataTypeEnum.adVarWChar, 255)
163:        columns.Append(Resources2.StringTable.GetString2(81620), ADOX.DataTypeEnum.adVarWChar, 255)
164:        columns.Append(Resources2.StringTable.GetString2(81624), ADOX.DataTypeEnum.adVarWChar, 50)
165:        columns.Append(Resources2.StringTable.GetString2(81628), ADOX.DataTypeEnum.adVarWChar, 50)
            ' These twelve appends carry no line label of their own, so if one of them fails,
            ' Erl() in the Catch block returns 165, the last label executed before the error. The
            ' reported position is therefore the same for all twelve and cannot tell them apart.
            columns.Append(Resources2.StringTable.GetString2(81632), ADOX.DataTypeEnum.adVarWChar, 50)
            ' DefinedSize 50 caps this column at 50 characters of adVarWChar, which is
            ' variable-length Unicode text. Like all twelve unlabeled appends, it uses 50, the
            ' most common width in this table; the labeled appends also use 100, 128 and 255.
            ' Nothing else in the method reads the size, so widening a column means changing only
            ' this third argument. The table gets 172 columns in all: 160 labeled appends, from
            ' label 6 through label 165, plus these twelve. The keys agree, running from 80992 to
            ' 81676 in steps of 4, since (81676 - 80992) / 4 + 1 = 172.
            columns.Append(Resources2.StringTable.GetString2(81636), ADOX.DataTypeEnum.adVarWChar, 50)
            ' The key passed to GetString2 rises by 4 from one column to the next: here 81636,
            ' then 81640, and so on up to 81676. The very next key, 81680, supplies the error text
            ' in the Catch block. The column names and the table name come only from these
            ' lookups, so the names in the finished table are whatever the string table returns
            ' for each key. A column inserted into this run needs its own key, because every step
            ' of 4 from 81632 through 81680 is already taken, either by a column or by the error
            ' text.
            columns.Append(Resources2.StringTable.GetString2(81640), ADOX.DataTypeEnum.adVarWChar, 50)
            ' Every append here changes only the in-memory Table object; the catalog is not
            ' touched until catalog.Tables.Append runs after the nullable loop. If any append in
            ' this run throws, control jumps straight to the Catch block and that final append is
            ' skipped. The catalog therefore gains no table from this method at all, rather than a
            ' partial one, and the Finally block releases the half-built Table along with every
            ' column appended so far.
            columns.Append(Resources2.StringTable.GetString2(81644), ADOX.DataTypeEnum.adVarWChar, 50)
            ' Any exception from this call, for example when ADOX rejects a column name that is
            ' already in the collection, is caught below and handed to AppState.HandleError with
            ' ex.Message as its second argument. The Catch block does not rethrow, so the caller
            ' sees a normal return whether or not the table was created. The only record of the
            ' failure is whatever HandleError does with the message, and a caller can learn
            ' whether the table exists only by looking in the catalog afterwards.
            columns.Append(Resources2.StringTable.GetString2(81648), ADOX.DataTypeEnum.adVarWChar, 50)
            ' The column is appended here with no attributes set. The loop over table.Columns
            ' later assigns Attributes = adColNullable to every column. Because that is a plain
            ' assignment rather than an Or with the current value, it replaces whatever attribute
            ' bits a column held. A column that should carry another attribute, or should not be
            ' nullable, needs that set after the loop or the loop itself adjusted, since anything
            ' set on a column at this point is overwritten before the table reaches the catalog.
            columns.Append(Resources2.StringTable.GetString2(81652), ADOX.DataTypeEnum.adVarWChar, 50)
            ' The error text is built from _logPrefix, then the string for key 81680, then
            ' CStr(Erl()). For a failure at the append labeled 120, the message ends in "120",
            ' which points straight at that column. Labels restart at 1 in CreateSecondaryTable2,
            ' so the same number can come from either method. The two are told apart only by the
            ' message key: 81680 here and 81824 there.
            columns.Append(Resources2.StringTable.GetString2(81656), ADOX.DataTypeEnum.adVarWChar, 50)
            ' The Finally block runs on every path out of the Try, including the Exit Sub taken
            ' after a successful catalog.Tables.Append, and it sets table to Nothing. That drops
            ' only this method's reference. Once appended, the Table is also held by
            ' catalog.Tables, so the new table stays in the catalog. On the failure path the Table
            ' was never appended, and clearing the variable leaves nothing in this method pointing
            ' at the partial definition.
            columns.Append(Resources2.StringTable.GetString2(81660), ADOX.DataTypeEnum.adVarWChar, 50)
            ' If catalog is Nothing, every append in this run still succeeds, because the appends
            ' work only on the local table. The failure comes later, at catalog.Tables.Append, as
            ' a NullReferenceException. Erl then returns 173, the label on that append. A message
            ' ending in 173 therefore means the whole column list was built and nullable, and only
            ' the step into the catalog failed. The same reading holds for any error raised by the
            ' catalog's own Append.
            columns.Append(Resources2.StringTable.GetString2(81664), ADOX.DataTypeEnum.adVarWChar, 50)
            ' CreateSecondaryTable2 repeats this exact sequence on a second table. That table has
            ' 34 columns, labels 6 through 39, with keys 81688 to 81820 in steps of 4, widths of
            ' 50, 100 and 255, and the same nullable loop and error handling.
            ' CreateSecondaryTable2 is Private, so only code in SchemaBuilder can call it, while
            ' CreateMainTable is Public. Neither method calls the other, so each table is created
            ' only when its own method runs, and the order of the two calls is left to the caller.
            columns.Append(Resources2.StringTable.GetString2(81668), ADOX.DataTypeEnum.adVarWChar, 50)
            ' Calling CreateMainTable a second time against the same catalog rebuilds all 172
            ' columns in a new Table before anything reaches the catalog. If the catalog refuses a
            ' table under a name it already holds, that refusal surfaces only at
            ' catalog.Tables.Append and is logged through the same Catch. Every name, including
            ' the table's own, comes from a fresh GetString2 call. A second run therefore produces
            ' the same names only if the string table returns the same text for each key both
            ' times.
            columns.Append(Resources2.StringTable.GetString2(81672), ADOX.DataTypeEnum.adVarWChar, 50)
            ' Any further append through columns must come before columns is set to Nothing,
            ' because a call through that variable afterwards throws a NullReferenceException. The
            ' nullable loop reads table.Columns directly rather than this variable, so it still
            ' reaches every column added here and marks it adColNullable before the table goes
            ' into the catalog.
            columns.Append(Resources2.StringTable.GetString2(81676), ADOX.DataTypeEnum.adVarWChar, 50)
166:        columns = Nothing
167:        Dim column As ADOX.Column
168:        For Each column In table.Columns
169:            With column
170:                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
171:            End With
172:        Next
173:        catalog.Tables.Append(table)
174:        Exit Sub
        Catch ex As Exception
175:        AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(81680) & CStr(Erl()), ex.Message, "")
176:
        Finally
177:        table = Nothing
178:
        End Try
    End Sub

    ' Creates a new Table with ADOX
    Private Sub CreateSecondaryTable2(ByVal catalog As ADOX.Catalog)
1:      Dim table As ADOX.Table
2:      Try
3:          table = New ADOX.Table
4:          table.Name = Resources2.StringTable.GetString2(81684)
5:          Dim columns As ADOX.Columns = table.Columns
6:          columns.Append(Resources2.StringTable.GetString2(81688), ADOX.DataTypeEnum.adVarWChar, 50)
7:          columns.Append(Resources2.StringTable.GetString2(81692), ADOX.DataTypeEnum.adVarWChar, 50)
8:          columns.Append(Resources2.StringTable.GetString2(81696), ADOX.DataTypeEnum.adVarWChar, 50)
9:          columns.Append(Resources2.StringTable.GetString2(81700), ADOX.DataTypeEnum.adVarWChar, 50)
10:         columns.Append(Resources2.StringTable.GetString2(81704), ADOX.DataTypeEnum.adVarWChar, 50)
11:         columns.Append(Resources2.StringTable.GetString2(81708), ADOX.DataTypeEnum.adVarWChar, 50)
12:         columns.Append(Resources2.StringTable.GetString2(81712), ADOX.DataTypeEnum.adVarWChar, 100)
13:         columns.Append(Resources2.StringTable.GetString2(81716), ADOX.DataTypeEnum.adVarWChar, 50)
14:         columns.Append(Resources2.StringTable.GetString2(81720), ADOX.DataTypeEnum.adVarWChar, 50)
15:         columns.Append(Resources2.StringTable.GetString2(81724), ADOX.DataTypeEnum.adVarWChar, 50)
16:         columns.Append(Resources2.StringTable.GetString2(81728), ADOX.DataTypeEnum.adVarWChar, 50)
17:         columns.Append(Resources2.StringTable.GetString2(81732), ADOX.DataTypeEnum.adVarWChar, 50)
18:         columns.Append(Resources2.StringTable.GetString2(81736), ADOX.DataTypeEnum.adVarWChar, 50)
19:         columns.Append(Resources2.StringTable.GetString2(81740), ADOX.DataTypeEnum.adVarWChar, 50)
20:         columns.Append(Resources2.StringTable.GetString2(81744), ADOX.DataTypeEnum.adVarWChar, 50)
21:         columns.Append(Resources2.StringTable.GetString2(81748), ADOX.DataTypeEnum.adVarWChar, 50)
22:         columns.Append(Resources2.StringTable.GetString2(81752), ADOX.DataTypeEnum.adVarWChar, 255)
23:         columns.Append(Resources2.StringTable.GetString2(81756), ADOX.DataTypeEnum.adVarWChar, 255)
24:         columns.Append(Resources2.StringTable.GetString2(81760), ADOX.DataTypeEnum.adVarWChar, 255)
25:         columns.Append(Resources2.StringTable.GetString2(81764), ADOX.DataTypeEnum.adVarWChar, 255)
26:         columns.Append(Resources2.StringTable.GetString2(81768), ADOX.DataTypeEnum.adVarWChar, 255)
27:         columns.Append(Resources2.StringTable.GetString2(81772), ADOX.DataTypeEnum.adVarWChar, 255)
28:         columns.Append(Resources2.StringTable.GetString2(81776), ADOX.DataTypeEnum.adVarWChar, 255)
29:         columns.Append(Resources2.StringTable.GetString2(81780), ADOX.DataTypeEnum.adVarWChar, 255)
30:         columns.Append(Resources2.StringTable.GetString2(81784), ADOX.DataTypeEnum.adVarWChar, 255)
31:         columns.Append(Resources2.StringTable.GetString2(81788), ADOX.DataTypeEnum.adVarWChar, 50)
32:         columns.Append(Resources2.StringTable.GetString2(81792), ADOX.DataTypeEnum.adVarWChar, 50)
33:         columns.Append(Resources2.StringTable.GetString2(81796), ADOX.DataTypeEnum.adVarWChar, 50)
34:         columns.Append(Resources2.StringTable.GetString2(81800), ADOX.DataTypeEnum.adVarWChar, 50)
35:         columns.Append(Resources2.StringTable.GetString2(81804), ADOX.DataTypeEnum.adVarWChar, 50)
36:         columns.Append(Resources2.StringTable.GetString2(81808), ADOX.DataTypeEnum.adVarWChar, 50)
37:         columns.Append(Resources2.StringTable.GetString2(81812), ADOX.DataTypeEnum.adVarWChar, 50)
38:         columns.Append(Resources2.StringTable.GetString2(81816), ADOX.DataTypeEnum.adVarWChar, 50)
39:         columns.Append(Resources2.StringTable.GetString2(81820), ADOX.DataTypeEnum.adVarWChar, 50)
40:         columns = Nothing
41:         Dim column As ADOX.Column
42:         For Each column In table.Columns
43:             With column
44:                 .Attributes = ADOX.ColumnAttributesEnum.adColNullable
45:             End With
46:         Next
47:         catalog.Tables.Append(table)
48:         Exit Sub
        Catch ex As Exception
49:         AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(81824) & CStr(Erl()), ex.Message, "")
50:
        Finally
51:         table = Nothing
52:
        End Try
    End Sub

#End Region

End Class ' SchemaBuilder
