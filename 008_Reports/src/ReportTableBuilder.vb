''' <summary>
''' Builds a report table by running four SQL queries keyed on one integer and copying their rows
''' into a DataTable the caller supplies. FillReportTable assembles each query text by joining
''' string-table fragments with fixed numbers and the key. It fills four temporary tables from the
''' shared AppState connection, then clears the target and appends each temporary table's rows in
''' query order through AppendRows. AppendRows maps nineteen named source columns onto nineteen
''' named target columns, so the target must already have that schema. Errors in either method are
''' reported through AppState.HandleError instead of being thrown.
''' </summary>
Public Class ReportTableBuilder
    ''' <summary>
    ''' Returns True once all four queries have run and the rows have been appended; on an exception
    ''' it reports the error and falls through to the end, where a Boolean function returns its
    ''' default, False. reportTable is ByRef but is never reassigned; only its rows change.
    ''' </summary>
    Public Function FillReportTable(ByRef reportTable As DataTable, key As Integer) As Boolean

        Dim da As SqlClient.SqlDataAdapter = Nothing
        Dim table1 As DataTable
        Dim table2 As DataTable
        Dim table3 As DataTable
        Dim table4 As DataTable
        ' Holds each query's full text in turn and is rebuilt before every adapter is created.
        Dim sqlText As String = ""

        ' Sixteen SQL fragments, each joining string-table text with fixed numbers and key;
        ' several queries below embed the same fragment twice.
        Dim clause1 As String
        Dim clause2 As String
        Dim clause3 As String
        Dim clause4 As String
        Dim clause5 As String
        Dim clause6 As String
        Dim clause7 As String
        Dim clause8 As String = ""
        Dim clause9 As String = ""
        Dim clause10 As String = ""
        Dim clause11 As String = ""
        Dim clause12 As String = ""
        Dim clause13 As String = ""
        Dim clause14 As String = ""
        Dim clause15 As String = ""
        Dim clause16 As String = ""

        Try

            ' The & operator turns the integers into their decimal text. With key = 42 this gives
            ' the first fragment, then "1", the second fragment, "2", the third, "3", the fourth,
            ' "42" and the last fragment, with no spaces added between them.
            clause1 = ResourceStrings.StringTable.GetString2(268304) & 1 _
                        & ResourceStrings.StringTable.GetString2(268308) & 2 _
                        & ResourceStrings.StringTable.GetString2(268312) & 3 _
                        & ResourceStrings.StringTable.GetString2(268316) & key _
                        & ResourceStrings.StringTable.GetString2(268320)
            clause2 = ResourceStrings.StringTable.GetString2(268324) & 1 _
                        & ResourceStrings.StringTable.GetString2(268328) & 2 _
                        & ResourceStrings.StringTable.GetString2(268332) & 3 _
                        & ResourceStrings.StringTable.GetString2(268336) & key _
                        & ResourceStrings.StringTable.GetString2(268340)
            ' Clauses 3 and 6 share the shape fragment, 6, fragment, key, fragment, and clauses 4
            ' and 7 have the same shape with 5; only the string-table text differs.
            clause3 = ResourceStrings.StringTable.GetString2(268344) & 6 _
                        & ResourceStrings.StringTable.GetString2(268348) & key _
                        & ResourceStrings.StringTable.GetString2(268352)
            clause4 = ResourceStrings.StringTable.GetString2(268356) & 5 _
                        & ResourceStrings.StringTable.GetString2(268360) & key _
                        & ResourceStrings.StringTable.GetString2(268364)
            clause5 = ResourceStrings.StringTable.GetString2(268368) & 1 _
                        & ResourceStrings.StringTable.GetString2(268372) & 2 _
                        & ResourceStrings.StringTable.GetString2(268376) & 3 _
                        & ResourceStrings.StringTable.GetString2(268380) & key _
                        & ResourceStrings.StringTable.GetString2(268384)
            clause6 = ResourceStrings.StringTable.GetString2(268388) & 6 _
                        & ResourceStrings.StringTable.GetString2(268392) & key _
                        & ResourceStrings.StringTable.GetString2(268396)
            clause7 = ResourceStrings.StringTable.GetString2(268400) & 5 _
                        & ResourceStrings.StringTable.GetString2(268404) & key _
                        & ResourceStrings.StringTable.GetString2(268408)
            ' Clauses 8 to 16 come in three groups of three that use the numbers 1, 2 and 3 in
            ' turn; each group feeds one of the queries for table2, table3 and table4.
            clause8 = ResourceStrings.StringTable.GetString2(268412) & 1 _
                        & ResourceStrings.StringTable.GetString2(268416) & key _
                        & ResourceStrings.StringTable.GetString2(268420)
            clause9 = ResourceStrings.StringTable.GetString2(268424) & 2 _
                        & ResourceStrings.StringTable.GetString2(268428) & key _
                        & ResourceStrings.StringTable.GetString2(268432)
            clause10 = ResourceStrings.StringTable.GetString2(268436) & 3 _
                        & ResourceStrings.StringTable.GetString2(268440) & key _
                        & ResourceStrings.StringTable.GetString2(268444)
            clause11 = ResourceStrings.StringTable.GetString2(268448) & 1 _
                        & ResourceStrings.StringTable.GetString2(268452) & key _
                        & ResourceStrings.StringTable.GetString2(268456)
            clause12 = ResourceStrings.StringTable.GetString2(268460) & 2 _
                        & ResourceStrings.StringTable.GetString2(268464) & key _
                        & ResourceStrings.StringTable.GetString2(268468)
            clause13 = ResourceStrings.StringTable.GetString2(268472) & 3 _
                        & ResourceStrings.StringTable.GetString2(268476) & key _
                        & ResourceStrings.StringTable.GetString2(268480)
            clause14 = ResourceStrings.StringTable.GetString2(268484) & 1 _
                        & ResourceStrings.StringTable.GetString2(268488) & key _
                        & ResourceStrings.StringTable.GetString2(268492)
            clause15 = ResourceStrings.StringTable.GetString2(268496) & 2 _
                        & ResourceStrings.StringTable.GetString2(268500) & key _
                        & ResourceStrings.StringTable.GetString2(268504)
            clause16 = ResourceStrings.StringTable.GetString2(268508) & 3 _
                        & ResourceStrings.StringTable.GetString2(268512) & key _
                        & ResourceStrings.StringTable.GetString2(268516)

            ' First query: clause1 appears twice, with key once more directly; its result goes to
            ' table1, whose rows are appended first.
            sqlText = ResourceStrings.StringTable.GetString2(268520) & clause1 _
                        & ResourceStrings.StringTable.GetString2(268524) & clause1 _
                        & ResourceStrings.StringTable.GetString2(268528) & key _
                        & ResourceStrings.StringTable.GetString2(268532)
            table1 = New DataTable()
            ' This adapter constructor builds its own select command from the text and the
            ' connection; key is written into the text itself, so no parameters are bound.
            da = New SqlClient.SqlDataAdapter(sqlText, AppState.DbConnection)
            da.Fill(table1)
            ' Each adapter is disposed right after its Fill; the filled DataTable keeps its rows
            ' in memory and stays usable.
            da.Dispose()

            ' Second query: key opens it, clauses 8 to 10 follow, then clause2 and clause3 each
            ' appear twice, and key appears once more near the end.
            sqlText = ResourceStrings.StringTable.GetString2(268536) & key _
                        & ResourceStrings.StringTable.GetString2(268540) & clause8 _
                        & ResourceStrings.StringTable.GetString2(268544) & clause9 _
                        & ResourceStrings.StringTable.GetString2(268548) & clause10 _
                        & ResourceStrings.StringTable.GetString2(268552) & clause2 _
                        & ResourceStrings.StringTable.GetString2(268556) & clause2 _
                        & ResourceStrings.StringTable.GetString2(268560) & clause3 _
                        & ResourceStrings.StringTable.GetString2(268564) & clause3 _
                        & ResourceStrings.StringTable.GetString2(268568) & key _
                        & ResourceStrings.StringTable.GetString2(268572)
            table2 = New DataTable()
            da = New SqlClient.SqlDataAdapter(sqlText, AppState.DbConnection)
            da.Fill(table2)
            da.Dispose()

            ' The third query mirrors the second, using clauses 11 to 13 and putting clause5 and
            ' clause6 where clause2 and clause3 were.
            sqlText = ResourceStrings.StringTable.GetString2(268576) & key _
                        & ResourceStrings.StringTable.GetString2(268580) & clause11 _
                        & ResourceStrings.StringTable.GetString2(268584) & clause12 _
                        & ResourceStrings.StringTable.GetString2(268588) & clause13 _
                        & ResourceStrings.StringTable.GetString2(268592) & clause5 _
                        & ResourceStrings.StringTable.GetString2(268596) & clause5 _
                        & ResourceStrings.StringTable.GetString2(268600) & clause6 _
                        & ResourceStrings.StringTable.GetString2(268604) & clause6 _
                        & ResourceStrings.StringTable.GetString2(268608) & key _
                        & ResourceStrings.StringTable.GetString2(268612)
            table3 = New DataTable()
            da = New SqlClient.SqlDataAdapter(sqlText, AppState.DbConnection)
            da.Fill(table3)
            da.Dispose()

            ' The fourth query is the shortest: clauses 14 to 16 followed by key.
            sqlText = ResourceStrings.StringTable.GetString2(268616) & clause14 _
                        & ResourceStrings.StringTable.GetString2(268620) & clause15 _
                        & ResourceStrings.StringTable.GetString2(268624) & clause16 _
                        & ResourceStrings.StringTable.GetString2(268628) & key _
                        & ResourceStrings.StringTable.GetString2(268632)
            table4 = New DataTable()
            da = New SqlClient.SqlDataAdapter(sqlText, AppState.DbConnection)
            da.Fill(table4)
            da.Dispose()

            ' Clearing happens only after all four queries have succeeded, so a failing query
            ' leaves the caller's existing rows untouched.
            reportTable.Rows.Clear()
            ' The order of these calls sets the row order in the report: all rows from table1,
            ' then table2, table3 and table4. A failure inside AppendRows is handled there, so
            ' this method still returns True.
            AppendRows(reportTable, table1)
            AppendRows(reportTable, table2)
            AppendRows(reportTable, table3)
            AppendRows(reportTable, table4)
            Return True

        Catch ex As Exception
            AppState.HandleError(ResourceStrings.StringTable.GetString2(268636), ex.Message, "")
        End Try

    End Function

    ''' <summary>
    ''' target is ByRef but only gains rows. For each source row, a new row is made from the
    ''' target's schema, nineteen columns are copied by name, and the row is added.
    ''' </summary>
    Private Sub AppendRows(ByRef target As DataTable, source As DataTable)

        Dim dr As DataRow
        Dim row As Integer

        Try
            With source
                ' An empty source gives a range of 0 to -1, so the loop body never runs.
                For row = 0 To source.Rows.Count - 1
                    ' NewRow creates a detached row with the target's columns and their defaults;
                    ' the row is not part of the table until Rows.Add below.
                    dr = target.NewRow
                    ' Source and target names are looked up separately, so a column may be named
                    ' differently in each table. A name missing from either table makes Item throw
                    ' an ArgumentException, and a value that cannot be converted to the target
                    ' column's type also throws.
                    dr.Item(ResourceStrings.StringTable.GetString2(268640)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268644))
                    dr.Item(ResourceStrings.StringTable.GetString2(268648)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268652))
                    dr.Item(ResourceStrings.StringTable.GetString2(268656)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268660))
                    dr.Item(ResourceStrings.StringTable.GetString2(268664)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268668))
                    dr.Item(ResourceStrings.StringTable.GetString2(268672)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268676))
                    dr.Item(ResourceStrings.StringTable.GetString2(268680)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268684))
                    dr.Item(ResourceStrings.StringTable.GetString2(268688)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268692))
                    dr.Item(ResourceStrings.StringTable.GetString2(268696)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268700))
                    dr.Item(ResourceStrings.StringTable.GetString2(268704)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268708))
                    dr.Item(ResourceStrings.StringTable.GetString2(268712)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268716))
                    dr.Item(ResourceStrings.StringTable.GetString2(268720)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268724))
                    dr.Item(ResourceStrings.StringTable.GetString2(268728)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268732))
                    dr.Item(ResourceStrings.StringTable.GetString2(268736)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268740))
                    dr.Item(ResourceStrings.StringTable.GetString2(268744)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268748))
                    dr.Item(ResourceStrings.StringTable.GetString2(268752)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268756))
                    dr.Item(ResourceStrings.StringTable.GetString2(268760)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268764))
                    dr.Item(ResourceStrings.StringTable.GetString2(268768)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268772))
                    dr.Item(ResourceStrings.StringTable.GetString2(268776)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268780))
                    dr.Item(ResourceStrings.StringTable.GetString2(268784)) = .Rows(row).Item(ResourceStrings.StringTable.GetString2(268788))
                    ' Only fully copied rows are added; a throw above leaves the half-filled row
                    ' detached.
                    target.Rows.Add(dr)
                Next
            End With

        Catch ex As Exception
            ' A failure ends the loop for this source only: rows already added stay in target, and
            ' the remaining source rows are skipped.
            AppState.HandleError(ResourceStrings.StringTable.GetString2(268792), ex.Message, "")
        End Try

    End Sub
End Class
