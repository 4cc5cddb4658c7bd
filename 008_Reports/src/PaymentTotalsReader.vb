''' <summary>
''' Reads pairs of Double totals for the current shift and client module from the database, with one
''' method per query, and returns each pair through two ByRef arguments. Every method follows the
''' same path: it assembles SQL text from entries of Resources2.StringTable, binds values held in
''' AppState (and, for most methods, a member of gEnumPaymentCategorys), runs the command on the
''' shared AppState.DbConnection, and copies two columns of the result into the caller's variables.
''' Nothing here opens the connection, so it must already be open, and each method closes its own
''' reader in Finally so that the shared connection is free for the next call. Failures are not
''' thrown to the caller. They are reported through AppState.HandleError, using errorSource as the
''' message prefix, and the ByRef arguments keep whatever they held when the failure occurred.
''' </summary>
Public Class PaymentTotalsReader
    ''' <summary>
    ''' Prefix for every error report this class makes. Each handler appends its own resource string
    ''' to it, so a report names both the class-level source and the failing method and handler.
    ''' </summary>
    Dim errorSource As String
    Sub New()
        ' Set once per instance, so all fourteen methods share the same prefix. The constructor is
        ' the only place that assigns it.
        errorSource = Resources2.StringTable.GetString2(68436)
    End Sub

    ''' <summary>
    ''' Returns two values for the Bet payment category in the current shift and client module. The
    ''' arguments are outputs only. If the query yields no rows or fails before assignment, their
    ''' incoming values are kept, so callers should initialise them (for example to 0) before
    ''' calling.
    ''' </summary>
    Sub ReadCategory1Totals(ByRef firstValue As Double, ByRef secondValue As Double)
        ' Declared outside Try so that the SqlException handler can still pass the statement text
        ' that was sent to HandleError.
        Dim sql As String = ""
        ' Both the command and the reader start as Nothing so that Finally can tell whether they
        ' were ever created. A failure before either exists leaves it Nothing, and the cleanup
        ' skips it.
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            ' The statement is built by appending consecutive string-table entries in order. The
            ' order of these lines is the order of the SQL text, so inserting or reordering
            ' entries changes the statement.
            sql = Resources2.StringTable.GetString2(68440)
            sql += Resources2.StringTable.GetString2(68444)
            sql += Resources2.StringTable.GetString2(68448)
            sql += Resources2.StringTable.GetString2(68452)
            sql += Resources2.StringTable.GetString2(68456)
            sql += Resources2.StringTable.GetString2(68460)
            sql += Resources2.StringTable.GetString2(68464)
            sql += Resources2.StringTable.GetString2(68468)
            sql += Resources2.StringTable.GetString2(68472)
            ' The final step puts the assembled body between a leading entry and a trailing entry.
            ' New body fragments belong in the appended run above, not outside this wrapper.
            sql = Resources2.StringTable.GetString2(68476) & sql & Resources2.StringTable.GetString2(68480)

            cmd = New SqlClient.SqlCommand
            With cmd
                ' This is the application-wide connection. ExecuteReader throws
                ' InvalidOperationException on a closed connection, and that exception lands in
                ' the general handler below rather than reaching the caller.
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' AddWithValue infers the parameter type from the value, so the enum member is
                ' sent as its underlying integer. SqlClient binds text-command parameters by name,
                ' so these names must match the placeholders in the statement text.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68484), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Bet)
                ' ShiftId and ClientModuleId are read at call time. The result therefore reflects
                ' what AppState holds when the method runs, not when the instance was constructed.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68488), AppState.ShiftId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68492), AppState.ClientModuleId)
                ' While this reader is open, the shared connection cannot run another command
                ' unless multiple active result sets are enabled. This is why Finally must close
                ' the reader.
                reader = .ExecuteReader

                ' With no rows the loop is skipped, and both ByRef arguments keep their incoming
                ' values.
                If reader.HasRows Then
                    ' Each row overwrites both outputs, so if the query returns several rows the
                    ' caller receives the last row's pair. Example: rows (10, 2) then (15, 3)
                    ' leave firstValue = 15 and secondValue = 3.
                    Do While reader.Read
                        ' Val converts the column value to a Double. Text with no leading number
                        ' gives 0 rather than an exception.
                        firstValue = Val(reader.Item(Resources2.StringTable.GetString2(68496)))
                        ' Runs after the first assignment. If this line throws, firstValue has
                        ' already been updated while secondValue has not.
                        secondValue = Val(reader.Item(Resources2.StringTable.GetString2(68500)))
                    Loop
                End If
            End With
        Catch OleDbExcept As SqlClient.SqlException
            ' Database errors are reported together with the SQL text so the failing statement
            ' shows in the report. The exception is not rethrown, so the caller cannot tell a
            ' failure from a query that matched nothing.
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(68504), OleDbExcept.Message, sql)
        Catch Except As Exception
            ' Other failures, such as a closed connection or a column name the reader does not
            ' have (reader.Item then throws IndexOutOfRangeException), are reported without the
            ' SQL text.
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(68508), Except.Message, "")
        Finally
            ' Runs on success and on failure alike. Closing the reader here releases the shared
            ' connection, and the IsClosed check avoids closing it twice.
            If Not (reader Is Nothing) Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If

            ' Clearing the collection detaches the parameters from this command before the
            ' reference is released.
            If Not (cmd Is Nothing) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ReadCategory1Totals, but for the Misc_Earnings category. It has its own
    ''' string-table entries for the statement, parameter names, column names and error suffixes.
    ''' </summary>
    Sub ReadCategory3Totals(ByRef firstValue As Double, ByRef secondValue As Double)
        Dim sql As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            ' This method's entries run in steps of four from 68512 to 68580. Each method in the
            ' class uses its own non-overlapping block, so editing one query's entries cannot
            ' affect another query.
            sql = Resources2.StringTable.GetString2(68512)
            sql += Resources2.StringTable.GetString2(68516)
            sql += Resources2.StringTable.GetString2(68520)
            sql += Resources2.StringTable.GetString2(68524)
            sql += Resources2.StringTable.GetString2(68528)
            sql += Resources2.StringTable.GetString2(68532)
            sql += Resources2.StringTable.GetString2(68536)
            sql += Resources2.StringTable.GetString2(68540)
            sql += Resources2.StringTable.GetString2(68544)
            ' Built the same way as the other category readers: nine body fragments, then the
            ' wrapper.
            sql = Resources2.StringTable.GetString2(68548) & sql & Resources2.StringTable.GetString2(68552)

            cmd = New SqlClient.SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' Misc_Earnings takes the place of Bet as the category. The shift and client
                ' module bindings match the first reader.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68556), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Misc_Earnings)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68560), AppState.ShiftId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68564), AppState.ClientModuleId)
                reader = .ExecuteReader

                If reader.HasRows Then
                    Do While reader.Read
                        ' Column names come from the string table, so renaming a result column
                        ' needs only a string-table change, not a code change.
                        firstValue = Val(reader.Item(Resources2.StringTable.GetString2(68568)))
                        secondValue = Val(reader.Item(Resources2.StringTable.GetString2(68572)))
                    Loop
                End If
            End With
        Catch OleDbExcept As SqlClient.SqlException
            ' The SqlException handler and the general handler use different suffixes, so a report
            ' shows which kind of failure occurred in this method.
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(68576), OleDbExcept.Message, sql)
        Catch Except As Exception
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(68580), Except.Message, "")
        Finally
            If Not (reader Is Nothing) Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If

            If Not (cmd Is Nothing) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ReadCategory1Totals, but for the Commission category, using the entries from
    ''' 68584 to 68652.
    ''' </summary>
    Sub ReadCategory2Totals(ByRef firstValue As Double, ByRef secondValue As Double)
        Dim sql As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            sql = Resources2.StringTable.GetString2(68584)
            sql += Resources2.StringTable.GetString2(68588)
            sql += Resources2.StringTable.GetString2(68592)
            sql += Resources2.StringTable.GetString2(68596)
            sql += Resources2.StringTable.GetString2(68600)
            sql += Resources2.StringTable.GetString2(68604)
            sql += Resources2.StringTable.GetString2(68608)
            sql += Resources2.StringTable.GetString2(68612)
            sql += Resources2.StringTable.GetString2(68616)
            ' The wrapper entries differ from those of the other readers, so each statement can
            ' have its own surrounding text.
            sql = Resources2.StringTable.GetString2(68620) & sql & Resources2.StringTable.GetString2(68624)

            cmd = New SqlClient.SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' Commission is the category value here. The other two parameters are the same
                ' AppState values used by every category reader.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68628), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Commission)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68632), AppState.ShiftId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68636), AppState.ClientModuleId)
                reader = .ExecuteReader

                If reader.HasRows Then
                    Do While reader.Read
                        ' As in the other readers, when several rows come back only the last row's
                        ' two values reach the caller.
                        firstValue = Val(reader.Item(Resources2.StringTable.GetString2(68640)))
                        secondValue = Val(reader.Item(Resources2.StringTable.GetString2(68644)))
                    Loop
                End If
            End With
        Catch OleDbExcept As SqlClient.SqlException
            ' The statement text passed here is the fully wrapped version that was actually
            ' executed.
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(68648), OleDbExcept.Message, sql)
        Catch Except As Exception
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(68652), Except.Message, "")
        Finally
            If Not (reader Is Nothing) Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If

            If Not (cmd Is Nothing) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Binds the same three values as ReadCategory1Totals (Bet, shift, client module). The two
    ''' methods differ only in the statement, parameter names and column entries they read from
    ''' their own blocks.
    ''' </summary>
    Sub ReadCategory1Summary(ByRef firstValue As Double, ByRef secondValue As Double)
        Dim sql As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            sql = Resources2.StringTable.GetString2(68656)
            sql += Resources2.StringTable.GetString2(68660)
            sql += Resources2.StringTable.GetString2(68664)
            sql += Resources2.StringTable.GetString2(68668)
            sql += Resources2.StringTable.GetString2(68672)
            sql += Resources2.StringTable.GetString2(68676)
            sql += Resources2.StringTable.GetString2(68680)
            sql += Resources2.StringTable.GetString2(68684)
            sql += Resources2.StringTable.GetString2(68688)
            ' The summary statement is also nine fragments plus a wrapper, so any change to its
            ' text is made in the string table, not here.
            sql = Resources2.StringTable.GetString2(68692) & sql & Resources2.StringTable.GetString2(68696)

            cmd = New SqlClient.SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' Bet is bound again, so this method and ReadCategory1Totals filter on the same
                ' category and differ only in what their statements compute.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68700), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Bet)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68704), AppState.ShiftId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68708), AppState.ClientModuleId)
                reader = .ExecuteReader

                If reader.HasRows Then
                    Do While reader.Read
                        ' Returns the same Double pair shape as every other method, so callers can
                        ' treat all readers alike.
                        firstValue = Val(reader.Item(Resources2.StringTable.GetString2(68712)))
                        secondValue = Val(reader.Item(Resources2.StringTable.GetString2(68716)))
                    Loop
                End If
            End With
        Catch OleDbExcept As SqlClient.SqlException
            ' Uses its own suffixes, from the 68720 block, which keeps its reports distinct from
            ' the Bet totals reader that shares its parameters.
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(68720), OleDbExcept.Message, sql)
        Catch Except As Exception
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(68724), Except.Message, "")
        Finally
            If Not (reader Is Nothing) Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If

            If Not (cmd Is Nothing) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Misc_Earnings counterpart of ReadCategory1Summary, using the entries from 68728 to 68796.
    ''' </summary>
    Sub ReadCategory3Summary(ByRef firstValue As Double, ByRef secondValue As Double)
        Dim sql As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            sql = Resources2.StringTable.GetString2(68728)
            sql += Resources2.StringTable.GetString2(68732)
            sql += Resources2.StringTable.GetString2(68736)
            sql += Resources2.StringTable.GetString2(68740)
            sql += Resources2.StringTable.GetString2(68744)
            sql += Resources2.StringTable.GetString2(68748)
            sql += Resources2.StringTable.GetString2(68752)
            sql += Resources2.StringTable.GetString2(68756)
            sql += Resources2.StringTable.GetString2(68760)
            sql = Resources2.StringTable.GetString2(68764) & sql & Resources2.StringTable.GetString2(68768)

            cmd = New SqlClient.SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' Same category as ReadCategory3Totals, with a statement drawn from a different
                ' block.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68772), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Misc_Earnings)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68776), AppState.ShiftId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68780), AppState.ClientModuleId)
                reader = .ExecuteReader

                If reader.HasRows Then
                    Do While reader.Read
                        ' If the query returns no rows, both outputs are left as the caller passed
                        ' them.
                        firstValue = Val(reader.Item(Resources2.StringTable.GetString2(68784)))
                        secondValue = Val(reader.Item(Resources2.StringTable.GetString2(68788)))
                    Loop
                End If
            End With
        Catch OleDbExcept As SqlClient.SqlException
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(68792), OleDbExcept.Message, sql)
        Catch Except As Exception
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(68796), Except.Message, "")
        Finally
            If Not (reader Is Nothing) Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If

            If Not (cmd Is Nothing) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Commission counterpart of ReadCategory1Summary, using the entries from 68800 to 68868.
    ''' </summary>
    Sub ReadCategory2Summary(ByRef firstValue As Double, ByRef secondValue As Double)
        Dim sql As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            sql = Resources2.StringTable.GetString2(68800)
            sql += Resources2.StringTable.GetString2(68804)
            sql += Resources2.StringTable.GetString2(68808)
            sql += Resources2.StringTable.GetString2(68812)
            sql += Resources2.StringTable.GetString2(68816)
            sql += Resources2.StringTable.GetString2(68820)
            sql += Resources2.StringTable.GetString2(68824)
            sql += Resources2.StringTable.GetString2(68828)
            sql += Resources2.StringTable.GetString2(68832)
            sql = Resources2.StringTable.GetString2(68836) & sql & Resources2.StringTable.GetString2(68840)

            cmd = New SqlClient.SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' Commission is bound here, matching ReadCategory2Totals but running against this
                ' method's own statement.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68844), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Commission)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68848), AppState.ShiftId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68852), AppState.ClientModuleId)
                reader = .ExecuteReader

                If reader.HasRows Then
                    Do While reader.Read
                        ' A failure while reading the second column leaves a changed firstValue
                        ' beside an unchanged secondValue.
                        firstValue = Val(reader.Item(Resources2.StringTable.GetString2(68856)))
                        secondValue = Val(reader.Item(Resources2.StringTable.GetString2(68860)))
                    Loop
                End If
            End With
        Catch OleDbExcept As SqlClient.SqlException
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(68864), OleDbExcept.Message, sql)
        Catch Except As Exception
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(68868), Except.Message, "")
        Finally
            If Not (reader Is Nothing) Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If

            If Not (cmd Is Nothing) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Third Bet reader after the totals and summary methods. It has the same parameters and shape,
    ''' with its own statement from the 68872 to 68940 block.
    ''' </summary>
    Sub ReadCategory1Details(ByRef firstValue As Double, ByRef secondValue As Double)
        Dim sql As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            sql = Resources2.StringTable.GetString2(68872)
            sql += Resources2.StringTable.GetString2(68876)
            sql += Resources2.StringTable.GetString2(68880)
            sql += Resources2.StringTable.GetString2(68884)
            sql += Resources2.StringTable.GetString2(68888)
            sql += Resources2.StringTable.GetString2(68892)
            sql += Resources2.StringTable.GetString2(68896)
            sql += Resources2.StringTable.GetString2(68900)
            sql += Resources2.StringTable.GetString2(68904)
            ' The command is created right after the wrapper is applied. The statement text is
            ' final from this point on.
            sql = Resources2.StringTable.GetString2(68908) & sql & Resources2.StringTable.GetString2(68912)
            cmd = New SqlClient.SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' Bet is bound, which makes three methods that share this category and differ only
                ' in their statements.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68916), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Bet)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68920), AppState.ShiftId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68924), AppState.ClientModuleId)
                reader = .ExecuteReader

                If reader.HasRows Then
                    Do While reader.Read
                        ' Column entries come from this method's block, so its result columns may
                        ' be named differently from those of the other Bet readers.
                        firstValue = Val(reader.Item(Resources2.StringTable.GetString2(68928)))
                        secondValue = Val(reader.Item(Resources2.StringTable.GetString2(68932)))
                    Loop
                End If
            End With
        Catch OleDbExcept As SqlClient.SqlException
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(68936), OleDbExcept.Message, sql)
        Catch Except As Exception
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(68940), Except.Message, "")
        Finally
            If Not (reader Is Nothing) Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If

            If Not (cmd Is Nothing) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Misc_Earnings counterpart of ReadCategory1Details, using the entries from 68944 to 69012.
    ''' </summary>
    Sub ReadCategory3Details(ByRef firstValue As Double, ByRef secondValue As Double)
        Dim sql As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            sql = Resources2.StringTable.GetString2(68944)
            sql += Resources2.StringTable.GetString2(68948)
            sql += Resources2.StringTable.GetString2(68952)
            sql += Resources2.StringTable.GetString2(68956)
            sql += Resources2.StringTable.GetString2(68960)
            sql += Resources2.StringTable.GetString2(68964)
            sql += Resources2.StringTable.GetString2(68968)
            sql += Resources2.StringTable.GetString2(68972)
            sql += Resources2.StringTable.GetString2(68976)
            sql = Resources2.StringTable.GetString2(68980) & sql & Resources2.StringTable.GetString2(68984)

            cmd = New SqlClient.SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' Misc_Earnings is bound, the third method with this category.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68988), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Misc_Earnings)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68992), AppState.ShiftId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(68996), AppState.ClientModuleId)
                reader = .ExecuteReader

                If reader.HasRows Then
                    Do While reader.Read
                        firstValue = Val(reader.Item(Resources2.StringTable.GetString2(69000)))
                        secondValue = Val(reader.Item(Resources2.StringTable.GetString2(69004)))
                    Loop
                End If
            End With
        Catch OleDbExcept As SqlClient.SqlException
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(69008), OleDbExcept.Message, sql)
        Catch Except As Exception
            ' Non-database failures are reported with an empty SQL argument, even though the
            ' statement may already have been built.
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(69012), Except.Message, "")
        Finally
            If Not (reader Is Nothing) Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If

            If Not (cmd Is Nothing) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Commission counterpart of ReadCategory1Details, using the entries from 69016 to 69084.
    ''' </summary>
    Sub ReadCategory2Details(ByRef firstValue As Double, ByRef secondValue As Double)
        Dim sql As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            sql = Resources2.StringTable.GetString2(69016)
            sql += Resources2.StringTable.GetString2(69020)
            sql += Resources2.StringTable.GetString2(69024)
            sql += Resources2.StringTable.GetString2(69028)
            sql += Resources2.StringTable.GetString2(69032)
            sql += Resources2.StringTable.GetString2(69036)
            sql += Resources2.StringTable.GetString2(69040)
            sql += Resources2.StringTable.GetString2(69044)
            sql += Resources2.StringTable.GetString2(69048)
            sql = Resources2.StringTable.GetString2(69052) & sql & Resources2.StringTable.GetString2(69056)

            cmd = New SqlClient.SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' Commission is bound, the third method with this category.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(69060), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Commission)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(69064), AppState.ShiftId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(69068), AppState.ClientModuleId)
                reader = .ExecuteReader

                If reader.HasRows Then
                    Do While reader.Read
                        firstValue = Val(reader.Item(Resources2.StringTable.GetString2(69072)))
                        secondValue = Val(reader.Item(Resources2.StringTable.GetString2(69076)))
                    Loop
                End If
            End With
        Catch OleDbExcept As SqlClient.SqlException
            ' SqlException reports from this method carry the full Commission details statement.
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(69080), OleDbExcept.Message, sql)
        Catch Except As Exception
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(69084), Except.Message, "")
        Finally
            If Not (reader Is Nothing) Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If

            If Not (cmd Is Nothing) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Binds no payment category, only the client module and shift. The statement comes from a
    ''' single string-table entry with no wrapper, so that entry holds the whole SQL text.
    ''' </summary>
    Sub ReadUnfilteredTotals(ByRef firstValue As Double, ByRef secondValue As Double)
        Dim sql As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            ' The whole statement is one entry. Editing it means editing that single string.
            sql = Resources2.StringTable.GetString2(69088)
            cmd = New SqlClient.SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' The client module is added before the shift, the reverse of the category
                ' readers. SqlClient binds by name, so the order of addition does not change which
                ' value fills which placeholder.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(69092), AppState.ClientModuleId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(69096), AppState.ShiftId)
                reader = .ExecuteReader

                If reader.HasRows Then
                    Do While reader.Read
                        ' As elsewhere, a multi-row result leaves the last row's values in the
                        ' outputs.
                        firstValue = Val(reader.Item(Resources2.StringTable.GetString2(69100)))
                        secondValue = Val(reader.Item(Resources2.StringTable.GetString2(69104)))
                    Loop
                End If
                ' The reader is closed as soon as the loop ends. Finally then finds it already
                ' closed and only drops the reference.
                reader.Close()
            End With
        Catch OleDbExcept As SqlClient.SqlException
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(69108), OleDbExcept.Message, sql)
        Catch Except As Exception
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(69112), Except.Message, "")
        Finally
            If Not (reader Is Nothing) Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If

            If Not (cmd Is Nothing) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same parameters and single-entry statement shape as ReadUnfilteredTotals, with its own
    ''' entries from 69116 to 69140. Here the reader stays open until Finally closes it.
    ''' </summary>
    Sub ReadUnfilteredTotalsSwapped(ByRef firstValue As Double, ByRef secondValue As Double)
        Dim sql As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            ' A single unwrapped entry, like ReadUnfilteredTotals, but a different entry, so the
            ' two methods run different statements.
            sql = Resources2.StringTable.GetString2(69116)
            cmd = New SqlClient.SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' Client module first, then shift, the same order as ReadUnfilteredTotals.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(69120), AppState.ClientModuleId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(69124), AppState.ShiftId)
                reader = .ExecuteReader

                If reader.HasRows Then
                    Do While reader.Read
                        ' Output columns come from this method's own entries, so they need not
                        ' match those of ReadUnfilteredTotals.
                        firstValue = Val(reader.Item(Resources2.StringTable.GetString2(69128)))
                        secondValue = Val(reader.Item(Resources2.StringTable.GetString2(69132)))
                    Loop
                End If
            End With
        Catch OleDbExcept As SqlClient.SqlException
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(69136), OleDbExcept.Message, sql)
        Catch Except As Exception
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(69140), Except.Message, "")
        Finally
            If Not (reader Is Nothing) Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If

            If Not (cmd Is Nothing) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Binds only the shift and the client module, with no category. Its statement is shorter than
    ''' those of the category readers: five body fragments plus a wrapper.
    ''' </summary>
    Sub ReadRangeTotals(ByRef firstValue As Double, ByRef secondValue As Double)
        Dim sql As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            sql = Resources2.StringTable.GetString2(69144)
            sql += Resources2.StringTable.GetString2(69148)
            sql += Resources2.StringTable.GetString2(69152)
            sql += Resources2.StringTable.GetString2(69156)
            sql += Resources2.StringTable.GetString2(69160)
            ' Five fragments are wrapped here, against nine in the category readers.
            sql = Resources2.StringTable.GetString2(69164) & sql & Resources2.StringTable.GetString2(69168)

            cmd = New SqlClient.SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' The shift is added first here, as in the category readers. The two placeholders
                ' in the statement must be named to match these entries.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(69172), AppState.ShiftId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(69176), AppState.ClientModuleId)
                reader = .ExecuteReader

                If reader.HasRows Then
                    Do While reader.Read
                        ' No rows leaves both outputs unchanged, which is the only sign a caller
                        ' gets that nothing matched.
                        firstValue = Val(reader.Item(Resources2.StringTable.GetString2(69180)))
                        secondValue = Val(reader.Item(Resources2.StringTable.GetString2(69184)))
                    Loop
                End If
            End With
        Catch OleDbExcept As SqlClient.SqlException
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(69188), OleDbExcept.Message, sql)
        Catch Except As Exception
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(69192), Except.Message, "")
        Finally
            If Not (reader Is Nothing) Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If

            If Not (cmd Is Nothing) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Binds the shift and client module like ReadRangeTotals, but runs a single unwrapped entry
    ''' (69196) instead of an assembled statement.
    ''' </summary>
    Sub ReadRangeTotalsSwapped(ByRef firstValue As Double, ByRef secondValue As Double)
        Dim sql As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            ' The whole statement is one entry. There is no fragment run and no wrapper.
            sql = Resources2.StringTable.GetString2(69196)
            cmd = New SqlClient.SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' Shift first, then client module, the same as ReadRangeTotals and the reverse of
                ' the two unfiltered readers.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(69200), AppState.ShiftId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(69204), AppState.ClientModuleId)
                reader = .ExecuteReader

                If reader.HasRows Then
                    Do While reader.Read
                        firstValue = Val(reader.Item(Resources2.StringTable.GetString2(69208)))
                        secondValue = Val(reader.Item(Resources2.StringTable.GetString2(69212)))
                    Loop
                End If
            End With
        Catch OleDbExcept As SqlClient.SqlException
            ' SqlException reports here include the single-entry statement exactly as it was run.
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(69216), OleDbExcept.Message, sql)
        Catch Except As Exception
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(69220), Except.Message, "")
        Finally
            If Not (reader Is Nothing) Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If

            If Not (cmd Is Nothing) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as the other category readers, but for the PostDelete category, using the entries
    ''' from 69224 to 69292.
    ''' </summary>
    Sub ReadCategory6Totals(ByRef firstValue As Double, ByRef secondValue As Double)
        Dim sql As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing

        Try
            sql = Resources2.StringTable.GetString2(69224)
            sql += Resources2.StringTable.GetString2(69228)
            sql += Resources2.StringTable.GetString2(69232)
            sql += Resources2.StringTable.GetString2(69236)
            sql += Resources2.StringTable.GetString2(69240)
            sql += Resources2.StringTable.GetString2(69244)
            sql += Resources2.StringTable.GetString2(69248)
            sql += Resources2.StringTable.GetString2(69252)
            sql += Resources2.StringTable.GetString2(69256)
            sql = Resources2.StringTable.GetString2(69260) & sql & Resources2.StringTable.GetString2(69264)

            cmd = New SqlClient.SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' PostDelete is bound here. It is the only method in the class that uses this
                ' category.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(69268), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.PostDelete)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(69272), AppState.ShiftId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(69276), AppState.ClientModuleId)
                reader = .ExecuteReader

                If reader.HasRows Then
                    Do While reader.Read
                        ' When several rows are returned, the last row's pair is the one the
                        ' caller receives.
                        firstValue = Val(reader.Item(Resources2.StringTable.GetString2(69280)))
                        secondValue = Val(reader.Item(Resources2.StringTable.GetString2(69284)))
                    Loop
                End If
            End With
        Catch OleDbExcept As SqlClient.SqlException
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(69288), OleDbExcept.Message, sql)
        Catch Except As Exception
            ' Like every other method, this one ends in Finally, which closes the reader and
            ' clears the parameters whether or not an error was reported.
            Call AppState.HandleError(errorSource & Resources2.StringTable.GetString2(69292), Except.Message, "")
        Finally
            If Not (reader Is Nothing) Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If

            If Not (cmd Is Nothing) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

End Class
