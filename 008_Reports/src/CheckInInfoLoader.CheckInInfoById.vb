' Loads one check-in record by ID into a caller-supplied dictionary keyed by integer slot numbers.
' The dictionary is first reset to 218 empty entries (keys 0 through 217). A parameterized query
' then runs on the shared application connection, and each column of the row is copied into a
' fixed slot, with DBNull columns replaced by defaults. A few slots are computed rather than
' copied: flag mappings, a formatted date, a time fallback, a parsed number, and an amount from
' GetAmount. SalesHelpers.FillRowFields is then given the same dictionary and row. Errors are
' reported through AppState.HandleError rather than thrown.
Imports System.Data.SqlClient

Partial Public Class CheckInInfoLoader

#Region " LOAD: Check-In Info "

    ''' <summary>
    ''' The dictionary is passed in and filled in place, so the caller's instance holds the result.
    ''' Every call discards whatever it held before. If the query returns no row, the caller gets
    ''' 218 empty strings.
    ''' </summary>
    Public Sub LoadCheckInInfo2(ByVal pintChkInID As Integer, ByVal mdicChkInInfo As Dictionary(Of Integer, String))
        'load all the controls with corresponding information from the database table based on Check-In ID
        'also fill the Check-In dictionary with values
        mdicChkInInfo.Clear()

        ' Pre-fills keys 0 to 217 inclusive (218 entries) so that any slot the row does not set
        ' still exists and reads as "". Add throws on a duplicate key, which is why the Clear
        ' above must come first.
        Dim i As Integer = 0
        Do
            mdicChkInInfo.Add(i, "")
            i += 1
        Loop While i <= 217

        Dim strSQL As String = ""
        Dim sqlCmd As SqlCommand = Nothing
        Dim sqlRS As SqlDataReader = Nothing

        Try
            ' The command text is built from two resource strings with AppState.TempFolder placed
            ' between them. The check-in ID is not concatenated into the text; it is bound as a
            ' parameter below.
            strSQL = Resources2.StringTable.GetString2(89896) & AppState.TempFolder & Resources2.StringTable.GetString2(89900)

            sqlCmd = New SqlCommand
            With sqlCmd
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                ' Binds the check-in ID to the parameter whose name comes from the resource table.
                ' AddWithValue infers the SQL type from the Integer argument.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(89904), pintChkInID)

                sqlRS = .ExecuteReader
            End With

            ' Every row writes to the same slots, so if more than one row comes back, the last
            ' row's values are what remain.
            Do While sqlRS.Read
                With mdicChkInInfo
                    'CHECK-IN
                    .Item(89) = sqlRS(Resources2.StringTable.GetString2(89908))
                    ' Text slot pattern: a DBNull column becomes "", and any other value is stored
                    ' as read. VB's IIf evaluates both branches before choosing, so the value read
                    ' always runs, even when the null test succeeds.
                    .Item(2) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(89912))), "", sqlRS(Resources2.StringTable.GetString2(89916)))
                    .Item(90) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(89920))), "", sqlRS(Resources2.StringTable.GetString2(89924)))
                    .Item(91) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(89928))), "", sqlRS(Resources2.StringTable.GetString2(89932)))
                    .Item(134) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(89936))), "", sqlRS(Resources2.StringTable.GetString2(89940)))
                    .Item(93) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(89944))), "", sqlRS(Resources2.StringTable.GetString2(89948)))
                    .Item(145) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(89952))), "", sqlRS(Resources2.StringTable.GetString2(89956)))
                    .Item(95) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(89960))), "", sqlRS(Resources2.StringTable.GetString2(89964)))
                    .Item(136) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(89968))), "", sqlRS(Resources2.StringTable.GetString2(89972)))
                    .Item(96) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(89976))), "", sqlRS(Resources2.StringTable.GetString2(89980)))
                    .Item(97) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(89984))), "", sqlRS(Resources2.StringTable.GetString2(89988)))
                    .Item(98) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(89992))), "", sqlRS(Resources2.StringTable.GetString2(89996)))
                    .Item(99) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90000))), "", sqlRS(Resources2.StringTable.GetString2(90004)))
                    .Item(100) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90008))), "", sqlRS(Resources2.StringTable.GetString2(90012)))
                    .Item(101) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90016))), "", sqlRS(Resources2.StringTable.GetString2(90020)))
                    .Item(102) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90024))), "", sqlRS(Resources2.StringTable.GetString2(90028)))
                    .Item(103) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90032))), "", sqlRS(Resources2.StringTable.GetString2(90036)))
                    .Item(104) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90040))), "", sqlRS(Resources2.StringTable.GetString2(90044)))
                    .Item(105) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90048))), "", sqlRS(Resources2.StringTable.GetString2(90052)))
                    .Item(106) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90056))), "", sqlRS(Resources2.StringTable.GetString2(90060)))
                    .Item(107) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90064))), "", sqlRS(Resources2.StringTable.GetString2(90068)))
                    .Item(108) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90072))), "", sqlRS(Resources2.StringTable.GetString2(90076)))
                    .Item(109) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90080))), "", sqlRS(Resources2.StringTable.GetString2(90084)))
                    .Item(110) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90088))), "", sqlRS(Resources2.StringTable.GetString2(90092)))

                    ' Unlike the text slots, this slot defaults to False instead of "" when the
                    ' column is DBNull.
                    .Item(157) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90096))), False, sqlRS(Resources2.StringTable.GetString2(90100)))
                    .Item(158) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90104))), "", sqlRS(Resources2.StringTable.GetString2(90108)))
                    .Item(156) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90112))), "", sqlRS(Resources2.StringTable.GetString2(90116)))
                    .Item(111) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90120))), "", sqlRS(Resources2.StringTable.GetString2(90124)))
                    .Item(112) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90128))), "", sqlRS(Resources2.StringTable.GetString2(90132)))
                    .Item(113) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90136))), "", sqlRS(Resources2.StringTable.GetString2(90140)))
                    ' Inverted flag mapping: a True column stores 0 and anything else stores 1.
                    ' The later flag slots, such as 180, use the opposite mapping (True gives 1).
                    .Item(115) = IIf(sqlRS(Resources2.StringTable.GetString2(90144)) = True, 0, 1)
                    .Item(147) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90148))), "", sqlRS(Resources2.StringTable.GetString2(90152)))
                    ' Numeric slot pattern: a DBNull column becomes 0 rather than "".
                    .Item(116) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90156))), 0, sqlRS(Resources2.StringTable.GetString2(90160)))
                    .Item(117) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90164))), 0, sqlRS(Resources2.StringTable.GetString2(90168)))
                    .Item(120) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90172))), "", sqlRS(Resources2.StringTable.GetString2(90176)))
                    .Item(121) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90180))), "", sqlRS(Resources2.StringTable.GetString2(90184)))
                    .Item(122) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90188))), "", sqlRS(Resources2.StringTable.GetString2(90192)))
                    .Item(123) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90196))), "", sqlRS(Resources2.StringTable.GetString2(90200)))
                    .Item(124) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90204))), "", sqlRS(Resources2.StringTable.GetString2(90208)))
                    .Item(129) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90212))), "", sqlRS(Resources2.StringTable.GetString2(90216)))
                    .Item(137) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90220))), "", sqlRS(Resources2.StringTable.GetString2(90224)))
                    .Item(138) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90228))), "", sqlRS(Resources2.StringTable.GetString2(90232)))
                    .Item(142) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90236))), 0, sqlRS(Resources2.StringTable.GetString2(90240)))
                    .Item(146) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90244))), "", sqlRS(Resources2.StringTable.GetString2(90248)))
                    ' Slots 163 and 164 take the column values exactly as read, with no DBNull
                    ' substitution.
                    .Item(163) = sqlRS(Resources2.StringTable.GetString2(90252))
                    .Item(164) = sqlRS(Resources2.StringTable.GetString2(90256))
                    .Item(165) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90260))), "", sqlRS(Resources2.StringTable.GetString2(90264)))
                    ' Flag pattern used by several slots below: True is stored as 1, and False or
                    ' any other value as 0.
                    .Item(180) = IIf(sqlRS(Resources2.StringTable.GetString2(90268)) = True, 1, 0)
                    .Item(118) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90272))), "", sqlRS(Resources2.StringTable.GetString2(90276)))
                    ' The date slot needs a full If block because the non-null branch calls a
                    ' formatter. Null gives "", and otherwise the value goes through
                    ' DateFormatting.FormatDate with the three flags shown.
                    If IsDBNull(sqlRS(Resources2.StringTable.GetString2(90280))) Then
                        .Item(119) = ""
                    Else
                        .Item(119) = DateFormatting.FormatDate(sqlRS(Resources2.StringTable.GetString2(90284)), False, True, True)
                    End If
                    .Item(182) = IIf(sqlRS(Resources2.StringTable.GetString2(90288)) = True, 1, 0)
                    .Item(184) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90292))), "", sqlRS(Resources2.StringTable.GetString2(90296)))
                    .Item(185) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90300))), "", sqlRS(Resources2.StringTable.GetString2(90304)))
                    .Item(183) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90308))), "", sqlRS(Resources2.StringTable.GetString2(90312)))
                    .Item(181) = IIf(sqlRS(Resources2.StringTable.GetString2(90316)) = True, 1, 0)
                    .Item(186) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90320))), "", sqlRS(Resources2.StringTable.GetString2(90324)))
                    .Item(187) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90328))), "", sqlRS(Resources2.StringTable.GetString2(90332)))
                    .Item(189) = IIf(sqlRS(Resources2.StringTable.GetString2(90336)) = True, 1, 0)
                    .Item(190) = IIf(sqlRS(Resources2.StringTable.GetString2(90340)) = True, 1, 0)
                    .Item(191) = IIf(sqlRS(Resources2.StringTable.GetString2(90344)) = True, 1, 0)
                    .Item(193) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90348))), "", sqlRS(Resources2.StringTable.GetString2(90352)))
                    .Item(194) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90356))), "", sqlRS(Resources2.StringTable.GetString2(90360)))
                    .Item(195) = IIf(sqlRS(Resources2.StringTable.GetString2(90364)) = True, 1, 0)
                    ' Slot 196 falls back to a current-time string when its column is DBNull. The
                    ' setting decides whether that time is adjusted by AppState.ApplyTimeOffset
                    ' (this branch) or taken directly from Date.Now (the Else branch).
                    If (AppSettings.ShowParameters = True) Then
                        ' Builds today's date, a resource separator, and the current time in
                        ' AppState.ShortTimePattern into one string. That string is converted back
                        ' to a Date, so the time has only the precision the pattern keeps.
                        Dim sysDT As Date = DateTime.Now.Date & Resources2.StringTable.GetString2(90368) & Format(DateTime.Now, AppState.ShortTimePattern)
                        sysDT = AppState.ApplyTimeOffset(sysDT)
                        ' Because IIf evaluates both branches, FormatTime runs on every row even
                        ' when the column has a value.
                        .Item(196) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90372))), DateFormatting.FormatTime(sysDT.ToString, False), sqlRS(Resources2.StringTable.GetString2(90376)))
                    Else
                        .Item(196) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90380))), DateFormatting.FormatTime(Date.Now.ToString, False), sqlRS(Resources2.StringTable.GetString2(90384)))
                    End If
                    .Item(197) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90388))), "", sqlRS(Resources2.StringTable.GetString2(90392)))
                    .Item(198) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90396))), "", sqlRS(Resources2.StringTable.GetString2(90400)))
                    .Item(201) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90404))), "", sqlRS(Resources2.StringTable.GetString2(90408)))
                    .Item(202) = IIf(sqlRS(Resources2.StringTable.GetString2(90412)) = True, 1, 0)
                    .Item(203) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90416))), 0, sqlRS(Resources2.StringTable.GetString2(90420)))
                    .Item(204) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90424))), 0, sqlRS(Resources2.StringTable.GetString2(90428)))
                    .Item(205) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90432))), 0, sqlRS(Resources2.StringTable.GetString2(90436)))
                    .Item(206) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90440))), 0, sqlRS(Resources2.StringTable.GetString2(90444)))
                    .Item(207) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90448))), 0, sqlRS(Resources2.StringTable.GetString2(90452)))
                    .Item(208) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90456))), 0, sqlRS(Resources2.StringTable.GetString2(90460)))
                    .Item(209) = IIf(sqlRS(Resources2.StringTable.GetString2(90464)) = True, 1, 0)

                    ' Val parses only the leading numeric part of the value's text. For example,
                    ' "12abc" gives 12 and text with no leading digits gives 0.
                    .Item(200) = Val(sqlRS(Resources2.StringTable.GetString2(90468)))
                    ' Slot 210 is copied without any DBNull check.
                    .Item(210) = sqlRS(Resources2.StringTable.GetString2(90472))

                    .Item(212) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90476))), "", sqlRS(Resources2.StringTable.GetString2(90480)))
                    .Item(213) = IIf(IsDBNull(sqlRS(Resources2.StringTable.GetString2(90484))), 0, sqlRS(Resources2.StringTable.GetString2(90488)))
                    .Item(215) = IIf(sqlRS(Resources2.StringTable.GetString2(90492)) = True, 1, 0)
                    ' Slot 114 is always reset to 0 here. Whatever the row holds does not affect
                    ' it.
                    .Item(114) = 0 'default it is not a re-enact

                    .Item(216) = IIf(sqlRS(Resources2.StringTable.GetString2(90496)) = True, 1, 0)
                    ' GetAmount is called once per row read, with the same check-in ID and the
                    ' literal 2. Its result goes into slot 199.
                    .Item(199) = GetAmount(pintChkInID, 2)

                    ' Runs after all fixed slots are assigned, so any slot that FillRowFields
                    ' writes ends up with its value rather than the one set above. The reader is
                    ' still positioned on the current row when it is passed in.
                    SalesHelpers.FillRowFields(mdicChkInInfo, sqlRS, False, False)
                End With
            Loop
        Catch ex As Exception
            ' The exception is swallowed after reporting, so the caller sees no failure. Slots
            ' assigned before the error keep their values, and the rest stay "".
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(90500), ex.Message, "")
        Finally
            ' Closing the reader in Finally releases it on both the success and the error path.
            ' The connection belongs to AppState and is left open for other callers.
            If Not sqlRS Is Nothing Then
                sqlRS.Close()
            End If
            If Not sqlCmd Is Nothing Then
                ' Clears the bound parameter before the command reference is dropped. Without
                ' this, the command would still hold the parameter it was given.
                sqlCmd.Parameters.Clear()
                sqlCmd = Nothing
            End If
        End Try
    End Sub

#End Region

End Class
