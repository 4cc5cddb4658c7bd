' Moves grouped grid rows between the database and a set of Krypton grids, each paired with a text
' box at the same index, counting from 1. LoadGridsFromDatabase first fills two pairs of
' class-level lookup maps, one holding display text and one holding ARGB colors, all keyed by
' integer id. It then uses these maps to label and color the rows it adds to each grid.
' SplitRowsAcrossGrids later reads the same color maps for the rows it deals out, so a load must
' have run before it. SaveGridRows writes the grids back inside one transaction on the shared
' AppState connection. Failures inside each method's Try are reported through AppState.HandleError
' with constr as a prefix and are not rethrown.
Imports ComponentFactory.Krypton.Toolkit

Public Class GridDataSync
    ''' <summary>
    ''' Prefix placed before every error message these methods pass to AppState.HandleError.
    ''' </summary>
    Dim constr As String = Resources2.StringTable.GetString2(39588)

    Dim cat_dropdown As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Main lookup map from id to display text. LoadGridsFromDatabase clears and refills it on each
    ''' call and hands it to its caller by reference.
    ''' </summary>
    Dim cat_sql As New Dictionary(Of Integer, String)
    Dim cat_back_color As New Dictionary(Of String, String)
    ''' <summary>
    ''' Index of the grid column whose header text LoadGridsFromDatabase rewrites with
    ''' AppState.AppName.
    ''' </summary>
    Dim col_cat_drop As Integer = 1
    ''' <summary>
    ''' Main id-to-color map. Each value goes through Color.FromArgb, so it is a packed ARGB
    ''' integer. SplitRowsAcrossGrids reads it for rows dealt from cat_1.
    ''' </summary>
    Dim cat_forecolor_sql As New Dictionary(Of Integer, Integer)

    Dim cat_sub_dropdown As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Sub lookup map from id to display text. Used for loaded rows whose tested column is not
    ''' positive.
    ''' </summary>
    Dim cat_sub_sql As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' Sub id-to-color map, also ARGB integers. SplitRowsAcrossGrids reads it for rows dealt from
    ''' cat_2, keyed by cell 1.
    ''' </summary>
    Dim cat_sub_forecolor_sql As New Dictionary(Of Integer, Integer)


    ''' <summary>
    ''' Two statements keyed by case_id run first. Then, for each index from 1 to rows, a scalar
    ''' query using the matching text box's text returns a number, and that number keys one insert
    ''' per row of the matching grid. Both arrays are read at indexes 1 to rows, so each needs at
    ''' least rows + 1 entries; index 0 is never touched. Returns True only after Commit; any
    ''' exception rolls back and returns False.
    ''' </summary>
    Public Function SaveGridRows(ByVal form_sub_txt() As KryptonTextBox, ByVal client_sub_txt_list() As KryptonDataGridView, ByVal rows As Integer, ByVal case_id As Integer) As Boolean
        Dim sql As String = ""
        Dim cmd_sql As SqlClient.SqlCommand = Nothing
        Dim tran As SqlClient.SqlTransaction = Nothing
        Dim value As Integer
        Dim item_id As Integer
        Dim qty As Integer

        Dim i As Integer
        Dim k As Integer

        Try
            ' The transaction is opened on the shared connection, which must already be open.
            ' Every command below is bound to it, so the whole save commits or rolls back as one
            ' unit.
            tran = AppState.DbConnection.BeginTransaction()
            cmd_sql = New SqlClient.SqlCommand
            With cmd_sql
                sql = Resources2.StringTable.GetString2(39592)
                .CommandText = sql
                .Connection = AppState.DbConnection
                .Transaction = tran
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(39596), case_id)
                .ExecuteNonQuery()
            End With

            ' Both deletes run before any insert. If a later insert fails, the method returns
            ' False and the deletes are rolled back.
            cmd_sql = New SqlClient.SqlCommand
            With cmd_sql
                sql = Resources2.StringTable.GetString2(39600)
                .CommandText = sql
                .Connection = AppState.DbConnection
                .Transaction = tran
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(39604), case_id)
                .ExecuteNonQuery()
            End With


            ' With rows = 0 this loop is skipped, and the commit keeps only the two statements
            ' above.
            For i = 1 To rows

                sql = Resources2.StringTable.GetString2(39608)
                sql &= Resources2.StringTable.GetString2(39612)
                cmd_sql = New SqlClient.SqlCommand
                With cmd_sql
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Transaction = tran
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(39616), form_sub_txt(i).Text.Trim)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(39620), case_id)

                    ' Val turns the scalar result into a number, which is narrowed to Integer. It
                    ' becomes the first parameter of every row insert for this grid.
                    value = Val(.ExecuteScalar)
                End With

                ' Every row the grid holds is sent, in display order. An empty grid sends no
                ' insert for its index.
                For k = 0 To client_sub_txt_list(i).Rows.Count - 1

                    ' Cells 0 and 1 are converted implicitly to Integer. A cell holding
                    ' non-numeric text throws, which goes to the Catch and rolls back the whole
                    ' save.
                    item_id = client_sub_txt_list(i).Rows(k).Cells(0).Value
                    qty = client_sub_txt_list(i).Rows(k).Cells(1).Value

                    sql = Resources2.StringTable.GetString2(39624)
                    cmd_sql = New SqlClient.SqlCommand
                    With cmd_sql
                        .Parameters.Clear()
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        .Transaction = tran
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(39628), value)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(39632), item_id)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(39636), qty)
                        .ExecuteNonQuery()
                    End With
                Next

            Next i
            ' Commit runs only after every grid and every row has been written, so a failure at
            ' any earlier point leaves nothing committed.
            tran.Commit()
            SaveGridRows = True
        Catch ex As Exception
            If Not tran Is Nothing Then
                ' Rollback has its own Try, so a failure there cannot stop the error from being
                ' reported or False from being returned.
                Try
                    tran.Rollback()
                Catch
                End Try
            End If
            AppState.HandleError(constr & Resources2.StringTable.GetString2(39640), ex.Message, "")
            SaveGridRows = False
        Finally
            ' By this point the transaction has been either committed or rolled back.
            If Not tran Is Nothing Then tran.Dispose()
            If Not cmd_sql Is Nothing Then cmd_sql = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Fills the lookup maps, then loads one text box and one grid for each row of a query filtered
    ''' by form_id, at indexes 1, 2, 3 and so on. Returns how many were filled, or 0 when anything
    ''' fails. The four ByRef maps receive this class's own dictionaries, not copies. Rows are
    ''' appended without clearing the grids first, so rows already in a grid stay ahead of the
    ''' loaded ones.
    ''' </summary>
    Public Function LoadGridsFromDatabase(ByVal form_id As Integer, ByRef form_sub_txt As KryptonTextBox(), ByRef client_txt As KryptonDataGridView(), ByRef cat_img_sql As Dictionary(Of Integer, String), ByRef cat_forecolor As Dictionary(Of Integer, Integer), ByRef show_cat_img As Dictionary(Of Integer, String), ByRef show_fore_color As Dictionary(Of Integer, Integer)) As Integer
        Dim clientsql As SqlClient.SqlDataReader = Nothing
        Dim i As Integer
        Dim cmd_sql As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim drd As SqlClient.SqlDataReader = Nothing
        Dim list_cmd As SqlClient.SqlCommand = Nothing
        Dim sql As String
        Dim value As Integer

        Try
            ' The reference date is formatted and placed straight into the query text, so the
            ' lookup sets depend on AppState.ReferenceDate at the moment of the call.
            sql = Resources2.StringTable.GetString2(39644) & DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) & Resources2.StringTable.GetString2(39648)

            list_cmd = New SqlClient.SqlCommand
            With list_cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                drd = .ExecuteReader
            End With

            ' The maps are cleared before every load, so no entries from an earlier load stay in
            ' place.
            cat_sql.Clear()
            cat_forecolor_sql.Clear()
            ' When HasRows is False both maps stay empty, so any later key lookup throws and the
            ' load returns 0.
            If drd.HasRows Then

                While drd.Read()
                    ' The branch decides how many reader columns make up the display text. Neither
                    ' GracePeriodDays nor Precision equal to 1 gives three columns joined by two
                    ' separators; exactly one equal to 1 gives two; both equal to 1 gives one. Add
                    ' throws on a repeated key, so a duplicate id ends the whole load with 0.
                    If Not AppState.GracePeriodDays = 1 And Not AppState.Precision = 1 Then
                        cat_sql.Add(drd(Resources2.StringTable.GetString2(39652)), drd(Resources2.StringTable.GetString2(39656)) & Resources2.StringTable.GetString2(39660) & drd(Resources2.StringTable.GetString2(39664)) & Resources2.StringTable.GetString2(39668) & drd(Resources2.StringTable.GetString2(39672)))
                        cat_forecolor_sql.Add(drd(Resources2.StringTable.GetString2(39676)), drd(Resources2.StringTable.GetString2(39680)))
                    ElseIf Not AppState.GracePeriodDays = 1 And AppState.Precision = 1 Then
                        cat_sql.Add(drd(Resources2.StringTable.GetString2(39684)), drd(Resources2.StringTable.GetString2(39688)) & Resources2.StringTable.GetString2(39692) & drd(Resources2.StringTable.GetString2(39696)))
                        cat_forecolor_sql.Add(drd(Resources2.StringTable.GetString2(39700)), drd(Resources2.StringTable.GetString2(39704)))
                    ElseIf AppState.GracePeriodDays = 1 And Not AppState.Precision = 1 Then
                        cat_sql.Add(drd(Resources2.StringTable.GetString2(39708)), drd(Resources2.StringTable.GetString2(39712)) & Resources2.StringTable.GetString2(39716) & drd(Resources2.StringTable.GetString2(39720)))
                        cat_forecolor_sql.Add(drd(Resources2.StringTable.GetString2(39724)), drd(Resources2.StringTable.GetString2(39728)))
                    Else
                        cat_sql.Add(drd(Resources2.StringTable.GetString2(39732)), drd(Resources2.StringTable.GetString2(39736)))
                        cat_forecolor_sql.Add(drd(Resources2.StringTable.GetString2(39740)), drd(Resources2.StringTable.GetString2(39744)))
                    End If
                End While
            End If
            drd.Close()

            ' Assignment shares the dictionary, so the next load's Clear and refill also change
            ' the caller's map.
            cat_img_sql = cat_sql
            cat_forecolor = cat_forecolor_sql

            ' Second lookup set, built with the same date and the same branch rules.
            sql = Resources2.StringTable.GetString2(39748) & DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) & Resources2.StringTable.GetString2(39752)

            list_cmd = New SqlClient.SqlCommand
            With list_cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                drd = .ExecuteReader
            End With

            cat_sub_sql.Clear()
            cat_sub_forecolor_sql.Clear()
            If drd.HasRows Then

                While drd.Read()
                    If Not AppState.GracePeriodDays = 1 And Not AppState.Precision = 1 Then
                        cat_sub_sql.Add(drd(Resources2.StringTable.GetString2(39756)), drd(Resources2.StringTable.GetString2(39760)) & Resources2.StringTable.GetString2(39764) & drd(Resources2.StringTable.GetString2(39768)) & Resources2.StringTable.GetString2(39772) & drd(Resources2.StringTable.GetString2(39776)))
                        cat_sub_forecolor_sql.Add(drd(Resources2.StringTable.GetString2(39780)), drd(Resources2.StringTable.GetString2(39784)))
                    ElseIf Not AppState.GracePeriodDays = 1 And AppState.Precision = 1 Then
                        cat_sub_sql.Add(drd(Resources2.StringTable.GetString2(39788)), drd(Resources2.StringTable.GetString2(39792)) & Resources2.StringTable.GetString2(39796) & drd(Resources2.StringTable.GetString2(39800)))
                        cat_sub_forecolor_sql.Add(drd(Resources2.StringTable.GetString2(39804)), drd(Resources2.StringTable.GetString2(39808)))
                    ElseIf AppState.GracePeriodDays = 1 And Not AppState.Precision = 1 Then
                        cat_sub_sql.Add(drd(Resources2.StringTable.GetString2(39812)), drd(Resources2.StringTable.GetString2(39816)) & Resources2.StringTable.GetString2(39820) & drd(Resources2.StringTable.GetString2(39824)))
                        cat_sub_forecolor_sql.Add(drd(Resources2.StringTable.GetString2(39828)), drd(Resources2.StringTable.GetString2(39832)))
                    Else
                        cat_sub_sql.Add(drd(Resources2.StringTable.GetString2(39836)), drd(Resources2.StringTable.GetString2(39840)))
                        cat_sub_forecolor_sql.Add(drd(Resources2.StringTable.GetString2(39844)), drd(Resources2.StringTable.GetString2(39848)))
                    End If
                End While
            End If
            drd.Close()

            show_fore_color = cat_sub_forecolor_sql
            show_cat_img = cat_sub_sql

            ' form_id is concatenated into the query text in its numeric form.
            sql = Resources2.StringTable.GetString2(39852) & form_id & Resources2.StringTable.GetString2(39856)

            list_cmd = New SqlClient.SqlCommand
            With list_cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                drd = .ExecuteReader
            End With

            If drd.HasRows Then

                While drd.Read()

                    ' i starts at 0, so the first row fills index 1. The arrays need an entry for
                    ' every returned row plus the unused index 0. Otherwise the access throws, the
                    ' method returns 0, and the earlier slots stay filled.
                    i = i + 1
                    value = drd(Resources2.StringTable.GetString2(39860))
                    form_sub_txt(i).Text = drd(Resources2.StringTable.GetString2(39864))

                    sql = Resources2.StringTable.GetString2(39868) & value & Resources2.StringTable.GetString2(39872)
                    sql &= Resources2.StringTable.GetString2(39876)
                    sql = sql & Resources2.StringTable.GetString2(39880) & value & Resources2.StringTable.GetString2(39884)

                    With cmd_sql
                        .Parameters.Clear()
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        ' drd is still open while this reader runs on the same connection.
                        ' SqlClient allows this only when the connection permits multiple active
                        ' result sets.
                        clientsql = .ExecuteReader
                    End With

                    If clientsql.HasRows Then

                        While clientsql.Read()
                            With client_txt(i)
                                .Rows.Add()
                                .Rows(.RowCount - 1).Cells(0).Value = clientsql(Resources2.StringTable.GetString2(39888))
                                .Rows(.RowCount - 1).Cells(1).Value = clientsql(Resources2.StringTable.GetString2(39892))

                                ' A positive value in this column selects the main maps; otherwise
                                ' the sub maps are used. Either way the key comes from another
                                ' column read through Val. For example, if the main key column
                                ' reads 4, cell 2 shows cat_sql(4) colored with
                                ' cat_forecolor_sql(4). A key missing from the map throws and
                                ' aborts the load.
                                If Val(clientsql(Resources2.StringTable.GetString2(39896))) > 0 Then
                                    .Rows(.RowCount - 1).Cells(2).Value = cat_sql(CInt(Val(clientsql(Resources2.StringTable.GetString2(39900)))))
                                    ' Normal and selected text share one color, so a selected row
                                    ' still shows its looked-up color.
                                    .Rows(.RowCount - 1).Cells(2).Style.ForeColor = Color.FromArgb(cat_forecolor_sql(CInt(Val(clientsql(Resources2.StringTable.GetString2(39904))))))
                                    .Rows(.RowCount - 1).Cells(2).Style.SelectionForeColor = Color.FromArgb(cat_forecolor_sql(CInt(Val(clientsql(Resources2.StringTable.GetString2(39908))))))
                                Else
                                    .Rows(.RowCount - 1).Cells(2).Value = cat_sub_sql(CInt(Val(clientsql(Resources2.StringTable.GetString2(39912)))))
                                    .Rows(.RowCount - 1).Cells(2).Style.ForeColor = Color.FromArgb(cat_sub_forecolor_sql(CInt(Val(clientsql(Resources2.StringTable.GetString2(39916))))))
                                    .Rows(.RowCount - 1).Cells(2).Style.SelectionForeColor = Color.FromArgb(cat_sub_forecolor_sql(CInt(Val(clientsql(Resources2.StringTable.GetString2(39920))))))
                                End If

                                ' The Tag keeps two more reader values joined by a separator,
                                ' apart from the visible text.
                                .Rows(.RowCount - 1).Cells(2).Tag = clientsql(Resources2.StringTable.GetString2(39924)) & Resources2.StringTable.GetString2(39928) & clientsql(Resources2.StringTable.GetString2(39932))
                            End With
                        End While

                    End If
                    ' Closed before the next outer row so that cmd_sql can open a fresh reader.
                    clientsql.Close()

                    With client_txt(i)
                        ' Replace returns the header unchanged when the searched piece is not in
                        ' it.
                        .Columns(col_cat_drop).HeaderText = Replace(.Columns(col_cat_drop).HeaderText, Resources2.StringTable.GetString2(39936), AppState.AppName)
                    End With

                End While
            End If
            drd.Close()

            LoadGridsFromDatabase = i

        Catch ex As Exception
            ' Both readers are closed so that the shared connection can run other commands after a
            ' failure.
            If Not drd Is Nothing Then drd.Close()
            If Not clientsql Is Nothing Then clientsql.Close()
            AppState.HandleError(constr & Resources2.StringTable.GetString2(39940), ex.Message, "")
            ' A form with no rows also returns 0, so the return value alone cannot tell a failure
            ' from an empty form.
            LoadGridsFromDatabase = 0
        Finally
            If Not drd Is Nothing Then drd = Nothing
            If Not list_cmd Is Nothing Then list_cmd = Nothing
            If Not clientsql Is Nothing Then clientsql = Nothing
            If Not cmd_sql Is Nothing Then cmd_sql = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Deals the rows of cat_1, then those of cat_2, into grids 1 to f1 of form_sub_txt. Each grid
    ''' first gets Count \ f1 rows in source order; leftover rows then go one each, starting from
    ''' grid 1. Each piece of data_tag becomes the cell 2 Tag of the row at the same position. When
    ''' f1 &gt; 0, both sources end up empty. Colors come from maps filled by LoadGridsFromDatabase,
    ''' so a missing id throws, is reported, and leaves the grids partly filled.
    ''' </summary>
    Public Sub SplitRowsAcrossGrids(ByRef cat_1 As KryptonDataGridView, ByRef cat_2 As KryptonDataGridView, ByRef form_sub_txt As KryptonDataGridView(), ByVal f1 As Integer, ByVal f2 As Integer, ByVal data_tag As String)
        Dim i As Integer
        Dim j As Integer
        Dim code() As String

        ' Pieces are indexed from 0 for cat_1 and again from 0 for cat_2, so piece n goes to row n
        ' of whichever source is being dealt. Fewer pieces than rows throws an index error inside
        ' the Try.
        code = Split(data_tag, Resources2.StringTable.GetString2(39944))

        Try
            ' An f1 of 0 or less skips the deal and leaves cat_1 untouched, which also avoids a
            ' division by zero.
            If f1 > 0 Then

                ' "\" divides as Integers and drops any remainder. With 5 rows and f1 = 2, grids 1
                ' and 2 get 2 rows each and one row is left over. With 7 rows, grids 1 and 2 get
                ' 3 rows each and one row is left over.
                Dim rows_cnt As Integer = cat_1.Rows.Count \ f1

                Dim cnt As Integer = 0

                For j = 1 To f1

                    For i = 1 To rows_cnt

                        With form_sub_txt(j)
                            .Rows.Add()
                            .Rows(.RowCount - 1).Cells(0).Value = cat_1.Rows(cnt).Cells(0).Value
                            .Rows(.RowCount - 1).Cells(2).Value = cat_1.Rows(cnt).Cells(2).Value

                            ' The row color is looked up by the id copied into cell 0.
                            .Rows(.RowCount - 1).DefaultCellStyle.ForeColor = Color.FromArgb(cat_forecolor_sql(.Rows(.RowCount - 1).Cells(0).Value))
                            .Rows(.RowCount - 1).DefaultCellStyle.SelectionForeColor = Color.FromArgb(cat_forecolor_sql(.Rows(.RowCount - 1).Cells(0).Value))
                            .Rows(.RowCount - 1).Cells(2).Tag = code(cnt)
                        End With
                        cnt += 1

                        ' Reaching the last source row empties cat_1. The RowCount check below
                        ' then ends the outer loop.
                        If cnt = cat_1.RowCount Then
                            cat_1.Rows.Clear()
                            Exit For
                        End If
                    Next i

                    If cat_1.RowCount = 0 Then
                        Exit For
                    End If
                Next j


                ' This pass runs only when the division left a remainder and cat_1 was not
                ' cleared. It hands the leftover rows out one each, starting again at grid 1. In
                ' the 5-row example, the fifth row goes to grid 1.
                If (cat_1.Rows.Count Mod f1) > 0 Then

                    ' There are always fewer leftover rows than f1, so j stays within 1 to f1.
                    j = 1

                    While cnt < cat_1.Rows.Count

                        With form_sub_txt(j)
                            .Rows.Add()
                            .Rows(.RowCount - 1).Cells(0).Value = cat_1.Rows(cnt).Cells(0).Value
                            .Rows(.RowCount - 1).Cells(2).Value = cat_1.Rows(cnt).Cells(2).Value
                            .Rows(.RowCount - 1).DefaultCellStyle.ForeColor = Color.FromArgb(cat_forecolor_sql(.Rows(.RowCount - 1).Cells(0).Value))
                            .Rows(.RowCount - 1).DefaultCellStyle.SelectionForeColor = Color.FromArgb(cat_forecolor_sql(.Rows(.RowCount - 1).Cells(0).Value))
                            .Rows(.RowCount - 1).Cells(2).Tag = code(cnt)
                        End With

                        j = j + 1
                        cnt += 1

                        If cnt = cat_1.RowCount Then

                            cat_1.Rows.Clear()
                            Exit While

                        End If

                    End While
                End If

                ' Rows.Clear on an already empty grid does nothing. This leaves cat_1 empty
                ' whichever path ended the deal.
                cat_1.Rows.Clear()

            End If

            ' Same deal for cat_2, also sized by f1. Copied rows get 0 in cell 0 and carry their
            ' id in cell 1, so their color comes from the sub map keyed by cell 1.
            If f1 > 0 Then

                Dim rows_cnt As Integer = cat_2.Rows.Count \ f1

                ' cnt restarts at 0, so both the cat_2 rows and the data_tag pieces are read from
                ' the start again.
                Dim cnt As Integer = 0

                For j = 1 To f1

                    For i = 1 To rows_cnt

                        With form_sub_txt(j)
                            .Rows.Add()
                            .Rows(.RowCount - 1).Cells(0).Value = 0
                            .Rows(.RowCount - 1).Cells(1).Value = cat_2.Rows(cnt).Cells(1).Value
                            .Rows(.RowCount - 1).Cells(2).Value = cat_2.Rows(cnt).Cells(2).Value

                            .Rows(.RowCount - 1).DefaultCellStyle.ForeColor = Color.FromArgb(cat_sub_forecolor_sql(.Rows(.RowCount - 1).Cells(1).Value))
                            .Rows(.RowCount - 1).DefaultCellStyle.SelectionForeColor = Color.FromArgb(cat_sub_forecolor_sql(.Rows(.RowCount - 1).Cells(1).Value))

                            .Rows(.RowCount - 1).Cells(2).Tag = code(cnt)
                        End With

                        cnt += 1

                        If cnt = cat_2.RowCount Then
                            cat_2.Rows.Clear()
                            Exit For
                        End If
                    Next i

                    If cat_2.RowCount = 0 Then
                        Exit For
                    End If
                Next j


                ' Example: 3 rows and f1 = 2 give one row each to grids 1 and 2 above, and the
                ' third row goes to grid 1 here.
                If (cat_2.Rows.Count Mod f1) > 0 Then

                    j = 1

                    While cnt < cat_2.Rows.Count

                        With form_sub_txt(j)
                            .Rows.Add()
                            .Rows(.RowCount - 1).Cells(1).Value = cat_2.Rows(cnt).Cells(1).Value
                            .Rows(.RowCount - 1).Cells(0).Value = 0
                            .Rows(.RowCount - 1).Cells(2).Value = cat_2.Rows(cnt).Cells(2).Value
                            .Rows(.RowCount - 1).DefaultCellStyle.ForeColor = Color.FromArgb(cat_sub_forecolor_sql(.Rows(.RowCount - 1).Cells(1).Value))
                            .Rows(.RowCount - 1).DefaultCellStyle.SelectionForeColor = Color.FromArgb(cat_sub_forecolor_sql(.Rows(.RowCount - 1).Cells(1).Value))
                            .Rows(.RowCount - 1).Cells(2).Tag = code(cnt)
                        End With

                        j = j + 1
                        cnt += 1

                        If cnt = cat_2.RowCount Then

                            cat_2.Rows.Clear()
                            Exit While

                        End If

                    End While
                End If

                ' Leaves cat_2 empty whichever path ended its deal.
                cat_2.Rows.Clear()

            End If

        Catch ex As Exception
            ' The error is reported and not raised, so the caller gets no signal. Rows already
            ' added to the target grids stay there.
            AppState.HandleError(constr & Resources2.StringTable.GetString2(39948), ex.Message, "")
        End Try

    End Sub


End Class
