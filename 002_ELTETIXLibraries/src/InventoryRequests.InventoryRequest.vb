' Writes day-by-day inventory request records for each unit type that getAllUnitType returns. For
' each unit type, MakeInventoryRequest reads a digit string from gdtUnitTypeCRSEngine and turns
' each position set to 1 into a row of a small in-memory request table. It then walks the days for
' each request row and passes that day's count from objInventoryTable, or 0 on a blocked date, to
' saveInventoryRequest. The last day is limited by the requested end, a per-plan cutoff date and a
' 365-day window starting at gMaxDate. The method depends on gMaxDate, gdtUnitTypeCRSEngine,
' objInventoryTable, mobjLocalization and mintPlanTypeID_CRS, and it sets objInventoryTable to
' Nothing when done.
Imports App.Security

Partial Public Class InventoryRequests
    Inherits clsMain

#Region "Method definition"
    ''' <summary>
    ''' Returns at once when dtToDate is before gMaxDate, and raises an earlier dtFromDate to
    ''' gMaxDate, so no day before gMaxDate is ever saved. Each request row gets one
    ''' saveInventoryRequest call per day in its window.
    ''' </summary>
    Public Sub MakeInventoryRequest(ByVal dtFromDate As Date, ByVal dtToDate As Date, ByVal intUnitTypeID As Integer, ByVal strEngineName As String)
        ' Filled once by fillBlockDate for the whole requested range and shared by every unit
        ' type. A day is looked up by its convertDate string, and a hit saves a count of 0 in
        ' place of the inventory figure.
        Dim dicBlockDate As Dictionary(Of String, String)
        ' Restarts at dtFromDate for every request row and steps one day at a time up to dtEndDate
        ' inclusive.
        Dim _date As Date
        Dim tbUnitType As DataTable
        ' Holds the day's count from the matching inventory row, or 0 when Find returns Nothing.
        Dim intCountRow As Integer
        ' Two-element key reused for every Rows.Find on objInventoryTable: the converted day
        ' string first, then the unit type ID. That table's primary key must have two columns in
        ' this order.
        Dim objParameter() As Object
        Dim objInventoryRow As DataRow
        ' Both date strings are rebuilt for each unit type and each request row, because the
        ' previous request row may have shortened strToDate.
        Dim strFromDate As String
        Dim strToDate As String
        ' Used to look up the digit string in gdtUnitTypeCRSEngine and passed unchanged to
        ' saveInventoryRequest.
        Dim strUnitTypeCode As String
        Dim objFoundRow As DataRow
        Dim objNewRow As DataRow
        ' Rebuilt for each unit type with key, text and flags in columns 0, 1 and 2. It holds one
        ' row per distinct plan key, so positions that share a key share a row.
        Dim tbRequest As DataTable
        ' The seven key, text and flags triples belong to positions 1, 2, 6, 3/4/9/12 (shared), 5,
        ' 10 and 11, in that order of suffix.
        Dim strPlanKey1 As String
        Dim strPlanKey2 As String
        Dim strPlanKey3 As String
        Dim strPlanKey4 As String
        Dim strPlanKey5 As String
        Dim strPlanKey6 As String
        Dim strPlanKey7 As String
        ' A one-column primary key makes Rows.Find and Rows.Contains work with a plan key. It also
        ' makes Rows.Add throw on a key that is already present.
        Dim arrKeyColumns() As DataColumn
        ' Holds two things in turn: first the unit type's digit string, then in the second loop
        ' each request row's flags string, which is the value saved.
        Dim strEngineCode As String
        ' An empty flags value means its triple has no request row yet, and this choice decides
        ' between adding a row and splicing into the existing one.
        Dim strPlanFlags1 As String
        Dim strPlanFlags2 As String
        Dim strPlanFlags3 As String
        Dim strPlanFlags4 As String
        Dim strPlanFlags5 As String
        Dim strPlanFlags6 As String
        Dim strPlanFlags7 As String
        Dim strPlanText1 As String
        Dim strPlanText2 As String
        Dim strPlanText3 As String
        Dim strPlanText4 As String
        Dim strPlanText5 As String
        Dim strPlanText6 As String
        Dim strPlanText7 As String
        Dim objUnitTypeEngineRow As DataRow
        ' A 1-based position in the digit string, matching Mid and the Select Case numbers.
        Dim j As Integer
        ' Date.MinValue from getCutOffDate means the plan has no cutoff. Example: from D-5 to
        ' D+400 with gMaxDate D and cutoff D+30 saves days D through D+30, 31 days. With no
        ' cutoff, the end is cut to D+364, 365 days.
        Dim dtCutOffDate As Date
        ' The last day saved is the earliest of dtToDate, the cutoff and gMaxDate plus 364 days.
        ' These limits are compared as convertDate strings, so they hold only as far as that
        ' format sorts like the dates.
        Dim dtEndDate As Date
        ' Reset to 0 for each request row, so a flags string that matches no case below, such as
        ' the merged flags of positions 3, 4, 9 and 12, gets 0 and not the previous row's plan type.
        Dim intPlanType As Integer
        Dim k As Integer
        ' One converted string serves both as the inventory lookup key and as the date given to
        ' saveInventoryRequest.
        Dim strDate As String
        ' Indexes tbUnitType. The same row also supplies the cutoff argument and, when
        ' intUnitTypeID is not positive, the unit type ID for the lookup.
        Dim i As Integer

1:          If dtToDate < gMaxDate Then Exit Sub
2:          If dtFromDate < gMaxDate Then dtFromDate = gMaxDate
3:
4:          strFromDate = mobjLocalization.convertDate(CStr(dtFromDate), False, True, True)
5:          strToDate = mobjLocalization.convertDate(CStr(dtToDate), False, True, True)
6:          strUnitTypeCode = ""
7:          tbUnitType = getAllUnitType(intUnitTypeID)
8:          intCountRow = 0
9:          objParameter = New Object(1) {}
10:
11:         dicBlockDate = New Dictionary(Of String, String)
12:         fillBlockDate(dicBlockDate, strFromDate, strToDate)
13:
14:
15:
        ' One Try wraps every unit type, so an exception ends the run for all remaining unit
        ' types. Causes include a non-numeric digit, a flags string too short to splice and a
        ' duplicate key on Rows.Add. The Catch reports the failure through Globals.displayError,
        ' and the cleanup after End Try runs in both cases, leaving objInventoryTable Nothing
        ' until it is loaded again.
        Try
16:             For i = 0 To tbUnitType.Rows.Count - 1
17:                 strFromDate = mobjLocalization.convertDate(CStr(dtFromDate), False, True, True)
18:                 strToDate = mobjLocalization.convertDate(CStr(dtToDate), False, True, True)
19:                 strUnitTypeCode = CStr(tbUnitType.Rows(i)(StringDecryptor.DecryptString2(1128)))
20:                 strEngineCode = ""
21:                 strPlanFlags1 = ""
22:                 strPlanFlags2 = ""
23:                 strPlanFlags3 = ""
24:                 strPlanFlags4 = ""
25:                 strPlanFlags5 = ""
26:                 strPlanFlags6 = ""
27:                 strPlanFlags7 = ""
28:                 strPlanKey1 = ""
29:                 strPlanKey2 = ""
30:                 strPlanKey3 = ""
31:                 strPlanKey4 = ""
32:                 strPlanKey5 = ""
33:                 strPlanKey6 = ""
34:
35:                 strPlanText1 = ""
36:                 strPlanText2 = ""
37:                 strPlanText3 = ""
38:                 strPlanText4 = ""
39:                 strPlanText5 = ""
40:                 strPlanText6 = ""
41:                 strPlanText7 = ""
42:
43:                 tbRequest = New DataTable()
44:
45:
46:                 arrKeyColumns = New DataColumn(0) {}
47:                 tbRequest.Columns.Add(StringDecryptor.DecryptString2(1132))
48:                 tbRequest.Columns.Add(StringDecryptor.DecryptString2(1136))
49:                 tbRequest.Columns.Add(StringDecryptor.DecryptString2(1140))
50:                 arrKeyColumns(0) = tbRequest.Columns(StringDecryptor.DecryptString2(1144))
51:                 tbRequest.PrimaryKey = arrKeyColumns
52:                 If gdtUnitTypeCRSEngine.Rows.Contains(strUnitTypeCode) Then
53:                     objUnitTypeEngineRow = gdtUnitTypeCRSEngine.Rows.Find(strUnitTypeCode)
54:                     strEngineCode = CStr(objUnitTypeEngineRow(StringDecryptor.DecryptString2(1148)))
55:                     If strEngineCode = "" Or strEngineCode = StringDecryptor.DecryptString2(1152) Then Continue For
56:                     If strEngineName <> "" Then
57:                         If Not checkEngineName(strEngineName, strEngineCode) Then Continue For
58:
                    End If
59:                     For j = 1 To Len(strEngineCode)
                        ' Only a digit equal to 1 selects a plan. CDbl throws on a non-numeric
                        ' character, which sends control to the outer Catch.
                        If CDbl(Mid(strEngineCode, j, 1)) = 1 Then
60:
61:                             Select Case j
                                ' Position 1 uses the fixed key 7. With no flags yet, it adds a
                                ' row of key, text and flags.
                                Case 1
62:                                     strPlanText1 = StringDecryptor.DecryptString2(1156)
63:                                     strPlanKey1 = CStr(7)
64:                                     If strPlanFlags1 = "" Then
65:                                         strPlanFlags1 = StringDecryptor.DecryptString2(1160)
66:                                         objNewRow = tbRequest.NewRow()
67:                                         objNewRow(0) = strPlanKey1
68:                                         objNewRow(1) = strPlanText1
69:                                         objNewRow(2) = strPlanFlags1
70:                                         tbRequest.Rows.Add(objNewRow)
71:
                                    Else
72:                                         strPlanFlags1 = strPlanFlags1.Substring(0, 0) & StringDecryptor.DecryptString2(1164) & strPlanFlags1.Substring(1, strPlanFlags1.Length - strPlanFlags1.Substring(0, 1).Length)
73:                                         objFoundRow = tbRequest.Rows.Find(strPlanKey1)
74:                                         objFoundRow(2) = strPlanFlags1
75:                                         tbRequest.AcceptChanges()
76:
                                    End If
77:
                                ' Position 2 uses key 8, the same key that positions 5, 10 and 11
                                ' fall back to.
                                Case 2
78:                                     strPlanText2 = StringDecryptor.DecryptString2(1168)
79:                                     strPlanKey2 = CStr(8)
80:                                     If strPlanFlags2 = "" Then
81:                                         strPlanFlags2 = StringDecryptor.DecryptString2(1172)
82:                                         objNewRow = tbRequest.NewRow()
83:                                         objNewRow(0) = strPlanKey2
84:                                         objNewRow(1) = strPlanText2
85:                                         objNewRow(2) = strPlanFlags2
86:                                         tbRequest.Rows.Add(objNewRow)
87:
                                    Else
88:                                         strPlanFlags2 = strPlanFlags2.Substring(0, 1) & StringDecryptor.DecryptString2(1176) & strPlanFlags2.Substring(2, strPlanFlags2.Length - strPlanFlags2.Substring(0, 2).Length)
89:                                         objFoundRow = tbRequest.Rows.Find(strPlanKey2)
90:                                         objFoundRow(2) = strPlanFlags2
91:                                         tbRequest.AcceptChanges()
92:
                                    End If
93:
                                ' Positions 3, 4, 9 and 12 all write the fourth triple under key
                                ' mintPlanTypeID_CRS, so they share one request row. The first of
                                ' them to run adds the row with its own text and flags. Each later
                                ' one splices its own text into the flags at zero-based index j -
                                ' 1, while the row's text stays that of the first.
                                Case 3
94:                                     strPlanText4 = StringDecryptor.DecryptString2(1180)
95:                                     strPlanKey4 = CStr(mintPlanTypeID_CRS)
96:                                     If strPlanFlags4 = "" Then
97:                                         strPlanFlags4 = StringDecryptor.DecryptString2(1184)
98:                                         objNewRow = tbRequest.NewRow()
99:                                         objNewRow(0) = strPlanKey4
100:                                        objNewRow(1) = strPlanText4
101:                                        objNewRow(2) = strPlanFlags4
102:                                        tbRequest.Rows.Add(objNewRow)
103:
                                    Else
104:                                        strPlanFlags4 = strPlanFlags4.Substring(0, 2) & StringDecryptor.DecryptString2(1188) & strPlanFlags4.Substring(3, strPlanFlags4.Length - strPlanFlags4.Substring(0, 3).Length)
105:                                        objFoundRow = tbRequest.Rows.Find(strPlanKey4)
106:                                        objFoundRow(2) = strPlanFlags4
107:                                        tbRequest.AcceptChanges()
108:
                                    End If
109:
                                ' Example: with flags at 3 and 4, position 3 adds the row. Here
                                ' the result is the first 3 characters, then this position's text,
                                ' then the characters from index 4 on, which replaces the fourth
                                ' character. The existing flags need at least 4 characters, or
                                ' Substring throws.
                                Case 4
110:                                    strPlanText4 = StringDecryptor.DecryptString2(1192)
111:                                    strPlanKey4 = CStr(mintPlanTypeID_CRS)
112:                                    If strPlanFlags4 = "" Then
113:                                        strPlanFlags4 = StringDecryptor.DecryptString2(1196)
114:                                        objNewRow = tbRequest.NewRow()
115:                                        objNewRow(0) = strPlanKey4
116:                                        objNewRow(1) = strPlanText4
117:                                        objNewRow(2) = strPlanFlags4
118:                                        tbRequest.Rows.Add(objNewRow)
119:
                                    Else
120:                                        strPlanFlags4 = strPlanFlags4.Substring(0, 3) & StringDecryptor.DecryptString2(1200) & strPlanFlags4.Substring(4, strPlanFlags4.Length - strPlanFlags4.Substring(0, 4).Length)
121:                                        objFoundRow = tbRequest.Rows.Find(strPlanKey4)
122:                                        objFoundRow(2) = strPlanFlags4
123:                                        tbRequest.AcceptChanges()
124:
                                    End If
125:
                                ' getPlanTypeID(5) picks the key. A positive ID keeps it with one
                                ' text; otherwise the key becomes 8 with the other text. Contains
                                ' stops Rows.Add from throwing when position 2 already added key
                                ' 8, in which case no row is added for position 5.
                                Case 5
126:                                    strPlanKey5 = CStr(getPlanTypeID(5))
127:                                    If CDbl(strPlanKey5) > 0 Then
128:                                        strPlanText5 = StringDecryptor.DecryptString2(1204)
129:
                                    Else
130:                                        strPlanText5 = StringDecryptor.DecryptString2(1208)
131:                                        strPlanKey5 = CStr(8)
132:
                                    End If
133:                                    If strPlanFlags5 = "" Then
134:                                        strPlanFlags5 = StringDecryptor.DecryptString2(1212)
135:                                        objNewRow = tbRequest.NewRow()
136:                                        objNewRow(0) = strPlanKey5
137:                                        objNewRow(1) = strPlanText5
138:                                        objNewRow(2) = strPlanFlags5
139:                                        If Not tbRequest.Rows.Contains(strPlanKey5) Then tbRequest.Rows.Add(objNewRow)
140:
                                    Else
141:                                        strPlanFlags5 = strPlanFlags5.Substring(0, 4) & StringDecryptor.DecryptString2(1216) & strPlanFlags5.Substring(5, strPlanFlags5.Length - strPlanFlags5.Substring(0, 5).Length)
142:                                        objFoundRow = tbRequest.Rows.Find(strPlanKey5)
143:                                        objFoundRow(2) = strPlanFlags5
144:                                        tbRequest.AcceptChanges()
145:
                                    End If
146:
                                ' Position 6 fills the third triple under the fixed key 9.
                                Case 6
147:                                    strPlanText3 = StringDecryptor.DecryptString2(1220)
148:                                    strPlanKey3 = CStr(9)
149:                                    If strPlanFlags3 = "" Then
150:                                        strPlanFlags3 = StringDecryptor.DecryptString2(1224)
151:                                        objNewRow = tbRequest.NewRow()
152:                                        objNewRow(0) = strPlanKey3
153:                                        objNewRow(1) = strPlanText3
154:                                        objNewRow(2) = strPlanFlags3
155:                                        tbRequest.Rows.Add(objNewRow)
156:
                                    Else
157:                                        strPlanFlags3 = strPlanFlags3.Substring(0, 5) & StringDecryptor.DecryptString2(1228) & strPlanFlags3.Substring(6, strPlanFlags3.Length - strPlanFlags3.Substring(0, 6).Length)
158:                                        objFoundRow = tbRequest.Rows.Find(strPlanKey3)
159:                                        objFoundRow(2) = strPlanFlags3
160:                                        tbRequest.AcceptChanges()
161:
                                    End If
162:
                                ' Position 9 joins the shared row. Its splice keeps the first 8
                                ' characters and resumes at index 9, so the flags must be at least
                                ' 9 characters long.
                                Case 9
163:                                    strPlanText4 = StringDecryptor.DecryptString2(1232)
164:                                    strPlanKey4 = CStr(mintPlanTypeID_CRS)
165:                                    If strPlanFlags4 = "" Then
166:                                        strPlanFlags4 = StringDecryptor.DecryptString2(1236)
167:                                        objNewRow = tbRequest.NewRow()
168:                                        objNewRow(0) = strPlanKey4
169:                                        objNewRow(1) = strPlanText4
170:                                        objNewRow(2) = strPlanFlags4
171:                                        tbRequest.Rows.Add(objNewRow)
172:
                                    Else
173:                                        strPlanFlags4 = strPlanFlags4.Substring(0, 8) & StringDecryptor.DecryptString2(1240) & strPlanFlags4.Substring(9, strPlanFlags4.Length - strPlanFlags4.Substring(0, 9).Length)
174:                                        objFoundRow = tbRequest.Rows.Find(strPlanKey4)
175:                                        objFoundRow(2) = strPlanFlags4
176:                                        tbRequest.AcceptChanges()
177:
                                    End If
178:
                                ' Same key choice as position 5, using getPlanTypeID(10) and the
                                ' sixth triple; a non-positive ID falls back to key 8.
                                Case 10
179:                                    strPlanKey6 = CStr(getPlanTypeID(10))
180:                                    If CDbl(strPlanKey6) > 0 Then
181:                                        strPlanText6 = StringDecryptor.DecryptString2(1244)
182:
                                    Else
183:                                        strPlanText6 = StringDecryptor.DecryptString2(1248)
184:                                        strPlanKey6 = CStr(8)
185:
                                    End If
186:                                    If strPlanFlags6 = "" Then
187:                                        strPlanFlags6 = StringDecryptor.DecryptString2(1252)
188:                                        objNewRow = tbRequest.NewRow()
189:                                        objNewRow(0) = strPlanKey6
190:                                        objNewRow(1) = strPlanText6
191:                                        objNewRow(2) = strPlanFlags6
192:                                        tbRequest.Rows.Add(objNewRow)
193:
                                    Else
194:                                        strPlanFlags6 = strPlanFlags6.Substring(0, 9) & StringDecryptor.DecryptString2(1256) & strPlanFlags6.Substring(10, strPlanFlags6.Length - strPlanFlags6.Substring(0, 10).Length)
195:                                        objFoundRow = tbRequest.Rows.Find(strPlanKey6)
196:                                        objFoundRow(2) = strPlanFlags6
197:                                        tbRequest.AcceptChanges()
198:
                                    End If
199:
                                ' Position 11 asks getPlanTypeID about mintPlanTypeID_CRS, not 11,
                                ' and falls back to key 8 when the answer is not positive.
                                Case 11
200:                                    strPlanKey7 = CStr(getPlanTypeID(mintPlanTypeID_CRS))
201:                                    If CDbl(strPlanKey7) > 0 Then
202:                                        strPlanText7 = StringDecryptor.DecryptString2(1260)
203:
                                    Else
204:                                        strPlanText7 = StringDecryptor.DecryptString2(1264)
205:                                        strPlanKey7 = CStr(8)
206:
                                    End If
207:                                    If strPlanFlags7 = "" Then
208:                                        strPlanFlags7 = StringDecryptor.DecryptString2(1268)
209:                                        objNewRow = tbRequest.NewRow()
210:                                        objNewRow(0) = strPlanKey7
211:                                        objNewRow(1) = strPlanText7
212:                                        objNewRow(2) = strPlanFlags7
213:                                        tbRequest.Rows.Add(objNewRow)
214:
                                    Else
215:                                        strPlanFlags7 = strPlanFlags7.Substring(0, 10) & StringDecryptor.DecryptString2(1272) & strPlanFlags7.Substring(11, strPlanFlags7.Length - strPlanFlags7.Substring(0, 11).Length)
216:                                        objFoundRow = tbRequest.Rows.Find(strPlanKey7)
217:                                        objFoundRow(2) = strPlanFlags7
218:                                        tbRequest.AcceptChanges()
219:
                                    End If
                                ' Position 12 is the last member of the shared mintPlanTypeID_CRS
                                ' row.
                                Case 12
                                    ' The text is set even when the row already exists, but only a
                                    ' newly added row stores it.
                                    strPlanText4 = StringDecryptor.DecryptString2(1276)
                                    strPlanKey4 = CStr(mintPlanTypeID_CRS)
                                    ' This branch runs only when none of positions 3, 4 and 9 was
                                    ' set earlier in this digit string.
                                    If strPlanFlags4 = "" Then
                                        strPlanFlags4 = StringDecryptor.DecryptString2(1280)
                                        objNewRow = tbRequest.NewRow()
                                        objNewRow(0) = strPlanKey4
                                        objNewRow(1) = strPlanText4
                                        objNewRow(2) = strPlanFlags4
                                        tbRequest.Rows.Add(objNewRow)
                                    Else
                                        ' Keeps the first 11 characters, inserts this position's
                                        ' text and resumes at index 12, so the shared flags need
                                        ' at least 12 characters.
                                        strPlanFlags4 = strPlanFlags4.Substring(0, 11) & StringDecryptor.DecryptString2(1284) & strPlanFlags4.Substring(12, strPlanFlags4.Length - strPlanFlags4.Substring(0, 12).Length)
                                        ' Finds the row that whichever of positions 3, 4 and 9 ran
                                        ' first added.
                                        objFoundRow = tbRequest.Rows.Find(strPlanKey4)
                                        objFoundRow(2) = strPlanFlags4
                                        ' Commits the edit. The second loop reads column 2 and
                                        ' gets the new value either way.
                                        tbRequest.AcceptChanges()
                                    End If
220:
                                ' Positions 7 and 8, and any position past 12, add no request row
                                ' even when set to 1.
                                Case Else
221:
222:
223:
                            End Select
224:
                        End If
225:
                    Next
226:
                End If
227:                For k = 0 To tbRequest.Rows.Count - 1
228:                    strEngineCode = CStr(tbRequest.Rows(k)(2))
229:
230:
231:
232:
233:
                    ' The number chosen here feeds only getCutOffDate; the flags string, not this
                    ' number, is what gets saved.
                    intPlanType = 0
234:                    Select Case strEngineCode
                        ' strEngineCode now holds this row's flags string, and that same value
                        ' goes to saveInventoryRequest as the code. Each known flags string
                        ' maps back to the position number that created it.
                        Case StringDecryptor.DecryptString2(1292)
235:                            intPlanType = 1
236:
                        Case StringDecryptor.DecryptString2(1296)
237:                            intPlanType = 2
238:
                        Case StringDecryptor.DecryptString2(1300)
239:                            intPlanType = 3
240:
                        Case StringDecryptor.DecryptString2(1304)
241:                            intPlanType = 4
242:
                        Case StringDecryptor.DecryptString2(1308)
243:                            intPlanType = 5
244:
                        Case StringDecryptor.DecryptString2(1312)
245:                            intPlanType = 6
246:
                        Case StringDecryptor.DecryptString2(1316)
247:                            intPlanType = 9
248:
                        Case StringDecryptor.DecryptString2(1320)
249:                            intPlanType = 10
250:
                        ' This case gives mintPlanTypeID_CRS in place of a plain number. A row
                        ' that fell back to key 8 still maps by its flags, not by its key.
                        Case StringDecryptor.DecryptString2(1324)
251:                            intPlanType = mintPlanTypeID_CRS
                        Case StringDecryptor.DecryptString2(1328)
                            intPlanType = 12
252:
                    End Select
253:                    dtCutOffDate = getCutOffDate(intPlanType, CInt(Val(tbUnitType.Rows(i)(StringDecryptor.DecryptString2(1332)))))
254:                    If dtCutOffDate <> Date.MinValue Then
255:                        If mobjLocalization.convertDate(CStr(dtToDate), False, True, True) > mobjLocalization.convertDate(CStr(dtCutOffDate), False, True, True) Then
256:                            strToDate = mobjLocalization.convertDate(CStr(dtCutOffDate), False, True, True)
257:                            dtEndDate = dtCutOffDate
258:
                        Else
259:                            strToDate = mobjLocalization.convertDate(CStr(dtToDate), False, True, True)
260:                            dtEndDate = dtToDate
261:
                        End If
262:
                    Else
263:                        strToDate = mobjLocalization.convertDate(CStr(dtToDate), False, True, True)
264:                        dtEndDate = dtToDate
265:
                    End If
266:                    strFromDate = mobjLocalization.convertDate(CStr(dtFromDate), False, True, True)
267:                    If strFromDate > mobjLocalization.convertDate(CStr(gMaxDate.Date.AddDays(364)), False, True, True) Then
268:                        Continue For
                    ElseIf strToDate > mobjLocalization.convertDate(CStr(gMaxDate.Date.AddDays(364)), False, True, True) Then
270:                        dtEndDate = gMaxDate.Date.AddDays(364)
271:                        strToDate = mobjLocalization.convertDate(CStr(dtEndDate), False, True, True)
272:
                    End If
273:                    _date = dtFromDate
274:
275:                    While _date.Date <= dtEndDate.Date
276:                        strDate = mobjLocalization.convertDate(CStr(_date), False, True, True)
277:                        objParameter(0) = strDate
278:                        If intUnitTypeID > 0 Then
279:                            objParameter(1) = intUnitTypeID
280:
                    Else
281:                            objParameter(1) = tbUnitType.Rows(i)(StringDecryptor.DecryptString2(1336))
282:
                    End If
283:                        objInventoryRow = objInventoryTable.Rows.Find(objParameter)
284:                        If objInventoryRow IsNot Nothing Then
285:                            intCountRow = CInt(objInventoryRow(StringDecryptor.DecryptString2(1340)))
286:
                    Else
287:                            intCountRow = 0
288:
                    End If
289:                        If dicBlockDate.ContainsKey(mobjLocalization.convertDate(CStr(_date), False, True, True)) Then
290:                            saveInventoryRequest(strDate, strEngineCode, strUnitTypeCode, 0)
291:
                    Else
292:                            saveInventoryRequest(strDate, strEngineCode, strUnitTypeCode, intCountRow)
293:
                    End If
294:                        _date = _date.AddDays(1)
295:
                End While
296:
            Next
297:                tbRequest = Nothing
298:
        Next
299:
        Catch ex As Exception
300:            Globals.displayError(StringDecryptor.DecryptString2(1344) & Erl(), ex.Message, gdbConn)
301:
        End Try
302:        objInventoryTable = Nothing
303:        tbUnitType.Clear()
304:        tbUnitType = Nothing
305:        dicBlockDate = Nothing
    End Sub
#End Region

End Class
