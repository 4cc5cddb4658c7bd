' Builds and restyles the unit and frame buttons on the selected floor tab from database queries,
' with charge and discount rates and schema flags choosing colours and icons. Controls are created
' only on a pass where _isReady is set. Each is named by a prefix plus its key and added to the
' page its row names, while _pendingChanges and _pendingItems keep those keys for later calls.
' Every pass then finds the controls by name, shows or hides them through keyed lookups, and sets
' colour, position, font, icons and stay labels per unit. Red-flagged units gather in
' _guestTypeNames, and if it has any entries, the one-second flash timer starts.
Imports System.Data.SqlClient
Imports System.IO
Imports ZALDETIA.Libraries
Imports ELTETIX.Libraries.Enumerations
Imports Resources2

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Redraws the selected floor page. Unit buttons and their labels are created only when
    ''' _isReady is set, and the flag is cleared afterwards. Later calls reuse those controls
    ''' and only restyle, move and show or hide them.
    ''' </summary>
    Private Sub LoadFloorUnits()

1:          If _isInitialized Then
2:              If AppState.ConfigValue102 <> 1 Then Exit Sub
3:          End If
4:          Dim lcUnitList As Collection
5:          Dim li_BackColorText, li_BackColor As Short
6:          Dim lcGblcheckedOutFlag, lcPaidCheckbox As Label
7:          Dim lcButton As GlassButton
8:          Dim lcCheckbox As Label
9:          Dim ls_SqlStatement As String = ""
10:         Dim ls_FaceShape As String = ""
11:         Dim li_BldgId As Integer = 0
12:         Dim li_FloorId As Integer = 0
13:         Dim ls_PreviousTabName As String = ""
14:         Dim lcButton2Draw As GlassButton
15:         Dim ldts_FrameInfo, ldts_UnitInfo As DataSet
16:         Dim ldgsFontStyle As FontStyle
17:         Dim lcReader As SqlDataReader = Nothing
18:         Dim lcCmd As SqlCommand = Nothing
19:         Dim lcPaymentDataAdapter As SqlDataAdapter = Nothing
20:         Try
21:             If tabFloor.Pages.Count = 0 Then Exit Sub
22:             lcCmd = New SqlCommand
23:             _selectedFloorId = 0
24:             _checkInCount = 0
25:             _occupiedDirtyCount = 0
26:             _dirtyCount = 0
27:             _cleanedCount = 0
28:             _blockedCount = 0
29:             _cellWidth = 0
30:             _allCount = 0
31:             li_BackColorText = 1
32:             li_BackColor = 0
33:             _selectedUnits.Clear()
34:             _roomCollection.Clear()
35:             _guestCollection.Clear()
36:             Call LoadChargeRates()
37:             Call LoadDiscountRates()
38:             li_BldgId = CInt(tsBuilding.Tag)
39:             li_FloorId = CInt(tabFloor.SelectedPage.Tag)
40:             If li_FloorId = -1 Then
41:                 tabFloor.SelectNextPage(True)
42:                 li_FloorId = CInt(tabFloor.SelectedPage.Tag)
43:             End If
44:             ls_PreviousTabName = tabFloor.SelectedPage.Text
45:             lcUnitList = New Collection
46:             Call LoadDistinctEntries(lcUnitList)
47:             If _chartRenderer.GetSchemaValue(StringTable.GetString2(176044)) = 1 Then
48:                 Call AppState.LoadAnoCollection()
49:             End If
50:             If _chartRenderer.GetSchemaValue(StringTable.GetString2(176048)) = 1 Then
51:                 Call AppState.LoadAnpCollection()
52:             End If
53:             If _chartRenderer.GetSchemaValue(StringTable.GetString2(176052)) = 1 Then
54:                 Call AppState.LoadApnCollection()
55:             End If
56:             If _chartRenderer.GetSchemaValue(StringTable.GetString2(176056)) = 1 Then
57:                 Call AppState.LoadApmCollection()
58:             End If
59:             li_BackColorText = CShort(_chartRenderer.GetSchemaValue(StringTable.GetString2(176060)))
60:             li_BackColor = CShort(_chartRenderer.GetSchemaValue(StringTable.GetString2(176064)))
61:             Call LoadBuildingFloors()
62:             If _isReady Then
63:                 _pendingChanges = New Collection
64:                 ls_FaceShape = StringTable.GetString2(176068)
65:                 ls_SqlStatement = ls_FaceShape & StringTable.GetString2(176072) & CStr(li_BldgId) & StringTable.GetString2(176076)
66:                 ls_SqlStatement = ls_SqlStatement & StringTable.GetString2(176080) & ls_FaceShape & StringTable.GetString2(176084) & AppState.AppName & StringTable.GetString2(176088) & CStr(li_BldgId) & StringTable.GetString2(176092)
67:                 ls_SqlStatement = ls_SqlStatement & StringTable.GetString2(176096) & ls_FaceShape & StringTable.GetString2(176100) & CStr(li_BldgId) & StringTable.GetString2(176104)
68:                 ls_SqlStatement = ls_SqlStatement & StringTable.GetString2(176108)
69:                 With lcCmd
70:                     .Parameters.Clear()
71:                     .CommandType = CommandType.Text
72:                     .Connection = AppState.DbConnection
73:                     .CommandText = ls_SqlStatement
74:                     .Parameters.AddWithValue(StringTable.GetString2(176112), AppState.BranchName)
75:                     .Parameters.AddWithValue(StringTable.GetString2(176116), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
76:                     lcReader = .ExecuteReader
77:                 End With
78:                 If lcReader.HasRows Then
79:                     While lcReader.Read
80:                         _pendingChanges.Add(lcReader(StringTable.GetString2(176120)), lcReader(StringTable.GetString2(176124)))
81:                         lcButton2Draw = New GlassButton
82:                         With lcButton2Draw
83:                             .Name = StringTable.GetString2(176128) & lcReader(StringTable.GetString2(176132))
84:                             If AppState.AlertLevel = 0 Then
85:                                 .Text = lcReader(StringTable.GetString2(176136))
86:                             ElseIf AppState.AlertLevel = 1 Then
87:                                 .Text = lcReader(StringTable.GetString2(176140)) & StringTable.GetString2(176144) & _indexNames(CInt(lcReader(StringTable.GetString2(176148)))).ToString()
88:                             ElseIf AppState.AlertLevel = 2 Then
89:                                 .Text = lcReader(StringTable.GetString2(176152)) & StringTable.GetString2(176156) & _indexLabels(CInt(lcReader(StringTable.GetString2(176160)))).ToString()
90:                             End If
91:                             .Tag = lcReader(StringTable.GetString2(176164))
92:                             .Font = New Font(.Font, FontStyle.Bold)
93:                             If li_BackColorText = 1 Then 'Color Unit only (Text in chosen color)
94:                                 If Val(lcReader(StringTable.GetString2(176168)) & "") = 0D Then
95:                                     .BackColor = Color.White
96:                                 Else
97:                                     .BackColor = Color.FromArgb(Val(lcReader(StringTable.GetString2(176172)) & ""))
98:                                 End If
99:                             Else               'Color Text only
100:                                If Val(lcReader(StringTable.GetString2(176176)) & "") = 0D Then
101:                                    .BackColor = Color.White
102:                                End If
103:                                .ForeColor = Color.FromArgb(Val(lcReader(StringTable.GetString2(176180)) & ""))
104:                            End If
105:                            .InnerBorderColor = Color.Black
106:                            .Visible = Not lcReader(StringTable.GetString2(176184))
107:                            .BringToFront()
108:                        End With
109:                        If AppState.IsImportEnabled Then
110:                            lcCheckbox = New Label
111:                            With lcCheckbox
112:                                .Name = StringTable.GetString2(176188) & lcReader(StringTable.GetString2(176192))
113:                                .Font = New Font(StringTable.GetString2(176196), 7, FontStyle.Regular)
114:                                .ForeColor = Color.OrangeRed
115:                                .BorderStyle = BorderStyle.None
116:                                .BackColor = Color.Transparent
117:                                .Height = 13
118:                                .Width = 30
119:                                .Visible = False
120:                                .BringToFront()
121:                            End With
122:                            lcPaidCheckbox = New Label
123:                            With lcPaidCheckbox
124:                                .Name = StringTable.GetString2(176200) & lcReader(StringTable.GetString2(176204))
125:                                .Font = New Font(StringTable.GetString2(176208), 7, FontStyle.Regular)
126:                                .ForeColor = Color.OrangeRed
127:                                .BorderStyle = BorderStyle.None
128:                                .BackColor = Color.Transparent
129:                                .Height = 13
130:                                .Width = 30
131:                                .Visible = False
132:                                .BringToFront()
133:                            End With
134:                        End If
135:                        lcGblcheckedOutFlag = New Label
136:                        With lcGblcheckedOutFlag
137:                            .Name = StringTable.GetString2(176212) & lcReader(StringTable.GetString2(176216))
138:                            .Font = New Font(StringTable.GetString2(176220), 7, FontStyle.Regular)
139:                            .BorderStyle = BorderStyle.None
140:                            .BackColor = Color.Transparent
141:                            .Height = 13
142:                            .Width = 30
143:                            .Visible = False
144:                            .BringToFront()
145:                        End With
146:                        Call BindHoverHandlers(lcButton2Draw)
147:                        If tabFloor.Pages(lcReader(StringTable.GetString2(176228))) IsNot Nothing Then
148:                            tabFloor.Pages(lcReader(StringTable.GetString2(176236))).Controls.Add(lcButton2Draw)
149:                            If AppState.IsImportEnabled Then
150:                                tabFloor.Pages(lcReader(StringTable.GetString2(176252))).Controls.Add(lcCheckbox)
151:                                tabFloor.Pages(lcReader(StringTable.GetString2(176268))).Controls.Add(lcPaidCheckbox)
152:                            End If
153:                            tabFloor.Pages(lcReader(StringTable.GetString2(176284))).Controls.Add(lcGblcheckedOutFlag)
154:                        End If
155:                    End While
156:                End If
157:                lcReader.Close()
158:                If _pendingItems.Count > 0 Then
159:                    For Each li_FrameText As Integer In _pendingItems
160:                        If tabFloor.Pages(ls_PreviousTabName).Controls.ContainsKey(StringTable.GetString2(176296) & CStr(li_FrameText)) Then
161:                            tabFloor.Pages(ls_PreviousTabName).Controls.RemoveByKey(StringTable.GetString2(176300) & CStr(li_FrameText))
162:                        End If
163:                    Next
164:                End If
165:                _pendingItems.Clear()
166:                With lcCmd
167:                    ls_SqlStatement = StringTable.GetString2(176304)
168:                    .Connection = AppState.DbConnection
169:                    .CommandText = ls_SqlStatement
170:                    .CommandType = CommandType.Text
171:                    .Parameters.Clear()
172:                    .Parameters.AddWithValue(StringTable.GetString2(176308), AppState.BranchName)
173:                    .Parameters.AddWithValue(StringTable.GetString2(176312), li_BldgId)
174:                    lcReader = .ExecuteReader
175:                End With
176:                If lcReader.HasRows Then
177:                    While lcReader.Read
178:                        _pendingItems.Add(lcReader(StringTable.GetString2(176316)), lcReader(StringTable.GetString2(176320)))
179:                        lcButton = New GlassButton
180:                        With lcButton
181:                            .Name = StringTable.GetString2(176324) & lcReader(StringTable.GetString2(176328))
182:                            .Text = lcReader(StringTable.GetString2(176332))
183:                            .Tag = lcReader(StringTable.GetString2(176336))
184:                            .Font = New Font(.Font.FontFamily, CSng(lcReader(StringTable.GetString2(176340))), FontStyle.Bold)
185:                            If lcReader(StringTable.GetString2(176344)) = 2 Then
186:                                .TextAlign = ContentAlignment.TopCenter
187:                            Else
188:                                .TextAlign = CType(lcReader(StringTable.GetString2(176348)), ContentAlignment)
189:                            End If
190:                            .BackColor = Color.FromArgb(Val(lcReader(StringTable.GetString2(176352)) & ""))
191:                            .ForeColor = Color.FromArgb(Val(lcReader(StringTable.GetString2(176356)) & ""))
192:                            .Location = New Point(Val(lcReader(StringTable.GetString2(176360))), Val(lcReader(StringTable.GetString2(176364))))
193:                            .Size = New Size(Val(lcReader(StringTable.GetString2(176368))), Val(lcReader(StringTable.GetString2(176372))))
194:                            If Not Convert.IsDBNull(lcReader(StringTable.GetString2(176376))) Then
195:                                Dim mybyteArray As Byte() = CType(lcReader(StringTable.GetString2(176380)), Byte())
196:                                Dim mymemorystream As New MemoryStream(mybyteArray)
197:                                If lcReader(StringTable.GetString2(176384)) = 0 Then
198:                                    .Image = New Bitmap(Image.FromStream(mymemorystream))
199:                                    .ImageAlign = Val(lcReader(StringTable.GetString2(176388)))
200:                                Else
201:                                    .BackgroundImage = New Bitmap(Image.FromStream(mymemorystream))
202:                                    .BackgroundImageLayout = Val(lcReader(StringTable.GetString2(176392)))
203:                                End If
204:                                mymemorystream.Close()
205:                            End If
206:                            .Visible = True
207:                            .BringToFront()
208:                        End With
209:                        If tabFloor.Pages(lcReader(StringTable.GetString2(176400))) IsNot Nothing Then
210:                            tabFloor.Pages(lcReader(StringTable.GetString2(176408))).Controls.Add(lcButton)
211:                        End If
212:                    End While
213:                End If
214:                lcReader.Close()
215:                _isReady = False
216:            End If
217:            Dim lrw_NewRow As DataRow
218:            Dim tlarg(1) As DataColumn
219:            Dim tlobj(1) As Object
220:
221:            _guestTable = New DataTable
222:            _guestTable.Columns.Add(StringTable.GetString2(176420))
223:            _guestTable.Columns.Add(StringTable.GetString2(176424))
224:            _guestTable.Clear()
225:            ls_FaceShape = StringTable.GetString2(176428)
226:
227:            Dim lcUnitInfoPK(1) As DataColumn
228:            Dim lcUnitInfo(1) As Object
229:            If _buildingSelectionPending Then
230:                ls_SqlStatement = ls_FaceShape & StringTable.GetString2(176432)
231:                ls_SqlStatement = ls_SqlStatement & StringTable.GetString2(176436)
232:                ls_SqlStatement = ls_SqlStatement & StringTable.GetString2(176440) & CStr(9) & ""
233:                ls_SqlStatement = ls_SqlStatement & StringTable.GetString2(176444) & ls_FaceShape & StringTable.GetString2(176448)
234:                ls_SqlStatement = ls_SqlStatement & StringTable.GetString2(176452)
235:                ldts_UnitInfo = New DataSet
236:                lcPaymentDataAdapter = New SqlDataAdapter
237:                lcPaymentDataAdapter.SelectCommand = New SqlCommand(ls_SqlStatement, AppState.DbConnection)
238:                With lcPaymentDataAdapter.SelectCommand.Parameters
239:                    .Clear()
240:                    .AddWithValue(StringTable.GetString2(176456), AppState.BranchName)
241:                    .AddWithValue(StringTable.GetString2(176460), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
242:                    .AddWithValue(StringTable.GetString2(176464), li_BldgId)
243:                End With
244:                lcPaymentDataAdapter.Fill(ldts_UnitInfo)
245:                tlarg(0) = ldts_UnitInfo.Tables(0).Columns(StringTable.GetString2(176468))
246:                tlarg(1) = ldts_UnitInfo.Tables(0).Columns(StringTable.GetString2(176472))
247:                ldts_UnitInfo.Tables(0).PrimaryKey = tlarg
248:                For Each li_Frame As Integer In _pendingChanges
249:                    For li_Loop As Integer = 0 To tabFloor.Pages.Count - 1
250:                        lcButton2Draw = CType(tabFloor.Pages(li_Loop).Controls(StringTable.GetString2(176476) & CStr(li_Frame)), GlassButton)
251:                        lcCheckbox = CType(tabFloor.Pages(li_Loop).Controls(StringTable.GetString2(176480) & CStr(li_Frame)), Label)
252:                        lcPaidCheckbox = CType(tabFloor.Pages(li_Loop).Controls(StringTable.GetString2(176484) & CStr(li_Frame)), Label)
253:                        lcGblcheckedOutFlag = CType(tabFloor.Pages(li_Loop).Controls(StringTable.GetString2(176488) & CStr(li_Frame)), Label)
254:                        If lcButton2Draw IsNot Nothing Then
255:                            tlobj(0) = tabFloor.Pages(li_Loop).Tag
256:                            tlobj(1) = li_Frame
257:                            Dim lrw_Found As DataRow = ldts_UnitInfo.Tables(0).Rows.Find(tlobj)
258:                            With lcButton2Draw
259:                                If lrw_Found Is Nothing Then
260:                                    .Visible = False
261:                                Else
262:                                    .Visible = True
263:                                    If Val(lrw_Found(StringTable.GetString2(176492))) = 9 Then
264:                                        .Visible = True
265:                                    End If
266:                                End If
267:                            End With
268:                            If AppState.IsImportEnabled Then
269:                                lcCheckbox.Visible = lcButton2Draw.Visible
270:                                lcPaidCheckbox.Visible = lcButton2Draw.Visible
271:                                lcGblcheckedOutFlag.Visible = lcButton2Draw.Visible
272:                            End If
273:                            Exit For
274:                        End If
275:                    Next
276:                Next
277:            End If
278:            tlobj = Nothing
279:            tlarg = Nothing
280:            ls_SqlStatement = StringTable.GetString2(176496)
281:            ldts_FrameInfo = New DataSet
282:            lcPaymentDataAdapter = New SqlDataAdapter
283:            lcPaymentDataAdapter.SelectCommand = New SqlCommand(ls_SqlStatement, AppState.DbConnection)
284:            With lcPaymentDataAdapter.SelectCommand.Parameters
285:                .Clear()
286:                .AddWithValue(StringTable.GetString2(176500), AppState.BranchName)
287:                .AddWithValue(StringTable.GetString2(176504), li_BldgId)
288:            End With
289:            lcPaymentDataAdapter.Fill(ldts_FrameInfo)
290:            lcUnitInfoPK(0) = ldts_FrameInfo.Tables(0).Columns(StringTable.GetString2(176508))
291:            lcUnitInfoPK(1) = ldts_FrameInfo.Tables(0).Columns(StringTable.GetString2(176512))
292:            ldts_FrameInfo.Tables(0).PrimaryKey = lcUnitInfoPK
293:            For Each li_FrameText As Integer In _pendingItems
294:                For li_Page As Integer = 0 To tabFloor.Pages.Count - 1
295:                    lcButton = CType(tabFloor.Pages(li_Page).Controls(StringTable.GetString2(176516) & CStr(li_FrameText)), GlassButton)
296:                    If lcButton IsNot Nothing Then
297:                        lcUnitInfo(0) = tabFloor.Pages(li_Page).Tag
298:                        lcUnitInfo(1) = li_FrameText
299:                        Dim lrw_FrameFound As DataRow = ldts_FrameInfo.Tables(0).Rows.Find(lcUnitInfo)
300:                        With lcButton
301:                            If lrw_FrameFound Is Nothing Then
302:                                .Visible = False
303:                            Else
304:                                .Visible = True
305:                            End If
306:                        End With
307:                        Exit For
308:                    End If
309:                Next
310:            Next
311:            lcUnitInfo = Nothing
312:            lcUnitInfoPK = Nothing
313:            ls_FaceShape = ls_FaceShape & StringTable.GetString2(176520)
314:            If li_FloorId > 0 Then
315:                ls_SqlStatement = ls_FaceShape & StringTable.GetString2(176524) & CStr(li_BldgId) & StringTable.GetString2(176528) & CStr(li_FloorId) & StringTable.GetString2(176532)
316:            Else
317:                ls_SqlStatement = ls_FaceShape & StringTable.GetString2(176536) & CStr(li_BldgId) & StringTable.GetString2(176540)
318:            End If
319:            ls_SqlStatement = ls_SqlStatement & StringTable.GetString2(176544)
320:            ldts_UnitInfo = New DataSet
321:            lcPaymentDataAdapter = New SqlDataAdapter
322:            lcPaymentDataAdapter.SelectCommand = New SqlCommand(ls_SqlStatement, AppState.DbConnection)
323:            With lcPaymentDataAdapter.SelectCommand.Parameters
324:                .Clear()
325:                .AddWithValue(StringTable.GetString2(176548), AppState.BranchName)
326:                .AddWithValue(StringTable.GetString2(176552), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
327:            End With
328:            lcPaymentDataAdapter.Fill(ldts_UnitInfo)
329:            _guestTypeNames = New Dictionary(Of Integer, String)
330:            _guestTypeNames.Clear()
331:
332:            For li_Loop As Integer = 0 To ldts_UnitInfo.Tables(0).Rows.Count - 1
333:                If li_Loop = 0 Then
334:                    _selectedUnits.Clear()
335:                    _roomCollection.Clear()
336:                    _guestCollection.Clear()
337:                End If
338:                Dim lrw_Reader As DataRow = ldts_UnitInfo.Tables(0).Rows(li_Loop)
339:                _selectedUnits.Add(lrw_Reader(StringTable.GetString2(176556)), lrw_Reader(StringTable.GetString2(176560)))
340:                _roomCollection.Add(lrw_Reader(StringTable.GetString2(176564)), lrw_Reader(StringTable.GetString2(176568)))
341:                _guestCollection.Add(lrw_Reader(StringTable.GetString2(176572)), lrw_Reader(StringTable.GetString2(176576)))
342:                lcButton2Draw = CType(tabFloor.Pages(ls_PreviousTabName).Controls(StringTable.GetString2(176584) & lrw_Reader(StringTable.GetString2(176588))), GlassButton)
343:                lcCheckbox = CType(tabFloor.Pages(ls_PreviousTabName).Controls(StringTable.GetString2(176596) & lrw_Reader(StringTable.GetString2(176600))), Label)
344:                lcPaidCheckbox = CType(tabFloor.Pages(ls_PreviousTabName).Controls(StringTable.GetString2(176608) & lrw_Reader(StringTable.GetString2(176612))), Label)
345:                lcGblcheckedOutFlag = CType(tabFloor.Pages(ls_PreviousTabName).Controls(StringTable.GetString2(176620) & lrw_Reader(StringTable.GetString2(176624))), Label)
346:                If lcButton2Draw Is Nothing Then Continue For
347:                With lcButton2Draw
348:                    If li_BackColor = 0 Then
349:                        .BackColor = Color.FromArgb(CInt(lrw_Reader(StringTable.GetString2(176628))))
350:                        .ForeColor = Color.FromArgb(_chargeRates(_discountRates(CInt(lrw_Reader(StringTable.GetString2(176632))))))
351:                    Else
352:                        .BackColor = Color.FromArgb(_chargeRates(_discountRates(CInt(lrw_Reader(StringTable.GetString2(176636))))))
353:                        .ForeColor = Color.FromArgb(CInt(lrw_Reader(StringTable.GetString2(176640))))
354:                    End If
355:                    .InnerBorderColor = Color.Black
356:                    If AppState.IsImportEnabled Then
357:                        .Location = New Point(Val(lrw_Reader(StringTable.GetString2(176644))), Val(lrw_Reader(StringTable.GetString2(176648)) + lcCheckbox.Height))
358:                        .Size = New Size(Val(lrw_Reader(StringTable.GetString2(176652))), Val(lrw_Reader(StringTable.GetString2(176656))) - lcCheckbox.Height)
359:                    Else
360:                        .Location = New Point(Val(lrw_Reader(StringTable.GetString2(176660))), Val(lrw_Reader(StringTable.GetString2(176664))))
361:                        .Size = New Size(Val(lrw_Reader(StringTable.GetString2(176668))), Val(lrw_Reader(StringTable.GetString2(176672))))
362:                    End If
363:                    .TextAlign = Val(lrw_Reader(StringTable.GetString2(176676)))
364:                    ldgsFontStyle = CType(lrw_Reader(StringTable.GetString2(176680)), FontStyle)
365:                    If lrw_Reader(StringTable.GetString2(176684)) = gEnumUnitStatus.enuOwned Then
366:                        .Font = New Font(lrw_Reader(StringTable.GetString2(176688)).ToString, CSng(lrw_Reader(StringTable.GetString2(176692))), ldgsFontStyle And FontStyle.Strikeout)
367:                    Else
368:                        .Font = New Font(lrw_Reader(StringTable.GetString2(176696)).ToString, CSng(lrw_Reader(StringTable.GetString2(176700))), ldgsFontStyle And FontStyle.Bold)
369:                    End If
370:                    If lcUnitList.Contains(lrw_Reader(StringTable.GetString2(176704))) Then
371:                        .BackgroundImage = _blankIcon
372:                        .BackgroundImageLayout = ImageLayout.None
373:                    Else
374:                        .Image = Nothing
375:                        .BackgroundImage = Nothing
376:                    End If
377:                    If Val(tabFloor.SelectedPage.Tag) > 0 Then
378:                        If _chartRenderer.GetSchemaValue(StringTable.GetString2(176708)) = 1 Then
379:                            If AppState.PendingItems.Contains(lrw_Reader(StringTable.GetString2(176712))) Then
380:                                .Image = _iconBitmap03
381:                                .ImageAlign = ContentAlignment.BottomLeft
382:                            End If
383:                        End If
384:                        If _chartRenderer.GetSchemaValue(StringTable.GetString2(176716)) = 1 Then
385:                            If AppState.CompletedItems.Contains(lrw_Reader(StringTable.GetString2(176720))) Then
386:                                .Image = _iconBitmap04
387:                                .ImageAlign = ContentAlignment.BottomLeft
388:                            End If
389:                        End If
390:                        If _chartRenderer.GetSchemaValue(StringTable.GetString2(176724)) = 1 Then
391:                            If AppState.ContactList.Contains(lrw_Reader(StringTable.GetString2(176728))) Then
392:                                .Image = _iconBitmap05
393:                                .ImageAlign = ContentAlignment.BottomLeft
394:                            End If
395:                        End If
396:                        If _chartRenderer.GetSchemaValue(StringTable.GetString2(176732)) = 1 Then
397:                            If AppState.ContactHistory.Contains(lrw_Reader(StringTable.GetString2(176736))) Then
398:                                .Image = _iconBitmap06
399:                                .ImageAlign = ContentAlignment.BottomLeft
400:                            End If
401:                        End If
402:                        If _chartRenderer.GetSchemaValue(StringTable.GetString2(176740)) = 1 And _chartRenderer.GetSchemaValue(StringTable.GetString2(176744)) = 1 Then
403:                            If AppState.PendingItems.Contains(lrw_Reader(StringTable.GetString2(176748))) And AppState.ContactList.Contains(lrw_Reader(StringTable.GetString2(176752))) Then
404:                                .Image = _iconBitmap07
405:                                .ImageAlign = ContentAlignment.BottomLeft
406:                            End If
407:                        End If
408:                        If _chartRenderer.GetSchemaValue(StringTable.GetString2(176756)) = 1 And _chartRenderer.GetSchemaValue(StringTable.GetString2(176760)) = 1 Then
409:                            If AppState.CompletedItems.Contains(lrw_Reader(StringTable.GetString2(176764))) And AppState.ContactList.Contains(lrw_Reader(StringTable.GetString2(176768))) Then
410:                                .Image = _iconBitmap09
411:                                .ImageAlign = ContentAlignment.BottomLeft
412:                            End If
413:                        End If
414:                        If _chartRenderer.GetSchemaValue(StringTable.GetString2(176772)) = 1 And _chartRenderer.GetSchemaValue(StringTable.GetString2(176776)) = 1 Then
415:                            If AppState.PendingItems.Contains(lrw_Reader(StringTable.GetString2(176780))) And AppState.ContactHistory.Contains(lrw_Reader(StringTable.GetString2(176784))) Then
416:                                .Image = _iconBitmap08
417:                                .ImageAlign = ContentAlignment.BottomLeft
418:                            End If
419:                        End If
420:                        If _chartRenderer.GetSchemaValue(StringTable.GetString2(176788)) = 1 And _chartRenderer.GetSchemaValue(StringTable.GetString2(176792)) = 1 Then
421:                            If AppState.CompletedItems.Contains(lrw_Reader(StringTable.GetString2(176796))) And AppState.ContactHistory.Contains(lrw_Reader(StringTable.GetString2(176800))) Then
422:                                .Image = _iconBitmap10
423:                                .ImageAlign = ContentAlignment.BottomLeft
424:                            End If
425:                        End If
426:                        If _chartRenderer.GetSchemaValue(StringTable.GetString2(176804)) = 1 And _chartRenderer.GetSchemaValue(StringTable.GetString2(176808)) = 1 Then
427:                            If AppState.ContactHistory.Contains(lrw_Reader(StringTable.GetString2(176812))) And AppState.ContactList.Contains(lrw_Reader(StringTable.GetString2(176816))) Then
428:                                .Image = _iconBitmap11
429:                                .ImageAlign = ContentAlignment.BottomLeft
430:                            End If
431:                        End If
432:                        If _chartRenderer.GetSchemaValue(StringTable.GetString2(176820)) = 1 And _chartRenderer.GetSchemaValue(StringTable.GetString2(176824)) = 1 And _chartRenderer.GetSchemaValue(StringTable.GetString2(176828)) = 1 Then
433:                            If AppState.PendingItems.Contains(lrw_Reader(StringTable.GetString2(176832))) And AppState.ContactList.Contains(lrw_Reader(StringTable.GetString2(176836))) And AppState.ContactHistory.Contains(lrw_Reader(StringTable.GetString2(176840))) Then
434:                                .Image = _iconBitmap12
435:                                .ImageAlign = ContentAlignment.BottomLeft
436:                            End If
437:                        End If
438:                        If _chartRenderer.GetSchemaValue(StringTable.GetString2(176844)) = 1 And _chartRenderer.GetSchemaValue(StringTable.GetString2(176848)) = 1 And _chartRenderer.GetSchemaValue(StringTable.GetString2(176852)) = 1 Then
439:                            If AppState.CompletedItems.Contains(lrw_Reader(StringTable.GetString2(176856))) And AppState.ContactList.Contains(lrw_Reader(StringTable.GetString2(176860))) And AppState.ContactHistory.Contains(lrw_Reader(StringTable.GetString2(176864))) Then
440:                                .Image = _iconBitmap13
441:                                .ImageAlign = ContentAlignment.BottomLeft
442:                            End If
443:                        End If
444:                    End If
445:                    If lrw_Reader(StringTable.GetString2(176868)) = gEnumUnitStatus.enuInactive Then
446:                        .Visible = False
447:                    End If
448:
449:
450:                    timerHourlyRental.Enabled = False
451:                    If Not IsDBNull(lrw_Reader(StringTable.GetString2(176872))) And (lrw_Reader(StringTable.GetString2(176876)) = gEnumUnitStatus.enuRented Or lrw_Reader(StringTable.GetString2(176880)) = gEnumUnitStatus.enuPrepaid) Then
452:                        If lrw_Reader(StringTable.GetString2(176884)) Then
453:                            If AppState.IsImportEnabled Then
454:                                lcGblcheckedOutFlag.Visible = True
455:                                lcCheckbox.Visible = False
456:                                lcPaidCheckbox.Visible = False
457:                            Else
458:                                lcGblcheckedOutFlag.Visible = False
459:                            End If
460:                            lcGblcheckedOutFlag.Left = .Left
461:                            lcGblcheckedOutFlag.Top = .Top - lcGblcheckedOutFlag.Height
462:                            lcGblcheckedOutFlag.Width = .Width
463:                            lcGblcheckedOutFlag.TextAlign = ContentAlignment.MiddleCenter
464:                            Dim ls_Balance As String = ComputeTimeDifference(CDate(lrw_Reader(StringTable.GetString2(176888))), lcGblcheckedOutFlag)
465:                            If lcGblcheckedOutFlag.ForeColor = Color.Red Then
466:                                _guestTypeNames.Add(CInt(lrw_Reader(StringTable.GetString2(176892))), CStr(lrw_Reader(StringTable.GetString2(176896))))
467:                            End If
468:                            lcGblcheckedOutFlag.Text = ls_Balance
469:                            lrw_NewRow = _guestTable.NewRow
470:                            lrw_NewRow(StringTable.GetString2(176900)) = lrw_Reader(StringTable.GetString2(176904))
471:                            lrw_NewRow(StringTable.GetString2(176908)) = lrw_Reader(StringTable.GetString2(176912))
472:                            _guestTable.Rows.Add(lrw_NewRow)
473:                        Else
474:                            If AppState.IsImportEnabled Then
475:                                lcCheckbox.Visible = True
476:                                lcCheckbox.Left = .Left
477:                                lcCheckbox.Top = .Top - lcCheckbox.Height
478:                                lcPaidCheckbox.Visible = True
479:                                lcPaidCheckbox.Left = .Right - lcPaidCheckbox.Width + 4
480:                                lcPaidCheckbox.TextAlign = ContentAlignment.TopRight
481:                                lcPaidCheckbox.Top = .Top - lcPaidCheckbox.Height
482:                                Dim ldt_CheckInDate As Date = CDate(DateFormatting.FormatDate(CStr(lrw_Reader(StringTable.GetString2(176916))), True, True, True))
483:                                lcCheckbox.Text = CStr(DateDiff(DateInterval.Day, ldt_CheckInDate, AppState.LastBusinessDate))
484:                                If lrw_Reader(StringTable.GetString2(176920)) = gEnumUnitStatus.enuCheckedOut Or lrw_Reader(StringTable.GetString2(176924)) = gEnumUnitStatus.enuAdjusted Then
485:                                    lcPaidCheckbox.Visible = False
486:                                Else
487:                                    lcPaidCheckbox.Text = CStr(lrw_Reader(StringTable.GetString2(176928)) - Val(lcCheckbox.Text) - 1)
488:                                End If
489:                                If Val(lcCheckbox.Text) <= 0 Then lcCheckbox.Visible = False
490:                                If Val(lcPaidCheckbox.Text) <= 0 Then lcPaidCheckbox.Visible = False
491:                                lcGblcheckedOutFlag.Visible = False
492:                                If li_BackColor = 0 Then
493:                                    lcCheckbox.ForeColor = Color.FromArgb(_chargeRates(_discountRates(CInt(lrw_Reader(StringTable.GetString2(176932))))))
494:                                    lcPaidCheckbox.ForeColor = Color.FromArgb(_chargeRates(_discountRates(CInt(lrw_Reader(StringTable.GetString2(176936))))))
495:                                Else
496:                                    lcCheckbox.ForeColor = Color.FromArgb(CInt(lrw_Reader(StringTable.GetString2(176940))))
497:                                    lcPaidCheckbox.ForeColor = Color.FromArgb(CInt(lrw_Reader(StringTable.GetString2(176944))))
498:                                End If
499:                            End If
500:                        End If
501:                    Else
502:                        If AppState.IsImportEnabled Then
503:                            lcCheckbox.Visible = False
504:                            lcPaidCheckbox.Visible = False
505:                        End If
506:                        lcGblcheckedOutFlag.Visible = False
507:                    End If
508:                End With
509:                timerHourlyRental.Interval = 60000 ' 1 minute
510:                timerHourlyRental.Enabled = True
511:            Next
512:            ldgsFontStyle = FontStyle.Regular
513:            If _guestTypeNames.Count > 0 Then
514:                timerHourlyFlashUnit.Interval = 1000
515:                timerHourlyFlashUnit.Enabled = True
516:            End If
517:            ldts_UnitInfo = Nothing
518:            ls_SqlStatement = StringTable.GetString2(176948)
519:            ldts_FrameInfo = New DataSet
520:            lcPaymentDataAdapter = New SqlDataAdapter
521:            lcPaymentDataAdapter.SelectCommand = New SqlCommand(ls_SqlStatement, AppState.DbConnection)
522:            With lcPaymentDataAdapter.SelectCommand.Parameters
523:                .Clear()
524:                .AddWithValue(StringTable.GetString2(176952), AppState.BranchName)
525:                .AddWithValue(StringTable.GetString2(176956), li_BldgId)
526:                .AddWithValue(StringTable.GetString2(176960), li_FloorId)
527:            End With
528:            lcPaymentDataAdapter.Fill(ldts_FrameInfo)
529:            _pendingItems = New Collection
530:            _unitCollection = New Collection
531:            For li_Row As Integer = 0 To ldts_FrameInfo.Tables(0).Rows.Count - 1
532:                Dim lrw_Frame As DataRow = ldts_FrameInfo.Tables(0).Rows(li_Row)
533:                _pendingItems.Add(lrw_Frame(StringTable.GetString2(176964)), lrw_Frame(StringTable.GetString2(176968)))
534:                _unitCollection.Add(lrw_Frame(StringTable.GetString2(176972)), lrw_Frame(StringTable.GetString2(176976)))
535:                lcButton = CType(tabFloor.Pages(ls_PreviousTabName).Controls(StringTable.GetString2(176984) & lrw_Frame(StringTable.GetString2(176988))), GlassButton)
536:                With lcButton
537:                    .Font = New Font(.Font.FontFamily, CSng(lrw_Frame(StringTable.GetString2(176992))), FontStyle.Bold)
538:                    If lrw_Frame(StringTable.GetString2(176996)) = 2 Then
539:                        .TextAlign = ContentAlignment.TopCenter
540:                    Else
541:                        .TextAlign = CType(lrw_Frame(StringTable.GetString2(177000)), ContentAlignment)
542:                    End If
543:                    .BackColor = Color.FromArgb(Val(lrw_Frame(StringTable.GetString2(177004)) & ""))
544:                    .ForeColor = Color.FromArgb(Val(lrw_Frame(StringTable.GetString2(177008)) & ""))
545:                    .Location = New Point(Val(lrw_Frame(StringTable.GetString2(177012))), Val(lrw_Frame(StringTable.GetString2(177016))))
546:                    .Size = New Size(Val(lrw_Frame(StringTable.GetString2(177020))), Val(lrw_Frame(StringTable.GetString2(177024))))
547:                    If Not Convert.IsDBNull(lrw_Frame(StringTable.GetString2(177028))) Then
548:                        Dim lcFrameImage As Byte() = CType(lrw_Frame(StringTable.GetString2(177032)), Byte())
549:                        Dim lcFrameStream As New MemoryStream(lcFrameImage)
550:                        If Val(lrw_Frame(StringTable.GetString2(177036))) = 0 Then
551:                            .Image = Image.FromStream(lcFrameStream)
552:                            .ImageAlign = Val(lrw_Frame(StringTable.GetString2(177040)))
553:                        Else
554:                            .BackgroundImage = Image.FromStream(lcFrameStream)
555:                            .BackgroundImageLayout = Val(lrw_Frame(StringTable.GetString2(177044)))
556:                        End If
557:                        lcFrameStream.Close()
558:                    End If
559:                End With
560:            Next
561:            ldts_FrameInfo = Nothing
562:        Catch ex As SqlException
            ' A database error can be raised while a reader is still open, for example during the
            ' unit or frame creation reads. An open SqlDataReader keeps the shared
            ' AppState.DbConnection busy, so later commands on it can fail unless that connection
            ' allows multiple active result sets; closing it here frees the connection before the
            ' error is reported. Close has no effect on a reader that was already closed after its
            ' loop. The report adds the SQL text, branch, building and floor, so a failing query
            ' can be rerun with the same inputs.
            If lcReader IsNot Nothing Then lcReader.Close()
563:            Call AppState.HandleError(_errorPrefix & StringTable.GetString2(177048) & CStr(Erl()), ex.Message, ls_SqlStatement & StringTable.GetString2(177052) & AppState.BranchName & StringTable.GetString2(177056) & CStr(li_BldgId) & StringTable.GetString2(177060) & CStr(li_FloorId))
564:        Catch ex As Exception
            ' Non-database failures land here, such as a non-numeric building or floor tag
            ' reaching CInt, or a control looked up by name that does not exist. The reader is
            ' closed for the same reason as in the database branch. ls_SqlStatement holds whatever
            ' text was last assigned, not necessarily the query that was running. For example, a
            ' failure while restyling units after the unit query still reports that unit query.
            ' li_BldgId and li_FloorId stay 0 if the failure happens before their tags are read.
            If lcReader IsNot Nothing Then lcReader.Close()
565:            Call AppState.HandleError(_errorPrefix & StringTable.GetString2(177064) & CStr(Erl()), ex.Message, ls_SqlStatement & StringTable.GetString2(177068) & AppState.BranchName & StringTable.GetString2(177072) & CStr(li_BldgId) & StringTable.GetString2(177076) & CStr(li_FloorId))
566:        Finally
567:            lcButton2Draw = Nothing
568:            lcButton = Nothing
569:            If lcReader IsNot Nothing Then lcReader = Nothing
570:            If lcCmd IsNot Nothing Then lcCmd = Nothing
571:            If lcPaymentDataAdapter IsNot Nothing Then lcPaymentDataAdapter = Nothing
572:        End Try

    End Sub

End Class
