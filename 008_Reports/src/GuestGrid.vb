''' <summary>
''' Fills Krypton grids, output variables and a lookup dictionary from SQL Server over the shared
''' AppState.DbConnection, with most SQL fragments and column names taken from the string table.
''' LoadGuestGrid turns integer-keyed search values into a filter clause and reads the result
''' through FillTable. It copies the first row of each run of equal guest ids into a table laid out
''' by AddGuestColumns, then binds that table behind a checkbox column. The two InsertGuestRecord
''' methods and the two payment loaders bind a grid and then hand it to FormatPaymentGrid for
''' headers, widths, card codes and row colours. Each method catches its own exceptions and reports
''' them through AppState.HandleError.
''' </summary>
Public Class GuestGrid
    ''' <summary>
    ''' Prefix for the context text that most handlers in this class pass to AppState.HandleError.
    ''' The outermost handler of LoadGuestGrid and the handlers of AddGuestColumns and FillTable use
    ''' a different string-table entry plus ex.Source instead, so their reports lack this prefix.
    ''' </summary>
    Dim _BaseClassName As String = Resources2.StringTable.GetString2(65036)
    Dim _FormLoadCounter As Integer = 0

    ''' <summary>
    ''' Builds a filter clause from dicFindGuest plus IDCard, strCardName and ProjectName, runs the
    ''' query, keeps one row per run of equal guest ids and binds the result to dgv. dicFindGuest
    ''' must hold every key read below: 2, 4 to 6, 8 to 13, 17, 22, 27, 29 to 33, 37, 42, 47, 52,
    ''' 62, 67, 71, 79, 81, 84, and 179 when bDetail is False. A missing key raises
    ''' KeyNotFoundException inside whichever Try block reads it; that block is logged and cut
    ''' short, and later blocks still run on the clause built so far.
    ''' </summary>
    Public Sub LoadGuestGrid(ByRef dgv As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal dicFindGuest As System.Collections.Generic.Dictionary(Of Integer, String), ByVal showCheckBox As Boolean, ByVal IDCard As Integer, ByVal strCardName As String, ByVal bDetail As Boolean, Optional ByVal ProjectName As String = "")
        Dim SqlCom As SqlClient.SqlCommand = Nothing
        Dim SqlStr As String = ""
        Dim SqlField As String = ""
        Dim SqlTable As String = ""
        Dim SqlJoin As String = ""
        Dim SqlWhere As String = ""
        Dim SqlDA As New SqlClient.SqlDataAdapter
        Dim dt As System.Data.DataTable = Nothing
        Dim dtSource As System.Data.DataTable = Nothing
        Dim RowSource As System.Data.DataRow = Nothing
        Dim IDGuest As Integer
        Dim x As Integer
        Try
            ' With bDetail, keys 4, 5 and 6 act as a linked set. When exactly one of keys 4 and 6
            ' is filled, its value is copied into the other two before the parameters are added at
            ' the end, so one typed value drives all three parameters.
            If bDetail = True Then
                Try
                    ' Only key 4 is filled. SqlWhere is still empty here, so the assignment below
                    ' makes one fixed fragment the whole clause so far, and keys 6 and 5 take key
                    ' 4's value. The dictionary is a reference type, so these writes reach the
                    ' caller's dictionary even though it is passed ByVal. Example: key 4 = 'X1'
                    ' and key 6 = '' leave keys 4, 5 and 6 all holding 'X1'.
                    If (dicFindGuest(4) <> "" And dicFindGuest(6) = "") Then
                        If SqlWhere <> "" Then
                            SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65040)
                        End If
                        SqlWhere = Resources2.StringTable.GetString2(65044)
                        dicFindGuest(6) = dicFindGuest(4)
                        dicFindGuest(5) = dicFindGuest(4)
                    ElseIf (dicFindGuest(4) = "" And dicFindGuest(6) <> "") Then
                        If SqlWhere <> "" Then
                            SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65048)
                        End If
                        ' Mirror case: only key 6 is filled, so a different fixed fragment starts
                        ' the clause and keys 4 and 5 take key 6's value.
                        SqlWhere = Resources2.StringTable.GetString2(65052)
                        dicFindGuest(4) = dicFindGuest(6)
                        dicFindGuest(5) = dicFindGuest(6)
                    Else
                        ' Reached when keys 4 and 6 are both filled or both empty. Each filled key
                        ' among 4, 5 and 6 then adds its own predicate, so with 4 and 6 empty, key
                        ' 5 alone can still filter. Every predicate after the first is preceded by
                        ' a connector fragment, the pattern each filter block below repeats.
                        If dicFindGuest(4) <> "" Then
                            If SqlWhere <> "" Then
                                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65056)
                            End If
                            SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65060)
                        End If
                        If dicFindGuest(5) <> "" Then
                            If SqlWhere <> "" Then
                                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65064)
                            End If
                            SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65068)
                        End If
                        If dicFindGuest(6) <> "" Then
                            If SqlWhere <> "" Then
                                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65072)
                            End If
                            SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65076)
                        End If
                    End If

                    ' Whatever the detail branch built is enclosed between two fixed fragments
                    ' before later predicates are appended after it. An empty clause stays empty
                    ' and gets no enclosing fragments.
                    If SqlWhere <> "" Then
                        SqlWhere = Resources2.StringTable.GetString2(65080) & SqlWhere & Resources2.StringTable.GetString2(65084)
                    End If
                Catch ex As Exception
                    ' Detail-branch failures are logged with ex.ToString, which includes the stack
                    ' trace, whereas most other handlers in this class pass only ex.Message.
                    AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(65088), ex.ToString, "")
                End Try
            Else
                ' Without bDetail, keys 4, 5 and 6 filter independently and are never copied into
                ' each other, and key 179 can add one more predicate.
                Try
                    If dicFindGuest(4) <> "" Then
                        If SqlWhere <> "" Then
                            SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65092)
                        End If
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65096)
                    End If
                    If dicFindGuest(5) <> "" Then
                        If SqlWhere <> "" Then
                            SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65100)
                        End If
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65104)
                    End If
                    If dicFindGuest(6) <> "" Then
                        If SqlWhere <> "" Then
                            SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65108)
                        End If
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65112)
                    End If
                    ' CBool converts the text 'True' and 'False' and numeric strings, where
                    ' nonzero is True and '0' is False. An empty or other string raises
                    ' InvalidCastException, which the Catch below logs. Predicates for keys 4, 5
                    ' and 6 appended before that point are kept, and only the key 179 predicate is
                    ' missing.
                    If CBool(dicFindGuest(179)) Then
                        If SqlWhere <> "" Then
                            SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65116)
                        End If
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65120)
                    End If
                Catch ex As Exception
                    AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(65124), ex.ToString, "")
                End Try
            End If

            ' From here on both modes share the same blocks. Each filled key among 8 and 29 to 33
            ' appends a fixed fragment. The key's value is not put into the text; it reaches the
            ' command only through the parameters added at the end.
            Try
                If dicFindGuest(8) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65128)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65132)
                End If
                If dicFindGuest(29) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65136)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65140)
                End If
                If dicFindGuest(30) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65144)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65148)
                End If
                If dicFindGuest(31) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65152)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65156)
                End If
                If dicFindGuest(32) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65160)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65164)
                End If
                If dicFindGuest(33) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65168)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65172)

                    ' Key 33 builds its predicate in three parts: an opening fragment, an optional
                    ' middle, and a closing fragment. The middle is chosen by comparing the
                    ' upper-cased value with two string-table entries, and a value matching
                    ' neither entry leaves the middle empty. Only the input is upper-cased, so the
                    ' comparison ignores the case of the input but not of the entries.
                    If UCase(dicFindGuest(33)) = Resources2.StringTable.GetString2(65176) Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65180)
                    ElseIf UCase(dicFindGuest(33)) = Resources2.StringTable.GetString2(65184) Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65188)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65192)
                End If
            Catch ex As Exception
                AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(65196), ex.ToString, "")
            End Try

            ' Keys 37, 42 and 47 each append one fixed predicate when filled. Key 47's parameter
            ' is added out of key order below, which has no effect because SqlClient binds
            ' parameters by name.
            Try
                If dicFindGuest(37) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65200)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65204)
                End If
                If dicFindGuest(42) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65208)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65212)
                End If
                If dicFindGuest(47) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65216)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65220)
                End If
            Catch ex As Exception
                AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(65224), ex.ToString, "")
            End Try

            ' Keys 9 to 13 follow the same append pattern. Each key is tested on its own, so any
            ' subset of them may be combined in one clause.
            Try
                If dicFindGuest(9) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65228)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65232)
                End If
                If dicFindGuest(10) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65236)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65240)
                End If
                If dicFindGuest(11) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65244)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65248)
                End If
                If dicFindGuest(12) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65252)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65256)
                End If
                If dicFindGuest(13) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65260)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65264)
                End If
            Catch ex As Exception
                AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(65268), ex.ToString, "")
            End Try

            ' Keys 17, 22, 27, 62, 67 and 52 append in the order written here. The position of
            ' each predicate in the final text follows this sequence rather than key order.
            Try
                If dicFindGuest(17) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65272)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65276)
                End If
                If dicFindGuest(22) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65280)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65284)
                End If
                If dicFindGuest(27) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65288)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65292)
                End If
                If dicFindGuest(62) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65296)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65300)
                End If
                If dicFindGuest(67) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65304)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65308)
                End If
                If dicFindGuest(52) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65312)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65316)
                End If
            Catch ex As Exception
                AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(65320), ex.ToString, "")
            End Try

            ' Keys 84 and 71 append their predicates in that order. As with every block here, a
            ' failure is logged under this block's own context entry and does not stop the blocks
            ' that follow.
            Try
                If dicFindGuest(84) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65324)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65328)
                End If
                If dicFindGuest(71) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65332)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65336)
                End If
            Catch ex As Exception
                AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(65340), ex.ToString, "")
            End Try

            Try
                If dicFindGuest(79) <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65344)
                    End If
                    ' Key 79 is handled two ways. When IsDate accepts the text,
                    ' DateFormatting.FormatDate renders it and the result is written straight into
                    ' the SQL; otherwise the predicate refers to the @FindGuest79 parameter. That
                    ' parameter name is typed literally here and again where the parameters are
                    ' added, so the two must change together.
                    If IsDate(dicFindGuest(79)) = True Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65348) & DateFormatting.FormatDate(dicFindGuest(79), False, True, True)
                    Else
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65352) & "@FindGuest79"
                    End If
                End If
            Catch ex As Exception
                AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(65356), ex.ToString, "")
            End Try

            ' IDCard, strCardName and ProjectName are the only filter values embedded directly in
            ' the text, and none of them has a parameter.
            Try
                ' IDCard is an Integer and is concatenated only when above zero, so zero or a
                ' negative id adds no predicate.
                If IDCard > 0 Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65360)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65364) & IDCard & ""
                End If
                ' strCardName and ProjectName go into the text as literals. Replace doubles each
                ' single quote, so a value a'b becomes a''b and stays inside the quoted literal.
                If strCardName <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65368)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65372) & Replace(strCardName, "'", "''") & Resources2.StringTable.GetString2(65376)
                End If
                If ProjectName <> "" Then
                    If SqlWhere <> "" Then
                        SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65380)
                    End If
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(65384) & Replace(ProjectName, "'", "''") & Resources2.StringTable.GetString2(65388)
                End If
                ' This second pair of enclosing fragments surrounds the entire clause built so
                ' far, including every dicFindGuest predicate. It is applied even when IDCard,
                ' strCardName and ProjectName added nothing, because it only tests that SqlWhere
                ' is non-empty.
                If SqlWhere <> "" Then
                    SqlWhere = Resources2.StringTable.GetString2(65392) & SqlWhere & Resources2.StringTable.GetString2(65396)
                End If
            Catch ex As Exception
                ' This handler passes ex.Message, unlike the detail-branch handler above, which
                ' passes the full exception text.
                AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(65400), ex.Message, "")
            End Try

            ' Trim makes a clause of only spaces count as empty. A non-empty clause gets one more
            ' fragment prefixed here, after both enclosing steps, so that fragment stays outside
            ' them.
            If Trim(SqlWhere) <> "" Then
                SqlWhere = Resources2.StringTable.GetString2(65404) & SqlWhere
            End If

            Try
                SqlField = Resources2.StringTable.GetString2(65408)
                SqlTable = Resources2.StringTable.GetString2(65412)
                SqlJoin = Resources2.StringTable.GetString2(65416)
                ' The statement is assembled from fixed fragments with SqlTable, SqlJoin and
                ' SqlField spliced in that order, then two more fragments, then the filter clause
                ' and a closing fragment. An empty SqlWhere simply leaves the filter out.
                SqlStr = Resources2.StringTable.GetString2(65420) & SqlTable & Resources2.StringTable.GetString2(65424) & SqlJoin & Resources2.StringTable.GetString2(65428) & SqlField & Resources2.StringTable.GetString2(65432)
                SqlStr = SqlStr & Resources2.StringTable.GetString2(65436)
                SqlStr = SqlStr & Resources2.StringTable.GetString2(65440)
                SqlStr = SqlStr & SqlWhere & Resources2.StringTable.GetString2(65444)

                ' A new command bound to the shared AppState.DbConnection, which must already be
                ' open when ExecuteNonQuery runs below.
                SqlCom = New SqlClient.SqlCommand
                With SqlCom
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = SqlStr
                    .Connection = AppState.DbConnection
                    ' Every key gets a parameter whether or not its predicate was appended, so the
                    ' text can name any of them. AddWithValue infers the type from the value, so
                    ' each of these is sent as text. Keys 81 and 2 are read nowhere else in this
                    ' method, so a missing one makes this block fail even after every filter block
                    ' succeeded.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65448), dicFindGuest(4))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65452), dicFindGuest(6))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65456), dicFindGuest(5))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65460), dicFindGuest(8))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65464), dicFindGuest(29))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65468), dicFindGuest(30))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65472), dicFindGuest(31))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65476), dicFindGuest(32))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65480), dicFindGuest(33))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65484), dicFindGuest(37))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65488), dicFindGuest(42))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65492), dicFindGuest(62))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65496), dicFindGuest(67))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65500), dicFindGuest(52))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65504), dicFindGuest(81))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65508), dicFindGuest(84))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65512), dicFindGuest(71))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65516), dicFindGuest(2))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65520), dicFindGuest(47))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65524), dicFindGuest(9))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65528), dicFindGuest(10))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65532), dicFindGuest(11))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65536), dicFindGuest(12))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65540), dicFindGuest(13))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65544), dicFindGuest(17))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65548), dicFindGuest(22))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(65552), dicFindGuest(27))
                    .Parameters.AddWithValue("@FindGuest79", dicFindGuest(79))

                    ' The command is executed here and then again by FillTable below, which reads
                    ' its rows. The same SqlCom object, with the same text and parameters, serves
                    ' both runs.
                    .ExecuteNonQuery()
                End With
            Catch ex As Exception
                ' On failure, the parameter names and values are collected from SqlCom through the
                ' common library helper and sent to HandleError together with the SQL text.
                ' Execution still continues into the fill block below after this handler runs.
                Dim strParams As String = ""
                If SqlCom IsNot Nothing Then
                    Dim cmn As New ELTETIX.Libraries.Common
                    strParams = cmn.GetCommandParameters(SqlCom)
                    cmn = Nothing
                End If
                AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(65556) & ex.Source, ex.Message, SqlStr & Resources2.StringTable.GetString2(65560) & strParams)
            End Try

            ' AddGuestColumns runs before FillTable so dtSource has its layout before any row is
            ' copied. Its 30 columns hold every value as a String, the default DataColumn type.
            Try
                dt = New System.Data.DataTable
                dtSource = New System.Data.DataTable
                AddGuestColumns(dtSource)
                FillTable(SqlCom, dt)
                ' IDGuest tracks the guest id of the last row copied. Starting at 0 means a first
                ' row whose id is 0 is treated as a repeat and skipped.
                IDGuest = 0
                ' A row is copied only when its guest id differs from the last copied one, so
                ' adjacent rows for one guest collapse to their first row while non-adjacent
                ' repeats survive. Example: ids 7, 7, 9, 7 give three rows (7, 9, 7), so the
                ' collapse relies on the query returning each guest's rows together.
                For x = 0 To dt.Rows.Count - 1
                    If IDGuest <> dt.Rows(x)(Resources2.StringTable.GetString2(65564)) Then
                        RowSource = dtSource.NewRow()
                        ' Each dtSource column is paired with a dt column by name, and both names
                        ' come from the string table. Renaming a column on either side means
                        ' changing the matching entry.
                        RowSource(Resources2.StringTable.GetString2(65568)) = dt.Rows(x)(Resources2.StringTable.GetString2(65572))
                        RowSource(Resources2.StringTable.GetString2(65576)) = dt.Rows(x)(Resources2.StringTable.GetString2(65580))
                        RowSource(Resources2.StringTable.GetString2(65584)) = dt.Rows(x)(Resources2.StringTable.GetString2(65588))
                        RowSource(Resources2.StringTable.GetString2(65592)) = dt.Rows(x)(Resources2.StringTable.GetString2(65596))
                        RowSource(Resources2.StringTable.GetString2(65600)) = dt.Rows(x)(Resources2.StringTable.GetString2(65604))
                        RowSource(Resources2.StringTable.GetString2(65608)) = dt.Rows(x)(Resources2.StringTable.GetString2(65612))
                        RowSource(Resources2.StringTable.GetString2(65616)) = dt.Rows(x)(Resources2.StringTable.GetString2(65620))
                        RowSource(Resources2.StringTable.GetString2(65624)) = dt.Rows(x)(Resources2.StringTable.GetString2(65628))
                        RowSource(Resources2.StringTable.GetString2(65632)) = dt.Rows(x)(Resources2.StringTable.GetString2(65636))
                        RowSource(Resources2.StringTable.GetString2(65640)) = dt.Rows(x)(Resources2.StringTable.GetString2(65644))
                        RowSource(Resources2.StringTable.GetString2(65648)) = dt.Rows(x)(Resources2.StringTable.GetString2(65652))
                        RowSource(Resources2.StringTable.GetString2(65656)) = dt.Rows(x)(Resources2.StringTable.GetString2(65660))
                        RowSource(Resources2.StringTable.GetString2(65664)) = dt.Rows(x)(Resources2.StringTable.GetString2(65668))
                        RowSource(Resources2.StringTable.GetString2(65672)) = dt.Rows(x)(Resources2.StringTable.GetString2(65676))
                        RowSource(Resources2.StringTable.GetString2(65680)) = dt.Rows(x)(Resources2.StringTable.GetString2(65684))
                        RowSource(Resources2.StringTable.GetString2(65688)) = dt.Rows(x)(Resources2.StringTable.GetString2(65692))
                        RowSource(Resources2.StringTable.GetString2(65696)) = dt.Rows(x)(Resources2.StringTable.GetString2(65700))
                        RowSource(Resources2.StringTable.GetString2(65704)) = dt.Rows(x)(Resources2.StringTable.GetString2(65708))
                        RowSource(Resources2.StringTable.GetString2(65712)) = dt.Rows(x)(Resources2.StringTable.GetString2(65716))
                        RowSource(Resources2.StringTable.GetString2(65720)) = dt.Rows(x)(Resources2.StringTable.GetString2(65724))
                        RowSource(Resources2.StringTable.GetString2(65728)) = dt.Rows(x)(Resources2.StringTable.GetString2(65732))
                        RowSource(Resources2.StringTable.GetString2(65736)) = dt.Rows(x)(Resources2.StringTable.GetString2(65740))
                        RowSource(Resources2.StringTable.GetString2(65744)) = dt.Rows(x)(Resources2.StringTable.GetString2(65748))
                        RowSource(Resources2.StringTable.GetString2(65752)) = dt.Rows(x)(Resources2.StringTable.GetString2(65756))
                        RowSource(Resources2.StringTable.GetString2(65760)) = dt.Rows(x)(Resources2.StringTable.GetString2(65764))
                        RowSource(Resources2.StringTable.GetString2(65768)) = dt.Rows(x)(Resources2.StringTable.GetString2(65772))
                        ' A Microsoft.VisualBasic.Strings member named by a string-table entry is
                        ' called late-bound on one source column. When its result equals the
                        ' upper-cased entry, four target columns are set to empty strings instead
                        ' of being copied from dt.
                        Dim caseValue As Object = Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateGet(Nothing, GetType(Strings), Resources2.StringTable.GetString2(65776), New Object() {dt.Rows(x)(Resources2.StringTable.GetString2(65780))}, Nothing, Nothing, Nothing)
                        If caseValue = UCase(Resources2.StringTable.GetString2(65784)) Then
                            RowSource(Resources2.StringTable.GetString2(65788)) = ""
                            RowSource(Resources2.StringTable.GetString2(65792)) = ""
                            RowSource(Resources2.StringTable.GetString2(65796)) = ""
                            RowSource(Resources2.StringTable.GetString2(65800)) = ""
                        Else
                            RowSource(Resources2.StringTable.GetString2(65804)) = dt.Rows(x)(Resources2.StringTable.GetString2(65808))
                            RowSource(Resources2.StringTable.GetString2(65812)) = dt.Rows(x)(Resources2.StringTable.GetString2(65816))
                            RowSource(Resources2.StringTable.GetString2(65820)) = dt.Rows(x)(Resources2.StringTable.GetString2(65824))
                            RowSource(Resources2.StringTable.GetString2(65828)) = dt.Rows(x)(Resources2.StringTable.GetString2(65832))
                        End If
                        ' The row is added before IDGuest moves on to this row's id, so the next
                        ' iteration compares against the guest just copied.
                        dtSource.Rows.Add(RowSource)
                        IDGuest = CInt(dt.Rows(x)(Resources2.StringTable.GetString2(65836)))
                    End If
                Next

                ' The grid is reset on every call. DataSource is cleared and Columns.Clear drops
                ' the columns of a previous load, including the previous checkbox column, before a
                ' new one is inserted.
                With dgv
                    ' Cells whose value is null show this string-table value instead of a blank,
                    ' across every column through DefaultCellStyle.
                    .DefaultCellStyle.NullValue = Resources2.StringTable.GetString2(65840)
                    .DataSource = Nothing
                    .Columns.Clear()
                    .RowHeadersVisible = False
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                    .AllowUserToResizeRows = False
                    ' The header row is fixed at 24 pixels, and the resize mode below stops users
                    ' dragging it taller.
                    .ColumnHeadersHeight = 24
                    .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    .AllowUserToResizeColumns = True
                    .BackgroundColor = Color.White
                    ' With MultiSelect off, at most one row is selected at a time.
                    .MultiSelect = False
                    .GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.List
                    ' The checkbox column is inserted before DataSource is set, so the generated
                    ' data columns follow it. dtSource column k lands at grid index k + 1, which
                    ' gives indices 0 to 30 for the 30 data columns; the fixed indices below
                    ' depend on this.
                    .Columns.Insert(0, New ComponentFactory.Krypton.Toolkit.KryptonDataGridViewCheckBoxColumn())
                    .Columns(0).Width = 20
                    .DataSource = dtSource
                    .Columns(1).Visible = False
                    .Columns(0).Resizable = DataGridViewTriState.False
                    ' Every column except the checkbox at index 0 is read-only, so ticking the
                    ' checkbox is the only edit a user can make.
                    For Each col As DataGridViewColumn In .Columns
                        If col.Index <> 0 Then
                            col.ReadOnly = True
                        End If
                    Next
                    ' When shown, the checkbox column is frozen so it stays in view during
                    ' horizontal scrolling. When hidden, it still occupies index 0, so the indices
                    ' below do not shift.
                    .Columns(0).Visible = showCheckBox
                    If showCheckBox Then
                        .Columns(0).Frozen = True
                    End If
                    ' Hidden columns keep their values in the bound rows and remain readable
                    ' through the grid; they are only not displayed.
                    .Columns(1).Visible = False
                    .Columns(6).Visible = False
                    .Columns(12).Visible = False
                    .Columns(13).Visible = False
                    .Columns(14).Visible = False
                    .Columns(16).Visible = False
                    .Columns(24).Visible = False
                    .Columns(25).Visible = False
                    .Columns(26).Visible = False
                    ' Headers come from Localizer.GetText, given a numeric id and a string-table
                    ' entry. The lines are not in index order (23 follows 6, and 22 precedes 21),
                    ' so look a column up by its index rather than by its place in this list.
                    .Columns(2).HeaderText = Localizer.GetText(41, Resources2.StringTable.GetString2(65844))
                    .Columns(3).HeaderText = Localizer.GetText(42, Resources2.StringTable.GetString2(65848))
                    .Columns(4).HeaderText = Localizer.GetText(43, Resources2.StringTable.GetString2(65852))
                    .Columns(5).HeaderText = Localizer.GetText(44, Resources2.StringTable.GetString2(65856))
                    .Columns(6).HeaderText = Localizer.GetText(45, Resources2.StringTable.GetString2(65860))
                    .Columns(23).HeaderText = Localizer.GetText(46, Resources2.StringTable.GetString2(65864))
                    .Columns(7).HeaderText = Localizer.GetText(47, Resources2.StringTable.GetString2(65868))
                    .Columns(8).HeaderText = Localizer.GetText(48, Resources2.StringTable.GetString2(65872))
                    .Columns(9).HeaderText = Localizer.GetText(49, Resources2.StringTable.GetString2(65876))
                    .Columns(10).HeaderText = Localizer.GetText(50, Resources2.StringTable.GetString2(65880))
                    .Columns(11).HeaderText = Localizer.GetText(51, Resources2.StringTable.GetString2(65884))
                    .Columns(12).HeaderText = Localizer.GetText(52, Resources2.StringTable.GetString2(65888))
                    .Columns(13).HeaderText = Localizer.GetText(53, Resources2.StringTable.GetString2(65892))
                    .Columns(14).HeaderText = Localizer.GetText(54, Resources2.StringTable.GetString2(65896))
                    .Columns(15).HeaderText = Localizer.GetText(55, Resources2.StringTable.GetString2(65900))
                    .Columns(16).HeaderText = Localizer.GetText(56, Resources2.StringTable.GetString2(65904))
                    .Columns(17).HeaderText = Localizer.GetText(57, Resources2.StringTable.GetString2(65908))
                    .Columns(18).HeaderText = Localizer.GetText(58, Resources2.StringTable.GetString2(65912))
                    .Columns(19).HeaderText = Localizer.GetText(59, Resources2.StringTable.GetString2(65916))
                    .Columns(20).HeaderText = Localizer.GetText(32, Resources2.StringTable.GetString2(65920))
                    .Columns(22).HeaderText = Localizer.GetText(68, Resources2.StringTable.GetString2(65924))
                    .Columns(21).HeaderText = Localizer.GetText(915, Resources2.StringTable.GetString2(65928))
                    .Columns(25).HeaderText = Localizer.GetText(2426, Resources2.StringTable.GetString2(65932))
                    .Columns(27).HeaderText = Localizer.GetText(70, Resources2.StringTable.GetString2(65936))
                    .Columns(28).HeaderText = Localizer.GetText(2427, Resources2.StringTable.GetString2(65940))
                    .Columns(29).HeaderText = Localizer.GetText(2428, Resources2.StringTable.GetString2(65944))
                    .Columns(30).HeaderText = Localizer.GetText(378, Resources2.StringTable.GetString2(65948))
                    ' Widths are in pixels. The checkbox column got its 20 above and was made
                    ' non-resizable, while the others stay resizable because
                    ' AllowUserToResizeColumns is True.
                    .Columns(2).Width = 30
                    .Columns(3).Width = 100
                    .Columns(4).Width = 100
                    .Columns(5).Width = 100
                    .Columns(23).Width = 100
                    .Columns(7).Width = 100
                    .Columns(8).Width = 100
                    .Columns(9).Width = 100
                    .Columns(10).Width = 60
                    .Columns(11).Width = 100
                    .Columns(15).Width = 100
                    .Columns(17).Width = 125
                    .Columns(18).Width = 45
                    .Columns(19).Width = 80
                    .Columns(20).Width = 100
                    .Columns(22).Width = 150
                    .Columns(21).Width = 150
                    .Columns(27).Width = 100
                    .Columns(28).Width = 100
                    .Columns(29).Width = 80
                    .Columns(30).Width = 80
                End With
                Exit Sub
            Catch ex As SqlClient.SqlException
                ' SqlException and other exceptions are logged under different context entries,
                ' both with only ex.Message. A failure anywhere in this block leaves the grid as
                ' the last completed step left it.
                AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(65952), ex.Message, "")
            Catch ex As Exception
                AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(65956), ex.Message, "")
            End Try
        Catch ex As Exception
            ' Outermost handler: its context has no _BaseClassName prefix and appends ex.Source
            ' instead.
            AppState.HandleError(Resources2.StringTable.GetString2(65960) & ex.Source, ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Adds the 30 string columns that receive the copied guest rows. Their order fixes the grid
    ''' indices used in LoadGuestGrid, where column k here is grid index k + 1. Inserting or
    ''' reordering an entry therefore shifts every hidden-column, header and width index there. dt
    ''' is a reference type, so the columns land on the caller's table object.
    ''' </summary>
    Private Sub AddGuestColumns(ByRef dt As System.Data.DataTable)
        Try
            With dt
                .Columns.Add(Resources2.StringTable.GetString2(65964))
                .Columns.Add(Resources2.StringTable.GetString2(65968))
                .Columns.Add(Resources2.StringTable.GetString2(65972))
                .Columns.Add(Resources2.StringTable.GetString2(65976))
                .Columns.Add(Resources2.StringTable.GetString2(65980))
                .Columns.Add(Resources2.StringTable.GetString2(65984))
                .Columns.Add(Resources2.StringTable.GetString2(65988))
                .Columns.Add(Resources2.StringTable.GetString2(65992))
                .Columns.Add(Resources2.StringTable.GetString2(65996))
                .Columns.Add(Resources2.StringTable.GetString2(66000))
                .Columns.Add(Resources2.StringTable.GetString2(66004))
                .Columns.Add(Resources2.StringTable.GetString2(66008))
                .Columns.Add(Resources2.StringTable.GetString2(66012))
                .Columns.Add(Resources2.StringTable.GetString2(66016))
                .Columns.Add(Resources2.StringTable.GetString2(66020))
                .Columns.Add(Resources2.StringTable.GetString2(66024))
                .Columns.Add(Resources2.StringTable.GetString2(66028))
                .Columns.Add(Resources2.StringTable.GetString2(66032))
                .Columns.Add(Resources2.StringTable.GetString2(66036))
                .Columns.Add(Resources2.StringTable.GetString2(66040))
                .Columns.Add(Resources2.StringTable.GetString2(66044))
                .Columns.Add(Resources2.StringTable.GetString2(66048))
                .Columns.Add(Resources2.StringTable.GetString2(66052))
                .Columns.Add(Resources2.StringTable.GetString2(66056))
                .Columns.Add(Resources2.StringTable.GetString2(66060))
                .Columns.Add(Resources2.StringTable.GetString2(66064))
                .Columns.Add(Resources2.StringTable.GetString2(66068))
                .Columns.Add(Resources2.StringTable.GetString2(66072))
                .Columns.Add(Resources2.StringTable.GetString2(66076))
                .Columns.Add(Resources2.StringTable.GetString2(66080))
            End With
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(66084) & ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs SqlCom through a data adapter into dt. Fill opens the connection itself if it is closed
    ''' and returns it to that state afterwards. On failure the error is logged and dt keeps
    ''' whatever rows were read, possibly none, so the caller goes on to bind an empty or partial
    ''' table.
    ''' </summary>
    Private Sub FillTable(ByVal SqlCom As SqlClient.SqlCommand, ByRef dt As System.Data.DataTable)
        Dim SqlDA As SqlClient.SqlDataAdapter = Nothing
        Try
            SqlDA = New SqlClient.SqlDataAdapter
            SqlDA.SelectCommand = SqlCom
            SqlDA.Fill(dt)
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(66088) & ex.Source, ex.Message, "")
        Finally
            ' The adapter is disposed whether or not Fill succeeded; SqlCom stays with the caller.
            If Not IsNothing(SqlDA) Then
                SqlDA.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills dgv with rows for id taken from one query and reshaped into the column layout of a
    ''' second query. It then formats column 4 as an amount and colours each row by hidden column 6.
    ''' A filterId above zero selects an opening fragment that embeds filterId; otherwise a fixed
    ''' opening fragment is used.
    ''' </summary>
    Public Sub LoadRoomStatusGrid(ByVal id As Integer, ByVal filterId As Integer, ByRef dgv As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        Dim SqlDA As System.Data.SqlClient.SqlDataAdapter = Nothing
        Dim SqlSt As String = ""
        Dim rs1 As System.Data.DataTable = Nothing
        Dim rs2 As System.Data.DataTable = Nothing
        Dim row As System.Data.DataRow = Nothing
        Dim x As Integer = 0
        Dim j As Integer = 0
        Try
            If filterId > 0 Then
                SqlSt = Resources2.StringTable.GetString2(66092) & CStr(filterId) & Resources2.StringTable.GetString2(66096)
            Else
                SqlSt = Resources2.StringTable.GetString2(66100)
            End If

            ' id is embedded twice as text via CStr. Because it is an Integer, only digits and a
            ' minus sign can appear.
            SqlSt = SqlSt & Resources2.StringTable.GetString2(66104) & CStr(id) & Resources2.StringTable.GetString2(66108)
            SqlSt = SqlSt & Resources2.StringTable.GetString2(66112)
            SqlSt = SqlSt & Resources2.StringTable.GetString2(66116) & CStr(id) & Resources2.StringTable.GetString2(66120)
            SqlSt = SqlSt & Resources2.StringTable.GetString2(66124)
            ' Each adapter is built from the text and the shared connection, and Fill opens and
            ' closes that connection if it was closed.
            SqlDA = New System.Data.SqlClient.SqlDataAdapter(SqlSt, AppState.DbConnection)
            rs1 = New System.Data.DataTable
            SqlDA.Fill(rs1)

            ' The second query supplies the target layout: the column count and order of rs2
            ' decide how many columns are copied from each rs1 row. rs1 must therefore have at
            ' least as many columns, in the same order. Any rows this second query returns stay in
            ' rs2 ahead of the copied rows.
            SqlSt = Resources2.StringTable.GetString2(66128) & CStr(id) & Resources2.StringTable.GetString2(66132)
            SqlDA = New System.Data.SqlClient.SqlDataAdapter(SqlSt, AppState.DbConnection)
            rs2 = New System.Data.DataTable
            SqlDA.Fill(rs2)
            ' Each rs1 row becomes a new rs2 row, with values copied by position rather than by
            ' name.
            For x = 0 To rs1.Rows.Count - 1
                row = rs2.NewRow()
                For j = 0 To rs2.Columns.Count - 1
                    ' Column 4 goes through Val and then Format with AppState.AmountFormat. Val
                    ' reads the leading number and stops at the first character it cannot parse,
                    ' so '12.5x' gives 12.5 and an empty string gives 0.
                    If j = 4 Then
                        row(j) = Format(Val(rs1.Rows(x)(j)), AppState.AmountFormat)
                    Else
                        row(j) = rs1.Rows(x)(j)
                    End If

                Next
                rs2.Rows.Add(row)
            Next
            With (dgv)
                ' AppState.IsNoneSelected stays True while DataSource is cleared, the columns are
                ' rebuilt and the table is bound. It is set back to False only after the read-only
                ' pass; if a step in between throws, the handler runs and the flag stays True.
                AppState.IsNoneSelected = True
                .DataSource = Nothing
                .Columns.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .BackgroundColor = Color.White
                .MultiSelect = False
                .GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.List
                .DataSource = rs2

                ' Column 0 is hidden, and the read-only loop skips only that index, so every
                ' visible column is read-only.
                .Columns(0).Visible = False
                For Each col As DataGridViewColumn In .Columns
                    If col.Index <> 0 Then
                        col.ReadOnly = True
                    End If
                Next
                AppState.IsNoneSelected = False
                ' Column 6 is hidden but is still read for the row colour in the loop below.
                .Columns(6).Visible = False
                ' The header for column 1 has one substring, given by a string-table entry,
                ' replaced with AppState.AppName.
                .Columns(1).HeaderText = Replace(Localizer.GetText(3, Resources2.StringTable.GetString2(66136)), Resources2.StringTable.GetString2(66140), AppState.AppName)
                .Columns(2).HeaderText = Localizer.GetText(60, Resources2.StringTable.GetString2(66144))
                .Columns(3).HeaderText = Localizer.GetText(61, Resources2.StringTable.GetString2(66148))
                .Columns(4).HeaderText = Localizer.GetText(69, Resources2.StringTable.GetString2(66152))
                .Columns(5).HeaderText = Localizer.GetText(62, Resources2.StringTable.GetString2(66156))
                ' Column 4 is right-aligned in both its cells and its header, and it also gets
                ' AmountFormat as its display format.
                With .Columns(4)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                .Columns(1).Width = 100
                .Columns(2).Width = 120
                .Columns(3).Width = 120
                .Columns(4).Width = 100
                ' Column 5 takes the width SalesHelpers.CalculateGridRemainingWidth computes from
                ' the grid and the two numbers passed.
                .Columns(5).Width = SalesHelpers.CalculateGridRemainingWidth(dgv, 5, 3)
            End With

            ' Rows whose hidden column 6 equals 1 take the check-in label colour from
            ' TapeChartForm; all other rows take the reserve-unit label colour. Both colours come
            ' from the My.Forms default instance, which is created on first access if it does not
            ' exist yet. The selection colour is set too, so the colour stays visible on a
            ' selected row.
            For x = 0 To dgv.RowCount - 1
                If dgv(6, x).Value = 1 Then
                    dgv.Rows(x).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblCheckIn.ForeColor
                    dgv.Rows(x).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblCheckIn.ForeColor
                Else
                    dgv.Rows(x).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblFlashReserveUnit.ForeColor
                    dgv.Rows(x).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblFlashReserveUnit.ForeColor
                End If
            Next
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(66160), ex.Message, "")
        Finally
            rs1 = Nothing
            rs2 = Nothing
            SqlDA = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Reads one row for id through a parameterised command and writes its fields into the ByRef
    ''' outputs. With no rows, every output keeps the value the caller passed in, so callers need to
    ''' set defaults first. On an exception, the outputs assigned before it keep their new values
    ''' and the rest keep the caller's.
    ''' </summary>
    Public Sub ReadReservationDetails(ByVal id As Integer, ByRef fromDate As Date, ByRef toDate As Date, ByRef amount As Double, ByRef fullName As String, ByRef code As String, ByRef description As String, ByRef number As Integer)
        Dim SqlSt As String = ""
        Dim SqlCom As SqlClient.SqlCommand = Nothing
        Dim RowSource As SqlClient.SqlDataReader = Nothing

        Try
            SqlSt = Resources2.StringTable.GetString2(66164)
            SqlCom = New SqlClient.SqlCommand
            With SqlCom
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = SqlSt
                ' ExecuteReader needs AppState.DbConnection already open. While this reader is
                ' open, the connection cannot run another command unless multiple active result
                ' sets are enabled, which is why the Finally block closes the reader.
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66168), id)
                RowSource = .ExecuteReader()
                ' Only the first row is read; any further rows are ignored.
                If RowSource.HasRows = True Then
                    RowSource.Read()
                    ' Dates are formatted to text by DateFormatting.FormatDate and parsed back
                    ' with CDate, so the result depends on the current culture's date parsing.
                    fromDate = CDate(DateFormatting.FormatDate(RowSource(Resources2.StringTable.GetString2(66172)), True, True, True))
                    toDate = CDate(DateFormatting.FormatDate(RowSource(Resources2.StringTable.GetString2(66176)), True, True, True))
                    ' amount and number are assigned from Object by implicit conversion. A value
                    ' that cannot convert raises InvalidCastException, which the Catch logs.
                    amount = RowSource(Resources2.StringTable.GetString2(66180))
                    ' fullName joins two columns with a separator fragment between them.
                    fullName = RowSource(Resources2.StringTable.GetString2(66184)) & Resources2.StringTable.GetString2(66188) & RowSource(Resources2.StringTable.GetString2(66192))
                    code = RowSource(Resources2.StringTable.GetString2(66196))
                    description = RowSource(Resources2.StringTable.GetString2(66200))
                    number = RowSource(Resources2.StringTable.GetString2(66204))
                End If
            End With
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(66208), ex.Message, "")
        Finally
            If Not IsNothing(RowSource) Then
                RowSource.Close()
            End If
            SqlCom = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Same reads and outputs as ReadReservationDetails, with its own fragments and column names.
    ''' Here id is concatenated into the text rather than passed as a parameter, so the command has
    ''' no parameters.
    ''' </summary>
    Public Sub ReadBookingDetails(ByVal id As Integer, ByRef fromDate As Date, ByRef toDate As Date, ByRef amount As Double, ByRef fullName As String, ByRef code As String, ByRef description As String, ByRef number As Integer)
        Dim SqlSt As String = ""
        Dim SqlCom As SqlClient.SqlCommand = Nothing
        Dim RowSource As SqlClient.SqlDataReader = Nothing

        Try
            SqlSt = Resources2.StringTable.GetString2(66212) & CStr(id) & Resources2.StringTable.GetString2(66216)
            SqlCom = New SqlClient.SqlCommand

            With SqlCom
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = SqlSt
                .Connection = AppState.DbConnection

                RowSource = .ExecuteReader()
                If RowSource.HasRows = True Then
                    RowSource.Read()
                    fromDate = CDate(DateFormatting.FormatDate(RowSource(Resources2.StringTable.GetString2(66220)), True, True, True))
                    toDate = CDate(DateFormatting.FormatDate(RowSource(Resources2.StringTable.GetString2(66224)), True, True, True))
                    amount = RowSource(Resources2.StringTable.GetString2(66228))
                    fullName = RowSource(Resources2.StringTable.GetString2(66232)) & Resources2.StringTable.GetString2(66236) & RowSource(Resources2.StringTable.GetString2(66240))
                    code = RowSource(Resources2.StringTable.GetString2(66244))
                    description = RowSource(Resources2.StringTable.GetString2(66248))
                    number = RowSource(Resources2.StringTable.GetString2(66252))
                End If
            End With
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(66256), ex.Message, "")
        Finally
            If Not IsNothing(RowSource) Then
                RowSource.Close()
            End If
            SqlCom = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs strSql as given and adds each row's two named columns to dicLookup as key and value.
    ''' The dictionary is not cleared first, so existing entries stay. A key already present makes
    ''' Add throw ArgumentException, which the general handler logs; reading stops there and the
    ''' entries added before it remain.
    ''' </summary>
    Public Sub FillLookup(ByVal strSql As String, ByRef dicLookup As System.Collections.Generic.Dictionary(Of String, String))
        Dim SqlCom As SqlClient.SqlCommand = Nothing
        Dim RowSource As SqlClient.SqlDataReader = Nothing

        Try
            SqlCom = New SqlClient.SqlCommand
            With SqlCom
                .Connection = AppState.DbConnection
                .CommandText = strSql
                .CommandType = CommandType.Text
                .Parameters.Clear()
                RowSource = .ExecuteReader()
                ' Read advances one row at a time until the result ends, so an empty result leaves
                ' dicLookup unchanged.
                While RowSource.Read()
                    dicLookup.Add(RowSource(Resources2.StringTable.GetString2(66260)), RowSource(Resources2.StringTable.GetString2(66264)))
                End While

            End With
            Exit Sub
        Catch ex As SqlClient.SqlException
            ' Only the SQL failure path includes strSql in the report; other failures pass an
            ' empty third argument.
            AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(66268), ex.Message, strSql)
        Catch ex As Exception
            AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(66272), ex.Message, "")
        Finally
            If Not IsNothing(RowSource) Then
                RowSource.Close()
            End If
            SqlCom = Nothing
        End Try
    End Sub



    ''' <summary>
    ''' Returns one column of the first row for id, or an empty string when there is no row or
    ''' anything fails. id is a Long embedded with CStr.
    ''' </summary>
    Public Function LookupRemark(ByVal id As Long) As String
        Dim SqlSt As String
        Dim SqlCom As SqlClient.SqlCommand
        Dim RowSource As SqlClient.SqlDataReader = Nothing

        Try
            SqlSt = Resources2.StringTable.GetString2(66276) & CStr(id) & Resources2.StringTable.GetString2(66280)
            SqlCom = New SqlClient.SqlCommand
            With SqlCom
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = SqlSt
                .Connection = AppState.DbConnection
                RowSource = .ExecuteReader()
                If RowSource.HasRows = True Then
                    RowSource.Read()
                    LookupRemark = RowSource(Resources2.StringTable.GetString2(66284))
                    ' Exit Function still runs the Finally block, so the reader is closed on this
                    ' path too.
                    Exit Function
                End If
            End With
            ' Reached only when the query returned no rows.
            LookupRemark = ""
        Catch ex As Exception
            AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(66288), ex.Message, "")
            ' A failure also yields an empty string, so the return value alone cannot tell an
            ' error from a missing row.
            LookupRemark = ""
        Finally
            If Not IsNothing(RowSource) Then
                RowSource.Close()
            End If
            SqlCom = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs two separate statements through DatabaseModule.ExecuteCommand. The first embeds amount
    ''' three times, code, the current user id from the session form, and id; the second embeds code
    ''' only. Nothing here groups them in a transaction, so a failure of the second leaves the first
    ''' applied, and the Catch logs only that error.
    ''' </summary>
    Public Sub WriteAuditLog(ByVal amount As Double, ByVal id As Integer, ByVal code As String)
        Dim SqlStr As String = ""
        Try
            ' The & operator turns amount into text using the current culture's number format.
            ' code has its single quotes doubled, and id is an Integer.
            SqlStr = Resources2.StringTable.GetString2(66292) & amount & Resources2.StringTable.GetString2(66296) & amount & Resources2.StringTable.GetString2(66300) & amount & Resources2.StringTable.GetString2(66304) & Replace(code, "'", "''") & Resources2.StringTable.GetString2(66308) & My.Forms.GetSessionForm().GetUserId() & Resources2.StringTable.GetString2(66312) & id & Resources2.StringTable.GetString2(66316)
            DatabaseModule.ExecuteCommand(SqlStr)
            SqlStr = Resources2.StringTable.GetString2(66320) & Replace(code, "'", "''") & Resources2.StringTable.GetString2(66324)
            DatabaseModule.ExecuteCommand(SqlStr)
        Catch ex As Exception
            AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(66328), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds one filter clause from dicFindGuest and dicFinDocumentVehicleStay, runs the command,
    ''' binds its result to dgv through DatabaseModule.BindGridFromCommand and formats the grid with
    ''' FormatPaymentGrid. Both dictionaries must contain every key read below. A missing key raises
    ''' KeyNotFoundException before the command is built, so the SQL is never run and the grid is
    ''' left as it was.
    ''' </summary>
    Public Sub InsertGuestRecord(ByRef dgv As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal dicFindGuest As System.Collections.Generic.Dictionary(Of Integer, String), ByVal dicFinDocumentVehicleStay As System.Collections.Generic.Dictionary(Of Integer, String))
        Dim SqlCom As SqlClient.SqlCommand = Nothing
        Dim SqlStr As String = ""
        Dim SqlWhere As String = ""
        Dim dateCheckInOut As String = ""
        Try

            ' Each filled dicFindGuest key adds one fixed predicate, joined to the previous one by
            ' a connector fragment. The values are not embedded; they reach the command through
            ' the parameters added below.
            If dicFindGuest(4) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66332)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66336)
            End If
            If dicFindGuest(5) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66340)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66344)
            End If
            If dicFindGuest(6) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66348)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66352)
            End If
            If dicFindGuest(8) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66356)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66360)
            End If
            If dicFindGuest(29) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66364)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66368)
            End If
            If dicFindGuest(30) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66372)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66376)
            End If
            If dicFindGuest(31) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66380)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66384)
            End If
            If dicFindGuest(32) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66388)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66392)
            End If
            If dicFindGuest(33) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66396)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66400)
            End If
            If dicFindGuest(37) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66404)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66408)
            End If
            If dicFindGuest(9) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66412)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66416)
            End If
            If dicFindGuest(10) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66420)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66424)
            End If
            If dicFindGuest(11) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66428)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66432)
            End If
            If dicFindGuest(12) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66436)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66440)
            End If
            If dicFindGuest(13) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66444)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66448)
            End If
            If dicFindGuest(17) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66452)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66456)
            End If
            If dicFindGuest(81) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66460)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66464)
            End If
            If dicFindGuest(84) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66468)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66472)
            End If
            If dicFindGuest(71) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66476)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66480)
            End If
            If dicFindGuest(146) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66484)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66488)
            End If
            If dicFindGuest(79) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66492)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66496)
            End If

            ' Key 0 of dicFinDocumentVehicleStay counts only when Val gives more than zero:
            ' Val('') is 0 and Val('12a') is 12. That numeric value, not the text, is also what
            ' its parameter carries.
            If Val(dicFinDocumentVehicleStay(0)) > 0 Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66500)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66504)
            End If

            ' Key 14 is embedded as a quoted literal with its single quotes doubled and has no
            ' parameter.
            dateCheckInOut = dicFinDocumentVehicleStay(14)
            If dateCheckInOut <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66508)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66512) & Replace(dateCheckInOut, "'", "''") & Resources2.StringTable.GetString2(66516)
            End If

            ' Keys 1 to 7 of dicFinDocumentVehicleStay each add one predicate when filled, in key
            ' order.
            If dicFinDocumentVehicleStay(1) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66520)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66524)
            End If
            If dicFinDocumentVehicleStay(2) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66528)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66532)
            End If
            If dicFinDocumentVehicleStay(3) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66536)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66540)
            End If
            If dicFinDocumentVehicleStay(4) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66544)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66548)
            End If
            If dicFinDocumentVehicleStay(5) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66552)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66556)
            End If
            If dicFinDocumentVehicleStay(6) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66560)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66564)
            End If
            If dicFinDocumentVehicleStay(7) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66568)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66572)
            End If

            ' Key 9 is tested before key 8, so its predicate comes first in the text.
            If dicFinDocumentVehicleStay(9) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66576)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66580)
            End If

            If dicFinDocumentVehicleStay(8) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66584)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66588)
            End If

            ' Key 10 is tested numerically like key 0, but its parameter carries the raw text.
            If Val(dicFinDocumentVehicleStay(10)) > 0 Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66592)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66596)
            End If

            If dicFinDocumentVehicleStay(11) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66600)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66604)
            End If

            ' Keys 96 and 98 choose one of two predicates: both filled gives one, 96 alone gives
            ' the other, and 98 alone adds nothing.
            If dicFindGuest(96) <> "" And dicFindGuest(98) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66608)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66612)
            ElseIf dicFindGuest(96) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66616)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66620)
            End If

            ' The clause is used twice in the statement: once after a fragment near the start, and
            ' once enclosed between two fragments further on. When it is empty, the first use is
            ' dropped and a fixed fragment takes the place of the second.
            SqlStr = Resources2.StringTable.GetString2(66624)
            SqlStr = SqlStr & Resources2.StringTable.GetString2(66628)
            If Trim(SqlWhere) <> "" Then
                SqlStr = SqlStr & Resources2.StringTable.GetString2(66632) & SqlWhere
            End If
            SqlStr = SqlStr & Resources2.StringTable.GetString2(66636)
            SqlStr = SqlStr & Resources2.StringTable.GetString2(66640)
            SqlStr = SqlStr & Resources2.StringTable.GetString2(66644)
            If Trim(SqlWhere) <> "" Then
                SqlStr = SqlStr & Resources2.StringTable.GetString2(66648) & SqlWhere & Resources2.StringTable.GetString2(66652)
            Else
                SqlStr = SqlStr & Resources2.StringTable.GetString2(66656)
            End If
            SqlStr = SqlStr & Resources2.StringTable.GetString2(66660)

            SqlCom = New SqlClient.SqlCommand
            With SqlCom
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.Clear()
                ' Parameters cover every key the predicates could use, whether filled or not, so
                ' an unused one is simply present in the command.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66664), dicFindGuest(4))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66668), dicFindGuest(5))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66672), dicFindGuest(6))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66676), dicFindGuest(8))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66680), dicFindGuest(29))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66684), dicFindGuest(30))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66688), dicFindGuest(31))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66692), dicFindGuest(32))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66696), dicFindGuest(33))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66700), dicFindGuest(37))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66704), dicFindGuest(9))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66708), dicFindGuest(10))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66712), dicFindGuest(11))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66716), dicFindGuest(12))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66720), dicFindGuest(13))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66724), dicFindGuest(17))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66728), dicFindGuest(81))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66732), dicFindGuest(84))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66736), dicFindGuest(71))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66740), dicFindGuest(79))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66744), dicFindGuest(96))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66748), dicFindGuest(98))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66752), dicFindGuest(146))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66756), dicFinDocumentVehicleStay(10))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66760), dicFinDocumentVehicleStay(11))
                ' Key 0 is sent as the Double from Val, so its parameter is numeric while the
                ' others are strings.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66764), Val(dicFinDocumentVehicleStay(0)))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66768), dicFinDocumentVehicleStay(1))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66772), dicFinDocumentVehicleStay(2))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66776), dicFinDocumentVehicleStay(3))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66780), dicFinDocumentVehicleStay(4))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66784), dicFinDocumentVehicleStay(5))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66788), dicFinDocumentVehicleStay(7))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66792), dicFinDocumentVehicleStay(7))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66796), dicFinDocumentVehicleStay(9))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66800), dicFinDocumentVehicleStay(8))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(66804), dicFinDocumentVehicleStay(6))

                ' The command is executed here, and then the same SqlCom is handed to
                ' BindGridFromCommand to fill the grid. The Finally block clears the parameters
                ' only after both uses.
                .ExecuteNonQuery()
            End With
            DatabaseModule.BindGridFromCommand(SqlCom, dgv, False)
            ' FormatPaymentGrid addresses column indices up to 14, so the result must have at
            ' least 15 columns.
            FormatPaymentGrid(dgv)
        Catch ex As SqlClient.SqlException
            ' SqlException reports include the full SQL text; other exceptions are logged with
            ' ex.Message only.
            AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(66808), ex.Message, SqlStr)
        Catch ex As Exception
            AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(66812), ex.Message, "")
        Finally
            If Not IsNothing(SqlCom) Then
                SqlCom.Parameters.Clear()
                SqlCom = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as InsertGuestRecord with its own fragments, but the predicates come in a
    ''' different order. dicFindGuest key 146 is appended last, and dicFinDocumentVehicleStay keys 5
    ''' to 9 come after the 96/98 choice. Reordering these blocks changes the text, while the order
    ''' of the parameters does not matter because they are bound by name.
    ''' </summary>
    Public Sub InsertGuestRecordAlt(ByRef dgv As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal dicFindGuest As System.Collections.Generic.Dictionary(Of Integer, String), ByVal dicFinDocumentVehicleStay As System.Collections.Generic.Dictionary(Of Integer, String))
        Dim SqlCom As SqlClient.SqlCommand = Nothing
        Dim SqlStr As String = ""
        Dim SqlWhere As String = ""
        Dim dateCheckInOut1 As String = ""
        Try
            If dicFindGuest(4) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66816)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66820)
            End If
            If dicFindGuest(5) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66824)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66828)
            End If
            If dicFindGuest(6) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66832)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66836)
            End If
            If dicFindGuest(8) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66840)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66844)
            End If
            If dicFindGuest(29) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66848)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66852)
            End If
            If dicFindGuest(30) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66856)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66860)
            End If
            If dicFindGuest(31) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66864)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66868)
            End If
            If dicFindGuest(32) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66872)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66876)
            End If
            If dicFindGuest(33) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66880)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66884)
            End If
            If dicFindGuest(37) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66888)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66892)
            End If
            If dicFindGuest(9) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66896)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66900)
            End If
            If dicFindGuest(10) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66904)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66908)
            End If
            If dicFindGuest(11) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66912)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66916)
            End If
            If dicFindGuest(12) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66920)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66924)
            End If
            If dicFindGuest(13) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66928)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66932)
            End If
            If dicFindGuest(17) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66936)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66940)
            End If
            If dicFindGuest(81) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66944)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66948)
            End If
            If dicFindGuest(84) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66952)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66956)
            End If
            If dicFindGuest(71) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66960)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66964)
            End If
            If dicFindGuest(79) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66968)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66972)
            End If

            If Val(dicFinDocumentVehicleStay(0)) > 0 Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66976)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66980)
            End If

            ' As in InsertGuestRecord, key 14 goes into the text as a quoted literal and has no
            ' parameter.
            dateCheckInOut1 = dicFinDocumentVehicleStay(14)
            If dateCheckInOut1 <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66984)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66988) & Replace(dateCheckInOut1, "'", "''") & Resources2.StringTable.GetString2(66992)
            End If

            If dicFinDocumentVehicleStay(1) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(66996)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67000)
            End If
            If dicFinDocumentVehicleStay(2) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67004)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67008)
            End If
            If dicFinDocumentVehicleStay(3) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67012)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67016)
            End If
            If dicFinDocumentVehicleStay(4) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67020)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67024)
            End If

            If Val(dicFinDocumentVehicleStay(10)) > 0 Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67028)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67032)
            End If

            If dicFinDocumentVehicleStay(11) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67036)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67040)
            End If

            If dicFindGuest(96) <> "" And dicFindGuest(98) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67044)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67048)
            ElseIf dicFindGuest(96) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67052)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67056)
            End If

            If dicFinDocumentVehicleStay(5) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67060)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67064)
            End If
            If dicFinDocumentVehicleStay(6) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67068)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67072)
            End If
            If dicFinDocumentVehicleStay(7) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67076)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67080)
            End If

            If dicFinDocumentVehicleStay(9) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67084)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67088)
            End If

            If dicFinDocumentVehicleStay(8) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67092)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67096)
            End If

            If dicFindGuest(146) <> "" Then
                If SqlWhere <> "" Then
                    SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67100)
                End If
                SqlWhere = SqlWhere & Resources2.StringTable.GetString2(67104)
            End If

            ' The clause again appears twice, and an empty clause swaps a fixed fragment in for
            ' its second use.
            SqlStr = Resources2.StringTable.GetString2(67108)
            SqlStr = SqlStr & Resources2.StringTable.GetString2(67112)
            If Trim(SqlWhere) <> "" Then
                SqlStr = SqlStr & Resources2.StringTable.GetString2(67116) & SqlWhere
            End If
            SqlStr = SqlStr & Resources2.StringTable.GetString2(67120)
            SqlStr = SqlStr & Resources2.StringTable.GetString2(67124)
            SqlStr = SqlStr & Resources2.StringTable.GetString2(67128)
            If Trim(SqlWhere) <> "" Then
                SqlStr = SqlStr & Resources2.StringTable.GetString2(67132) & SqlWhere & Resources2.StringTable.GetString2(67136)
            Else
                SqlStr = SqlStr & Resources2.StringTable.GetString2(67140)
            End If
            SqlStr = SqlStr & Resources2.StringTable.GetString2(67144)

            SqlCom = New SqlClient.SqlCommand
            With SqlCom
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67148), dicFindGuest(4))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67152), dicFindGuest(5))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67156), dicFindGuest(6))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67160), dicFindGuest(8))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67164), dicFindGuest(29))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67168), dicFindGuest(30))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67172), dicFindGuest(31))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67176), dicFindGuest(32))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67180), dicFindGuest(33))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67184), dicFindGuest(37))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67188), dicFindGuest(9))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67192), dicFindGuest(10))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67196), dicFindGuest(11))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67200), dicFindGuest(12))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67204), dicFindGuest(13))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67208), dicFindGuest(17))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67212), dicFindGuest(81))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67216), dicFindGuest(84))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67220), dicFindGuest(71))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67224), dicFindGuest(79))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67228), dicFindGuest(96))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67232), dicFindGuest(98))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67236), dicFinDocumentVehicleStay(10))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67240), dicFinDocumentVehicleStay(11))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67244), Val(dicFinDocumentVehicleStay(0)))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67248), dicFinDocumentVehicleStay(1))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67252), dicFinDocumentVehicleStay(2))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67256), dicFinDocumentVehicleStay(3))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67260), dicFinDocumentVehicleStay(4))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67264), dicFinDocumentVehicleStay(5))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67268), dicFinDocumentVehicleStay(7))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67272), dicFinDocumentVehicleStay(7))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67276), dicFinDocumentVehicleStay(9))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67280), dicFinDocumentVehicleStay(8))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67284), dicFinDocumentVehicleStay(6))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(67288), dicFindGuest(146))

                .ExecuteNonQuery()
            End With
            DatabaseModule.BindGridFromCommand(SqlCom, dgv, False)
            FormatPaymentGrid(dgv)
        Catch ex As SqlClient.SqlException
            AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(67292), ex.Message, SqlStr)
        Catch ex As Exception
            AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(67296), ex.Message, "")
        Finally
            If Not IsNothing(SqlCom) Then
                SqlCom.Parameters.Clear()
                SqlCom = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Splices strFilter as-is between fixed fragments, so the caller must pass complete SQL text
    ''' for that position with any quoting already done. The result is bound by
    ''' DatabaseModule.BindGridFromQuery and then formatted by FormatPaymentGrid.
    ''' </summary>
    Private Sub LoadPaymentGrid(ByVal strFilter As String, ByRef dgv As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        Try
            Dim SqlStr As String = Resources2.StringTable.GetString2(67300)
            SqlStr &= Resources2.StringTable.GetString2(67304)
            SqlStr &= strFilter & Resources2.StringTable.GetString2(67308)
            DatabaseModule.BindGridFromQuery(SqlStr, dgv, False)
            FormatPaymentGrid(dgv)
        Catch ex As Exception
            AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(67312), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same as LoadPaymentGrid but with a different pair of surrounding fragments.
    ''' </summary>
    Private Sub LoadPaymentGridAlt(ByVal strFilter As String, ByRef dgv As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        Try
            Dim SqlStr As String = Resources2.StringTable.GetString2(67316)
            SqlStr &= Resources2.StringTable.GetString2(67320)
            SqlStr &= strFilter & Resources2.StringTable.GetString2(67324)
            DatabaseModule.BindGridFromQuery(SqlStr, dgv, False)
            FormatPaymentGrid(dgv)
        Catch ex As Exception
            AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(67328), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shapes a grid already bound to payment rows. It hides columns 0 and 10 to 13, sets headers
    ''' and widths, overwrites column 8 with a code derived from each row's card number, and colours
    ''' rows. It needs at least 15 columns; a missing index throws, the handler logs it, and the
    ''' settings applied before that point stay.
    ''' </summary>
    Private Sub FormatPaymentGrid(ByRef dgv As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        Dim paymentGateway As ZALDETIAPaymentGateway.ASIPG = Nothing
        Dim ras As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim x As Integer
        Dim PaymentStatus As Integer? = Nothing
        Try
            With dgv
                ' Cells whose value is null show this string-table value across every column.
                .DefaultCellStyle.NullValue = (Resources2.StringTable.GetString2(67332))
                .Columns(0).Visible = False
                .Columns(10).Visible = False
                .Columns(11).Visible = False
                .Columns(12).Visible = False
                .Columns(13).Visible = False
                ' Columns 4 and 14 take their headers from AppState values rather than from
                ' Localizer.
                .Columns(1).HeaderText = Localizer.GetText(42, Resources2.StringTable.GetString2(67336))
                .Columns(2).HeaderText = Localizer.GetText(43, Resources2.StringTable.GetString2(67340))
                .Columns(3).HeaderText = Localizer.GetText(44, Resources2.StringTable.GetString2(67344))
                .Columns(4).HeaderText = AppState.AppName
                .Columns(5).HeaderText = Localizer.GetText(60, Resources2.StringTable.GetString2(67348))
                .Columns(6).HeaderText = Localizer.GetText(61, Resources2.StringTable.GetString2(67352))
                .Columns(7).HeaderText = Localizer.GetText(70, Resources2.StringTable.GetString2(67356))
                .Columns(8).HeaderText = Localizer.GetText(71, Resources2.StringTable.GetString2(67360))
                .Columns(9).HeaderText = Localizer.GetText(72, Resources2.StringTable.GetString2(67364))
                .Columns(14).HeaderText = AppState.ReferenceCaption

                .Columns(1).Width = 80
                .Columns(2).Width = 60
                .Columns(3).Width = 80
                .Columns(4).Width = 80
                .Columns(5).Width = 100
                .Columns(6).Width = 100
                .Columns(7).Width = 75
                .Columns(8).Width = 75
                ' Column 9 takes the width SalesHelpers.CalculateGridRemainingWidth computes;
                ' column 14 keeps its default width.
                .Columns(9).Width = SalesHelpers.CalculateGridRemainingWidth(dgv, 9, 8)

                ' One gateway object is created per call, from AppState connection and database
                ' settings and the two settings values, and it is reused for every row.
                paymentGateway = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayConnection, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameQuataza, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

                For x = 0 To .RowCount - 1
                    ' A non-null value in hidden column 13 goes through Val and CInt, so '42x'
                    ' becomes 42, and is passed to GetPaymentID. Column 8 is then overwritten with
                    ' SalesHelpers.GetTrailingCode of the returned card number. A failure on any
                    ' row ends the loop in the handler, so the rows after it keep their original
                    ' values and colours.
                    If Not IsDBNull(.Item(13, x).Value) Then
                        ras = paymentGateway.GetPaymentID(CInt(Val(.Item(13, x).Value)), PaymentStatus)
                        .Item(8, x).Value = SalesHelpers.GetTrailingCode(ras.CardNumber)
                    End If
                    ' Colour precedence per row: a non-empty column 9 gives red; otherwise column
                    ' 10 above zero gives the check-in label colour; otherwise column 11 above
                    ' zero gives the reserved label colour; otherwise the row keeps its default.
                    ' Example: column 9 empty, column 10 '0' and column 11 '3' give the reserved
                    ' colour.
                    If .Item(9, x).Value <> "" Then
                        .Rows(x).DefaultCellStyle.ForeColor = Color.Red
                        .Rows(x).DefaultCellStyle.SelectionForeColor = Color.Red
                    ElseIf Val(.Item(10, x).Value) > 0 Then
                        .Rows(x).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblCheckIn.ForeColor
                        .Rows(x).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblCheckIn.ForeColor
                    ElseIf Val(.Item(11, x).Value) > 0 Then
                        .Rows(x).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblReserved.ForeColor
                        .Rows(x).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblReserved.ForeColor
                    End If
                Next x
            End With
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(_BaseClassName & Resources2.StringTable.GetString2(67368), ex.Message, "")
        Finally
            If Not IsNothing(paymentGateway) Then
                paymentGateway = Nothing
            End If
        End Try
    End Sub


End Class
